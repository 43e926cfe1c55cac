' Manages the out-of-plane restraints of a group of plan lines (floor supports, ties, friction
' restraints and kinematic height groups), with a selector, an editing panel and two clickable
' views, one in plan and one in section. The edits live in the form's own collections
' (FloorAmmors, Ties, FrictionRestraints, KinematicsGroups) until UpdatePlanLines writes clones of
' them back onto each plan line. Picking an item, from the combo box or by clicking in either
' view, sets the combo box selection, and the change handler then reloads the panel through
' UpdatePanel and redraws. Clicks are turned into world coordinates by inverting the drawing
' transforms. Before the form switches to another wall or storey, UpdatePlanLines is called first
' so pending edits are not lost.
Imports BaseLyr.Classes.Utility
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports lang3dm
''' <summary>
''' Appoggi e Catene
''' </summary>
Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Drawing transforms from world to pixel for the plan and section picture boxes; the mouse
    ''' handlers invert clones of them to turn clicks back into world coordinates.
    ''' </summary>
    Public TransformPBPlan As Drawing.Drawing2D.Matrix
    Public TransformPBSection As Drawing.Drawing2D.Matrix


    ' Vincoli cinematici piano per piano
    Private Hmin As Single
    ''' <summary>
    ''' Lowest LowerLevel and highest Level over the plan lines and all lines above and below them,
    ''' recomputed by RefreshKinematicsGroups.
    ''' </summary>
    Private Hmax As Single
    ''' <summary>
    ''' Pixel position of the last middle-button press in the plan view, kept as the start point of
    ''' a pan.
    ''' </summary>
    Private PlanPanX As Integer
    Private PlanPanY As Integer
    ''' <summary>
    ''' Y pixel of the last middle-button press in the section view.
    ''' </summary>
    Private SectionPan As Integer

    ''' <summary>
    ''' Set by a left click on a plan line in the plan view: origin and dir come from the first plan
    ''' line, and p is the midpoint of the clicked line, used to compute SectionLine.
    ''' </summary>
    Private origin As TDBPoint
    Private dir As TDBPoint
    Private p As TDBPoint
    Private CurrentPlanLine As TDBPlanLine

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents SectionPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents PlanPictureBox As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Rebuilds KinematicsGroups as height intervals: one per storey with single-storey kinematics,
    ''' one covering the whole range Hmin..Hmax, and filler intervals for the gaps between groups.
    ''' PlanLines must hold at least one line, because the range starts from PlanLines(0).
    ''' </summary>
    Private Sub RefreshKinematicsGroups()
        KinematicsGroups = New KinematicsGroupCollection

        ' A single plan line with the flag is enough to add the group of the current storey, which
        ' is taken from PlanLines(0).
        Dim ThereIsSingleStoreyKinematics As Boolean = False
        For I As Integer = 0 To PlanLines.Count - 1
            If PlanLines(I).SingleStoreyKinematics Then
                ThereIsSingleStoreyKinematics = True
                Exit For
            End If
        Next

        ' gruppo del piano interessato
        If ThereIsSingleStoreyKinematics Then
            KinematicsGroups.Add(New KinematicsGroup(PlanLines(0).ParentPlan.LowerLevel, PlanLines(0).ParentPlan.Level))
        End If

        'aggiunge gli eventuali linee di piano superiori
        For I As Integer = 0 To PlanLines.Count - 1
            ' PlanLinesAbove and PlanLinesBelow are indexed in step with PlanLines;
            ' AddIfNotPresent keeps one group per storey even when several walls share it.
            For Each pl As TDBPlanLine In PlanLinesAbove(I)
                If pl.SingleStoreyKinematics Then
                    KinematicsGroups.AddIfNotPresent(New KinematicsGroup(pl.ParentPlan.LowerLevel, pl.ParentPlan.Level))
                End If
            Next
        Next

        'aggiunge gli eventuali linee di piano inferiori
        For I As Integer = 0 To PlanLines.Count - 1
            For Each pl As TDBPlanLine In PlanLinesBelow(I)
                If pl.SingleStoreyKinematics Then
                    KinematicsGroups.AddIfNotPresent(New KinematicsGroup(pl.ParentPlan.LowerLevel, pl.ParentPlan.Level))
                End If
            Next
        Next

        ' ordina i gruppi
        KinematicsGroups.Sort()

        ' calcola il range
        Hmax = PlanLines(0).ParentPlan.Level
        Hmin = PlanLines(0).ParentPlan.LowerLevel
        For I As Integer = 0 To PlanLines.Count - 1
            If PlanLines(I).ParentPlan.Level > Hmax Then
                Hmax = PlanLines(I).ParentPlan.Level
            End If
            If PlanLines(I).ParentPlan.LowerLevel < Hmin Then
                Hmin = PlanLines(I).ParentPlan.LowerLevel
            End If
            For Each pl As TDBPlanLine In PlanLinesAbove(I)
                If pl.ParentPlan.Level > Hmax Then
                    Hmax = pl.ParentPlan.Level
                End If
                If pl.ParentPlan.LowerLevel < Hmin Then
                    Hmin = pl.ParentPlan.LowerLevel
                End If
            Next
            For Each pl As TDBPlanLine In PlanLinesBelow(I)
                If pl.ParentPlan.Level > Hmax Then
                    Hmax = pl.ParentPlan.Level
                End If
                If pl.ParentPlan.LowerLevel < Hmin Then
                    Hmin = pl.ParentPlan.LowerLevel
                End If
            Next
        Next

        ' aggiunge il gruppo dell'intero range e colma gli intervalli scoperti

        KinematicsGroups.Add(New KinematicsGroup(Hmin, Hmax))

        ' Gap filling: L1 follows the top of the previous group, and any group that starts more
        ' than c = 1 above it gets a filler from L1 to its start. The loop bound is fixed when the
        ' loop starts, so fillers added here are never visited. Example: groups (0,300) and
        ' (600,1200) with range 0..1200 gain a filler (300,600).
        Dim L1 As Single = Hmin
        Dim c As Single = 1
        For I As Integer = 0 To KinematicsGroups.Count - 1
            If KinematicsGroups(I).Level1 > (L1 + c) Then
                KinematicsGroups.Add(New KinematicsGroup(L1, KinematicsGroups(I).Level1))
            End If
            L1 = KinematicsGroups(I).Level2
        Next
        If L1 < (Hmax - c) Then
            KinematicsGroups.Add(New KinematicsGroup(L1, Hmax))
        End If

        'riordina
        KinematicsGroups.Sort()

    End Sub


    Private Function out_of_plane_frame_position(ByVal pl As TDBPlanLine, ByVal f As TDBGeometryFrame) As TDBOutOfPlaneFrame.PositionEnum
        'definisce in posizione di una trave
        Dim pos As TDBOutOfPlaneFrame.PositionEnum
        If Math.Abs(f.p0.y - f.p1.y) < 1.0F AndAlso Math.Abs(f.p0.x - f.p1.x) >= pl.GetLength - 1.0F Then
            'siamo nell'intorno della mezzeria
            pos = TDBOutOfPlaneFrame.PositionEnum.InPlaneSection
        ElseIf Math.Abs(f.p0.x - f.p1.x) < 1.0F AndAlso Math.Abs(f.p0.y - f.p1.y) >= pl.Trace.pt2.y - pl.Trace.pt1.y - 1.0F Then
            'siamo nell'intorno della spalla colonna
            pos = TDBOutOfPlaneFrame.PositionEnum.InPlaneColumn
        Else
            pos = TDBOutOfPlaneFrame.PositionEnum.InPlaneDiagonal
        End If
        Return pos
    End Function


    ''' <summary>
    ''' Item 0 is always the localized text entry, which UpdatePanel treats as the settings of the
    ''' whole plan line. Floor items follow, one per distinct SimpleBody, and then every tie, so all
    ''' items from index 1 up to the last floor can be cast to TDBFloorOutOfPlaneItem.
    ''' </summary>
    Private Sub FillComboBox()

        Me.ToolStripComboBox1.Enabled = True
        Me.ToolStripComboBox1.Items.Clear()
        Me.ToolStripComboBox1.Items.Add(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg014"))

        For Each fao As TDBFloorOutOfPlaneItem In FloorAmmors

            Dim b As Boolean = False
            ' The first floor item is added at once; the loop below then matches it against
            ' itself, so it is not added a second time.
            If Me.ToolStripComboBox1.Items.Count = 1 Then
                Me.ToolStripComboBox1.Items.Add(fao)
            End If
            For I As Integer = 1 To Me.ToolStripComboBox1.Items.Count - 1
                Dim aoi = DirectCast(Me.ToolStripComboBox1.Items.Item(I), TDBFloorOutOfPlaneItem)
                ' Duplicates are found by reference to the same SimpleBody. If either body is
                ' Nothing, the pair is logged as critical and not counted as a duplicate, so the
                ' item is still added.
                If aoi.SimpleBody IsNot Nothing AndAlso fao.SimpleBody IsNot Nothing Then

                    If aoi.SimpleBody Is fao.SimpleBody Then
                        b = True
                    End If
                Else
                    Logger.Log("Solaio non definito!", DebugLevel.Critical, False)
                End If
            Next
            If Not b Then
                Me.ToolStripComboBox1.Items.Add(fao)
            End If

        Next

        For Each tao As TDBOutOfPlaneItem In Ties
            Me.ToolStripComboBox1.Items.Add(tao)
        Next

        If Me.ToolStripComboBox1.Items.Count > 0 Then
            Me.SplitContainer1.Enabled = True
            ' Choosing index 0 raises SelectedIndexChanged, which loads the panel for the general
            ' entry.
            Me.ToolStripComboBox1.SelectedIndex = 0
        Else
            Me.ToolStripComboBox1.Enabled = False
            Me.SplitContainer1.Panel1Collapsed = True
            Me.SplitContainer3.Panel2Collapsed = True
            Me.SplitContainer1.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Writes the form's working collections back to every plan line. Each collection is replaced,
    ''' not appended to, so repeated calls do not duplicate items, and nothing happens when
    ''' PlanLines is Nothing or empty.
    ''' </summary>
    Public Sub UpdatePlanLines()

        If (PlanLines IsNot Nothing) AndAlso (PlanLines.Count > 0) Then
            For Each pl As TDBPlanLine In PlanLines

                pl.FloorAmmors = New TDBOutOfPlaneItemCollection
                For Each fao As TDBOutOfPlaneItem In FloorAmmors
                    ' Floor items and ties belong to a plan line when their PlanLine shares the
                    ' same Trace instance; friction restraints instead need the same PlanLine
                    ' instance.
                    If CType(fao, TDBFloorOutOfPlaneItem).PlanLine.Trace Is pl.Trace Then
                        pl.FloorAmmors.Add(CType(fao, TDBFloorOutOfPlaneItem).Clone)
                    End If
                Next

                pl.Ties = New TDBOutOfPlaneItemCollection
                For Each tao As TDBOutOfPlaneItem In Ties
                    If CType(tao, TDBTieOutOfPlaneItem).PlanLine.Trace Is pl.Trace Then
                        pl.Ties.Add(CType(tao, TDBTieOutOfPlaneItem).Clone)
                    End If
                Next

                pl.FrictionRestraints = New TDBOutOfPlaneFrictionRestraintCollection
                For Each fr As TDBOutOfPlaneFrictionRestraint In FrictionRestraints
                    If fr.PlanLine Is pl Then
                        pl.FrictionRestraints.Add(fr.Clone)
                    End If
                Next

                ' The same KinematicsGroup objects are added to every plan line, not clones as
                ' with the other collections.
                pl.KinematicsGroups = New KinematicsGroupCollection
                For Each kg As KinematicsGroup In KinematicsGroups
                    pl.KinematicsGroups.Add(kg)
                Next

                ' Marks both the line and its parent plan as modified so the change is picked up
                ' downstream.
                pl.ModifiedState.SetModifiedFormat()
                pl.ParentPlan.SetModified(True, False, False)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Selecting a tie moves SectionLine to the abscissa of its plan line's midpoint, measured from
    ''' the first plan line's p0 along its direction. After that, the panel is reloaded and either
    ''' the whole form or only the two views is redrawn, depending on KeepCurrentKinematics.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        If Me.ToolStripComboBox1.SelectedItem IsNot Nothing Then
            If TypeOf (Me.ToolStripComboBox1.SelectedItem) Is String Then
            ElseIf TypeOf (Me.ToolStripComboBox1.SelectedItem) Is TDBTieOutOfPlaneItem Then
                Dim pl = CType(Me.ToolStripComboBox1.SelectedItem, TDBTieOutOfPlaneItem).PlanLine
                If pl IsNot Nothing Then
                    Me.SectionLine = abscissa(New TDBPoint(0.5F * (pl.p0.x + pl.p1.x), 0.5F * (pl.p0.y + pl.p1.y)), PlanLines(0).p0, PlanLines(0).GetDir)
                End If
            ElseIf TypeOf (Me.ToolStripComboBox1.SelectedItem) Is TDBFloorOutOfPlaneItem Then
            End If
        End If
        UpdatePanel()
        If Not KeepCurrentKinematics Then
            Me.Refresh()
        Else
            PlanPictureBox.Refresh()
            SectionPictureBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shows the controls for the kind of item selected: the text entry for plan-wide settings, a
    ''' floor item, or a tie. Any other kind disables the panel.
    ''' </summary>
    Private Sub UpdatePanel()

        If Me.ToolStripComboBox1.SelectedItem Is Nothing Then
            SplitContainer1.Enabled = False
        Else
            SplitContainer1.Enabled = True

            If TypeOf (Me.ToolStripComboBox1.SelectedItem) Is String Then
                Me.SplitContainer3.Panel1Collapsed = True

                Me.Label10.Text = Me.GetFrameConfigurationString
                Me.PictureBox1.Image = Me.GetFrameConfigurationImage

                ' The two suspend flags stay set while the values of PlanLines(0) are pushed into
                ' the controls and are cleared right after.
                SuspendSingleStoreyKinematicsEvents = True
                Me.CheckBox3.Checked = PlanLines(0).AutoSingleStoreyKinematics
                If PlanLines(0).SingleStoreyKinematics Then
                    Me.RadioButton6.Checked = True
                Else
                    Me.RadioButton7.Checked = True
                End If
                SuspendSingleStoreyKinematicsEvents = False

                SuspendAutoFrictionRestraintsEvents = True
                Me.CheckBox4.Checked = PlanLines(0).AutoFrictionRestraints
                Me.CheckBox6.Checked = PlanLines(0).AutoTopLoad
                Me.UnitsControl9.Assign(PlanLines(0).TopLoad, True)
                UpdateFrictionRestraintsList()
                SuspendAutoFrictionRestraintsEvents = False

            ElseIf TypeOf (Me.ToolStripComboBox1.SelectedItem) Is TDBFloorOutOfPlaneItem Then
                Me.SuspendEvents = True
                Me.SplitContainer1.Panel2Collapsed = True
                Me.SplitContainer3.Panel2Collapsed = True
                Dim fao = CType(Me.ToolStripComboBox1.SelectedItem, TDBFloorOutOfPlaneItem)
                Me.UnitsControl1.Assign(fao.AmmorsLen, True)
                Me.CheckBox1.Checked = fao.AutoRestraint
                Me.UnitsControl4.Assign(fao.Friction, True)
                Select Case fao.RestraintType
                    Case TDBFloorOutOfPlaneItem.RestraintEnum.Free
                        Me.RadioButton5.Checked = True
                    Case TDBFloorOutOfPlaneItem.RestraintEnum.Rigid
                        Me.RadioButton3.Checked = True
                    Case TDBFloorOutOfPlaneItem.RestraintEnum.Friction
                        Me.RadioButton1.Checked = True
                End Select
                Me.CheckBox2.Checked = fao.AutoAmmors
                ' The coefficient is recomputed before it is displayed, so the panel never shows a
                ' stale value.
                fao.UpdateAmmorsCoefficient()
                Me.UnitsControl5.Assign(fao.AmmorsCoefficient, True)

                EnableFloorRestraintControls()
                Me.SuspendEvents = False
                fao.PlanLine.ParentPlan.UnselectAll()

            ElseIf TypeOf (Me.ToolStripComboBox1.SelectedItem) Is TDBTieOutOfPlaneItem Then

                Me.SplitContainer1.Panel1Collapsed = True
                Me.SplitContainer3.Panel2Collapsed = True
                Dim tao = CType(Me.ToolStripComboBox1.SelectedItem, TDBTieOutOfPlaneItem)
                Me.UnitsControl2.PrepareLen(Me.model, UnitsControl.ValidationType.Interval, 0.0F, tao.PlanLine.GetLength, "")
                CType(UnitsControl2.SuggestedValues, CollectionBase).Clear()
                UnitsControl2.AddSuggested(CSng(tao.PlanLine.GetLength * 0.5), Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg003"))
                Me.UnitsControl2.Assign(tao.Position, True)
                Me.UnitsControl3.Assign(tao.Level, True)
                Me.BarInput1.AssociateBarSection(tao.Section)
                Me.ComboBox1.SelectedIndex = tao.SteelType
                Me.UnitsControl7.Assign(tao.fy, True)
                Me.UnitsControl6.Assign(tao.ForceY, True)
                If tao.TieSpec = TDBTieOutOfPlaneItem.TieSpecEnum.SteelAndSection Then
                    Me.RadioButton2.Checked = True
                Else
                    Me.RadioButton4.Checked = True
                End If

                EnableTieControls()

                CType(PlanLines(0).Parent, TDBPlan).UnselectAll()
            Else
                SplitContainer1.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds a tie whose Id is one above the highest existing Id (1 when there are none), on the
    ''' plan line that FindAbscissaIndex picks for the current SectionLine.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim id As Integer = 0
        If Me.Ties.Count > 0 Then
            For Each tao As TDBTieOutOfPlaneItem In Me.Ties
                If tao.Id > id Then
                    id = tao.Id
                End If
            Next
        End If
        Dim w = Me.FindAbscissaIndex(SectionLine)
        Dim NewTAO = New TDBTieOutOfPlaneItem(id + 1, PlanLines(w))
        ' Only the first tie is placed at mid-length; later ties keep the position given by the
        ' constructor.
        If Me.Ties.Count = 0 Then
            NewTAO.Position = PlanLines(w).GetLength * 0.5F
        End If
        For I As Integer = 0 To 10
            Dim Moved As Boolean = False
            For Each tao As TDBTieOutOfPlaneItem In Me.Ties
                If Math.Abs(tao.Position - NewTAO.Position) < 5.0F Then
                    NewTAO.Position += 50.0F
                    If NewTAO.Position > PlanLines(w).GetLength Then
                        NewTAO.Position = 0.0F
                    End If
                    Moved = True
                    Exit For
                End If
            Next
            If Not Moved Then Exit For
        Next
        Me.Ties.Add(NewTAO)
        Me.ToolStripComboBox1.Enabled = True
        Me.ToolStripComboBox1.Items.Add(NewTAO)
        Me.SuspendEvents = True
        Me.ToolStripComboBox1.SelectedIndex = Me.ToolStripComboBox1.Items.Count - 1
        Me.SuspendEvents = False
        ' UpdatePanel and both redraws are called directly after the selection is set.
        UpdatePanel()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Steps to the next entry and wraps to the first after the last one; button 3 steps back the
    ''' same way.
    ''' </summary>
    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        If Me.ToolStripComboBox1.SelectedIndex < Me.ToolStripComboBox1.Items.Count - 1 Then
            Me.ToolStripComboBox1.SelectedIndex += 1
        Else
            Me.ToolStripComboBox1.SelectedIndex = 0
        End If
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        If Me.ToolStripComboBox1.SelectedIndex > 0 Then
            Me.ToolStripComboBox1.SelectedIndex -= 1
        Else
            Me.ToolStripComboBox1.SelectedIndex = Me.ToolStripComboBox1.Items.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Hit testing goes in a fixed order: ties within 20 world units of their segment, then the
    ''' current plan lines, then wall plan lines, then floor polygons. The first hit wins, and a
    ''' right-button hit also opens the details.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PlanPictureBox.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            PlanPictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorHand
            PlanPanX = e.X
            PlanPanY = e.Y
        End If
        Dim pt = Me.FromPBPlanToWorld(e.X, e.Y)
        For Each tao As TDBTieOutOfPlaneItem In Me.Ties
            If IsAlignedWith(New Vector2F(pt), tao.p0.Point, tao.p1.Point, 20.0F) Then
                Me.ToolStripComboBox1.SelectedItem = tao
                GoTo SelezionatoOggetto
            End If
        Next
        For Each pl As TDBPlanLine In PlanLines
            If pl.IsInterior(New TDBPoint(pt)) Then
                ' Clicking a current plan line moves the section to that line's midpoint, measured
                ' along the first plan line.
                origin = PlanLines(0).p0
                dir = PlanLines(0).GetDir
                p = New TDBPoint(0.5F * (pl.p0.x + pl.p1.x), 0.5F * (pl.p0.y + pl.p1.y), 0.0F, False)

                CurrentPlanLine = pl
                SectionLine = abscissa(p, origin, dir)
                GoTo SelezionatoOggetto
            End If
        Next

        For Each pl As TDBPlanLine In PlanLinesWall
            If pl.IsInterior(New TDBPoint(pt)) Then
                ' Changes are written back before Prepare loads the clicked wall, so pending edits
                ' reach the lines being left.
                UpdatePlanLines()
                Prepare(pl)
                GoTo SelezionatoOggetto
            End If
        Next

        For Each fao As TDBFloorOutOfPlaneItem In Me.FloorAmmors
            If IsInterior(fao.Floor.Points.GetVector2FCollection, New Vector2F(pt)) Then
                Me.ToolStripComboBox1.SelectedItem = fao
                GoTo SelezionatoOggetto
            End If
        Next
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
        Exit Sub
SelezionatoOggetto:

        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ShowDetails()
        End If

        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Storeys at or above xRestraintLevel whose height range strictly contains the clicked Y are
    ''' handed to try_to_extend_selection after a write-back. This does not end the handler, so ties
    ''' and floors are still hit tested afterwards.
    ''' </summary>
    Private Sub PictureBox2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SectionPictureBox.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Middle Then
            SectionPictureBox.Cursor = ThemeManagementUI.CustomCursors.CursorHand
            SectionPan = e.Y
        End If
        Dim pt = Me.FromPBSectionToWorld(e.X, e.Y)
        For I As Integer = 0 To PlanLines.Count - 1

            ' The above and below arrays can be shorter than PlanLines, so each index is checked
            ' against their upper bound first.
            If I <= PlanLinesAbove.GetUpperBound(0) Then
                For Each pl As TDBPlanLine In PlanLinesAbove(I)
                    If pl.ParentPlan.LowerLevel >= Me.xRestraintLevel AndAlso pt.Y > pl.ParentPlan.LowerLevel And pt.Y < pl.ParentPlan.Level Then
                        UpdatePlanLines()
                        try_to_extend_selection(pl)
                    End If
                Next
            End If

            If I <= PlanLinesBelow.GetUpperBound(0) Then
                For Each pl As TDBPlanLine In PlanLinesBelow(I)
                    If pl.ParentPlan.LowerLevel >= Me.xRestraintLevel AndAlso pt.Y > pl.ParentPlan.LowerLevel And pt.Y < pl.ParentPlan.Level Then
                        UpdatePlanLines()
                        try_to_extend_selection(pl)
                    End If
                Next
            End If
        Next
        ' A tie is hit when its level is within 20 world units of the click height.
        For Each tao As TDBTieOutOfPlaneItem In Me.Ties
            If Math.Abs(tao.Level - pt.Y) < 20.0F Then
                Me.ToolStripComboBox1.SelectedItem = tao
                GoTo SelezionatoOggetto
            End If
        Next
        For Each fao As TDBFloorOutOfPlaneItem In Me.FloorAmmors
            If fao.Floor.ParentPlan.LowerLevel >= Me.xRestraintLevel Then
                Dim index = Me.FindAbscissaIndex(SectionLine)
                ' Only floor items on the plan line now shown in the section can be hit, and the
                ' click must fall inside fao.point.
                If (fao.PlanLine.Trace Is PlanLines(index).Trace) AndAlso IsInterior(fao.point, pt) Then
                    Me.ToolStripComboBox1.SelectedItem = fao
                    GoTo SelezionatoOggetto
                End If
            End If
        Next
        Me.PlanPictureBox.Refresh()
        Me.SectionPictureBox.Refresh()
        Exit Sub
SelezionatoOggetto:
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ShowDetails()
        End If


        Me.PlanPictureBox.Refresh()
        Me.SectionPictureBox.Refresh()
        Exit Sub
    End Sub

    ''' <summary>
    ''' The stored transform is cloned before it is inverted, so TransformPBPlan stays unchanged and
    ''' the inverted copy is disposed by Using. With no transform set, the function falls through
    ''' and returns the default PointF, (0,0).
    ''' </summary>
    Private Function FromPBPlanToWorld(X As Integer, Y As Integer) As Drawing.PointF
        If (TransformPBPlan IsNot Nothing) Then
            Using m = TransformPBPlan.Clone
            m.Invert()
            Dim pt As New Drawing.Point(X, Y)
            Dim t() As Drawing.PointF = {pt}

            m.TransformPoints(t)
            Return t(0)
            End Using
        End If
    End Function

    ''' <summary>
    ''' Same inversion as FromPBPlanToWorld, applied to the section view's transform.
    ''' </summary>
    Private Function FromPBSectionToWorld(X As Integer, Y As Integer) As Drawing.PointF
        If (TransformPBSection IsNot Nothing) Then
            Using m = TransformPBSection.Clone
            m.Invert()
            Dim pt As New Drawing.Point(X, Y)
            Dim t() As Drawing.PointF = {pt}

            m.TransformPoints(t)
            Return t(0)
            End Using
        End If
    End Function

End Class
