' Event handlers for a form that edits the out-of-plane items picked in ToolStripComboBox1 (floor
' anchors and ties), moves between plan lines above and below, and generates and runs kinematics
' for the current plan lines. Edits to a floor item go to every FloorAmmors entry that shares its
' SimpleBody. Edits to a tie go only to the selected tie. Both views are then repainted. A run
' first sets friction restraints on the current, above and below levels, then switches to the
' founded plan lines and clears AllKinsLeft and AllKinsRight. For each group and side it builds a
' Kinematics through KinematicsManager, writes a data file, calls the solver and loads its output
' into the side's collection. The Next, Previous and First buttons then move the shared CurrentKin
' index through that collection, and UpdateKinControls shows the chosen result.
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.DimensionalFiguresLibrary
Imports BaseLyr.UtilBase
Imports lang3dm
Imports Res3dm.ModUtility
Imports ThemeManagementUI

Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

#Region "Form Units"

    ''' <summary>
    ''' The new length is not stored only on the selected item. It goes to every FloorAmmors entry
    ''' whose SimpleBody is the same object as the selected item's, so all entries for one body stay
    ''' equal. When AutoAmmors is set, the coefficient is recomputed and shown in UnitsControl5. If
    ''' several entries match, the control ends up showing the last one's coefficient.
    ''' </summary>
    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        ' While SuspendEvents is set, the handler returns at once, so values put into the controls
        ' under that flag never reach the items.
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing = False Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBFloorOutOfPlaneItem Then
                Dim ti1 As TDBFloorOutOfPlaneItem = CType(ToolStripComboBox1.SelectedItem, TDBFloorOutOfPlaneItem)
                For Each tie As TDBFloorOutOfPlaneItem In FloorAmmors
                    ' If either body is Nothing, an error is logged and that entry is skipped.
                    ' When the selected item itself has no body, every entry in FloorAmmors logs
                    ' once.
                    If Not tie.SimpleBody Is Nothing AndAlso Not ti1.SimpleBody Is Nothing Then
                        If tie.SimpleBody Is ti1.SimpleBody Then
                            tie.AmmorsLen = Me.UnitsControl1.GetValue(0)
                            If tie.AutoAmmors Then
                                tie.UpdateAmmorsCoefficient()
                                UnitsControl5.Assign(tie.AmmorsCoefficient, True)
                            End If
                        End If
                    Else
                        Logger.Log("Solaio non definito!", DebugLevel.Errors)
                    End If
                Next
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a tie item reacts. SetPoints runs after Position is assigned, so the tie's points are
    ''' rebuilt from the new position before the views repaint.
    ''' </summary>
    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing = False Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then
                With CType(ToolStripComboBox1.SelectedItem, TDBTieOutOfPlaneItem)
                    .Position = Me.UnitsControl2.GetValue(0)
                    .SetPoints()
                End With
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
            End If
        End If
    End Sub

    Private Sub UnitsControl3_ValueChanged() Handles UnitsControl3.ValueChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing = False Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then
                ' Level is stored on the selected tie only. Unlike Position, no SetPoints call
                ' follows.
                CType(ToolStripComboBox1.SelectedItem, TDBTieOutOfPlaneItem).Level = Me.UnitsControl3.GetValue(0)
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
            End If
        End If
    End Sub

#End Region 'Form Units

#Region "Pigna menu ties"

    ''' <summary>
    ''' Toggles Verse on the selected tie. A second click restores the first state.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        If ToolStripComboBox1.SelectedItem Is Nothing = False Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBTieOutOfPlaneItem Then
                Dim tieoopi As TDBTieOutOfPlaneItem = CType(ToolStripComboBox1.SelectedItem, TDBTieOutOfPlaneItem)
                tieoopi.Verse = Not tieoopi.Verse
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the selected entry from Ties by reference identity, not by equality. It then
    ''' rebuilds the combo box list and repaints both views.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As EventArgs)
        With Ties
            ' The loop runs from the last index down, and Exit Sub stops it at the first match. At
            ' most one entry is removed per call.
            For i As Integer = .Count - 1 To 0 Step -1
                If .TDBOutOfPlaneInfoCollection(i) Is ToolStripComboBox1.SelectedItem Then
                    .RemoveAt(i)
                    FillComboBox()
                    PlanPictureBox.Refresh()
                    SectionPictureBox.Refresh()
                    Exit Sub
                End If
            Next
        End With
    End Sub

#End Region 'Pigna menu ties

#Region "Form Events"

    Private Sub SplitContainer2_SplitterMoved(ByVal sender As Object, ByVal e As SplitterEventArgs) Handles SplitContainer2.SplitterMoved
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Resizing the section box repaints both boxes, so the plan view is redrawn as well.
    ''' </summary>
    Private Sub PictureBox2_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles SectionPictureBox.Resize
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub BarInput1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles BarInput1.Load

    End Sub

#End Region 'Form Events

#Region " Form Navigation"

    ''' <summary>
    ''' With no ties, an information message is shown and nothing changes. Otherwise the user must
    ''' confirm before the ties are respaced.
    ''' </summary>
    Private Sub ToolStripButton5_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton5.Click
        Dim ntie As Integer = Ties.Count
        If ntie = 0 Then
            ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg016"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If
        If ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg017"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
            RearrangeTies()
        End If
    End Sub
    ''' <summary>
    ''' Spaces the ties evenly along the first plan line using d = length / (ties + 1). Tie i is
    ''' placed at (i + 1) * d, so neither end of the line gets a tie. Example: length 10 with 4 ties
    ''' gives d = 2 and positions 2, 4, 6 and 8. Every entry in Ties must be a TDBTieOutOfPlaneItem,
    ''' or the CType throws. PlanLines must also hold at least one line.
    ''' </summary>
    Sub RearrangeTies()
        Dim n_ties As Integer = Ties.Count
        Dim s As Single = PlanLines.TDBPlanLineCollection(0).GetLength
        Dim d As Single = s / (n_ties + 1)
        For i As Integer = 0 To n_ties - 1
            With CType(Ties.TDBOutOfPlaneInfoCollection(i), TDBTieOutOfPlaneItem)
                .Position = (i + 1) * d
            End With
        Next
        UpdatePlanLines()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' UpdatePlanLines runs before the selection is replaced. pl then becomes the only selected
    ''' line of its plan, and ExtendPlanLines works on that selection. Whatever ends up selected is
    ''' copied into a new collection and passed to Prepare, which reloads the form on those lines.
    ''' </summary>
    Private Sub try_to_extend_selection(pl As TDBPlanLine)
        UpdatePlanLines()
        pl.ParentPlan.SelectedLines.Clear()
        pl.ParentPlan.SelectedLines.Add(pl)
        pl.ParentPlan.ExtendPlanLines()
        Dim newpl As New TDBPlanLineCollection
        For Each plo As TDBPlanLine In pl.ParentPlan.SelectedLines
            newpl.Add(plo)
        Next
        Prepare(newpl, True, -1)
    End Sub
    ''' <summary>
    ''' Handles two buttons. There are two separate checks before moving up. The first is whether
    ''' PlanLinesAbove has entries at the section line's index. The second is whether FindLineAbove
    ''' actually returns a line. Each check has its own message.
    ''' </summary>
    Private Sub ToolStripButton11_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton11.Click, ToolStripButton26.Click
        Dim i As Integer = FindAbscissaIndex(SectionLine)
        If PlanLinesAbove(i).Count = 0 Then ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg018"), MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        Dim pl As TDBPlanLine = Me.PlanControl.PC_Utility.FindLineAbove(PlanLines.TDBPlanLineCollection(i))
        If pl Is Nothing Then ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg019"), MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        try_to_extend_selection(pl)
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' Mirrors the move-up handler, using PlanLinesBelow and FindLineBelow, with their own
    ''' messages.
    ''' </summary>
    Private Sub ToolStripButton10_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton10.Click, ToolStripButton28.Click
        Dim i As Integer = FindAbscissaIndex(SectionLine)
        If PlanLinesBelow(i).Count = 0 Then ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg020"), MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        Dim pl As TDBPlanLine = Me.PlanControl.PC_Utility.FindLineBelow(PlanLines.TDBPlanLineCollection(i))
        If pl Is Nothing Then ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg021"), MsgBoxStyle.Exclamation, "3DMacro") : Exit Sub
        try_to_extend_selection(pl)
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton12.Click
        SectionViewZoomLevel()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub
    Private Sub ToolStripButton13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton13.Click
        SectionViewZoomAll()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Accepting closes the form by disposing it. The handler itself stores nothing.
    ''' </summary>
    Private Sub AccettaEChiudiTSBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AccettaEChiudiTSBtn.Click
        Dispose()
    End Sub

#End Region 'Form Navigation

#Region " Plan View Navigation"

    Private Sub ToolStripButton9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton9.Click
        PlanViewZoomAll()
        PlanPictureBox.Refresh()
    End Sub

#End Region 'Plan View Navigation

#Region " Kinematics"
    ''' <summary>
    ''' Picks the sides from LineClassification. OnlyLeftLine calls the side overload with False,
    ''' OnlyRightLine calls it with True, and BothSides calls False first and then True. Or
    ''' evaluates both comparisons, which has no side effects here.
    ''' </summary>
    Private Sub GenerateKinematics(ByVal KinematicsGroup As KinematicsGroup, ByVal aus As AUStatic, Optional ByVal IncludeTies As Boolean = True)
        If LineClassification = PlanLineClassificationEnum.BothSides Or LineClassification = PlanLineClassificationEnum.OnlyLeftLine Then
            GenerateKinematics(False, KinematicsGroup, aus, IncludeTies:=IncludeTies)
        End If
        If LineClassification = PlanLineClassificationEnum.BothSides Or LineClassification = PlanLineClassificationEnum.OnlyRightLine Then
            GenerateKinematics(True, KinematicsGroup, aus, IncludeTies:=IncludeTies)
        End If
    End Sub
    ''' <summary>
    ''' A fresh Kinematics is built for the chosen side and stored on the group's KinematicsLeft or
    ''' KinematicsRight. It is marked invalid when NoRestraint is set. It seeds the
    ''' KinematicsManager, and the manager's Generate result replaces Me.Kinematics.
    ''' </summary>
    Private Sub GenerateKinematics(ByVal Left As Boolean, ByVal kg As KinematicsGroup, ByVal aus As AUStatic, Optional ByVal XInterval As Boolean = False, Optional ByVal x0 As Single = 0, Optional ByVal x1 As Single = 0, Optional ByVal IncludeTies As Boolean = True)
        CurrentKG = kg
        If Left Then
            CurrentKG.KinematicsLeft = New Kinematics(Me.model, Left, Me.PlanLines.TDBPlanLineCollection(0), CurrentKG)
            Me.Kinematics = CurrentKG.KinematicsLeft
        Else
            CurrentKG.KinematicsRight = New Kinematics(Me.model, Left, Me.PlanLines.TDBPlanLineCollection(0), CurrentKG)
            Me.Kinematics = CurrentKG.KinematicsRight
        End If
        Me.Kinematics.IsValid = Not NoRestraint
        ' The lower level starts at the model's BaseLevel and can only decrease. It becomes the
        ' lowest LowerLevel among the parent plans of restrained plan lines. Example: a base of 0
        ' with plans at -3 and 2 gives -3. With XInterval set, only lines whose trace spans the
        ' whole [x0, x1] range count (pt1.x <= x0 and pt2.x >= x1).
        Dim lowerlevel As Single = Me.model.BaseLevel
        For Each pl As TDBPlanLine In RestrainedPlanLines
            If XInterval = False OrElse (pl.Trace.pt1.x <= x0 And pl.Trace.pt2.x >= x1) Then
                If pl.ParentPlan.LowerLevel < lowerlevel Then
                    lowerlevel = pl.ParentPlan.LowerLevel
                End If
            End If
        Next
        ' The manager gets the current, below and above plan lines, the lower level and the
        ' strategy. Its Kinematics must be assigned before Generate is called.
        Dim kin As New KinematicsManager(Me.model, Me.PlanLines, Me.PlanLinesBelow, Me.PlanLinesAbove, lowerlevel, KinematicsStrategy)
        kin.Kinematics = Me.Kinematics
        Me.Kinematics = kin.Generate(Left, kg, aus, XInterval, x0, x1, IncludeTies)
        UpdateKinControls()
    End Sub
    ''' <summary>
    ''' Same lower-level search and generation as the single-group overload, but over all groups at
    ''' once. The seed Kinematics has no group (Nothing), the whole collection goes to Generate, and
    ''' CurrentKG is left untouched.
    ''' </summary>
    Private Sub GenerateMergedKinematics(ByVal Left As Boolean, ByVal KGs As KinematicsGroupCollection, ByVal aus As AUStatic, Optional ByVal XInterval As Boolean = False, Optional ByVal x0 As Single = 0, Optional ByVal x1 As Single = 0, Optional ByVal IncludeTies As Boolean = True)
        Me.Kinematics = New Kinematics(Me.model, Left, Me.PlanLines.TDBPlanLineCollection(0), Nothing)
        Dim lowerlevel As Single = Me.model.BaseLevel
        For Each pl As TDBPlanLine In RestrainedPlanLines
            If XInterval = False OrElse (pl.Trace.pt1.x <= x0 And pl.Trace.pt2.x >= x1) Then
                If pl.ParentPlan.LowerLevel < lowerlevel Then
                    lowerlevel = pl.ParentPlan.LowerLevel
                End If
            End If
        Next
        Dim kin As New KinematicsManager(Me.model, Me.PlanLines, Me.PlanLinesBelow, Me.PlanLinesAbove, lowerlevel, KinematicsStrategy)
        kin.Kinematics = Me.Kinematics
        Me.Kinematics = kin.Generate(Left, KGs, aus, XInterval, x0, x1, IncludeTies)
        UpdateKinControls()
    End Sub
    ''' <summary>
    ''' Steps to the next result of the shown side without wrapping. Example: with 3 results and
    ''' CurrentKin at 2, the index becomes 3 and is clamped back to 2. Me.Kinematics and CurrentKG
    ''' are taken from the chosen entry, so the group matches the mechanism shown. With ShowKin on
    ''' neither side, nothing happens.
    ''' </summary>
    Private Sub ToolStripButton16_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton16.Click
        Dim kins As KinCollection
        If ShowKin = KinematicsEnum.Left Then
            kins = AllKinsLeft
        ElseIf ShowKin = KinematicsEnum.Right Then
            kins = AllKinsRight
        Else
            Exit Sub
        End If
        If kins.Count = 0 Then Exit Sub
        CurrentKin += 1
        If CurrentKin >= kins.Count Then CurrentKin = kins.Count - 1
        Me.Kinematics = kins.KinCollection(CurrentKin).Kinematics
        Kinematics.SetKin(kins.KinCollection(CurrentKin))
        CurrentKG = Me.Kinematics.KinematicsGroup
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' Steps back one result and clamps at 0 instead of wrapping. Otherwise it works like the Next
    ''' handler.
    ''' </summary>
    Private Sub ToolStripButton15_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton15.Click
        Dim kins As KinCollection
        If Me.ShowKin = KinematicsEnum.Left Then
            kins = AllKinsLeft
        ElseIf Me.ShowKin = KinematicsEnum.Right Then
            kins = AllKinsRight
        Else
            Exit Sub
        End If
        If kins.Count = 0 Then Exit Sub
        CurrentKin -= 1
        If CurrentKin < 0 Then CurrentKin = 0

        Me.Kinematics = kins.KinCollection(CurrentKin).Kinematics
        Kinematics.SetKin(kins.KinCollection(CurrentKin))
        CurrentKG = Me.Kinematics.KinematicsGroup
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' Shows the result at CurrentKin from the side chosen by ShowKin. CurrentKin is one index
    ''' shared by both sides, so it must be in range for whichever collection is shown. An empty or
    ''' missing collection makes the method return before the button states at the end are updated.
    ''' </summary>
    Private Sub UpdateKinControls()
        Dim kin As Kinematics
        Dim kinc As Kin
        Dim kins As KinCollection
        If ShowKin = 0 Then
            ToolStripKin.Visible = False
        Else
            If ShowKin = KinematicsEnum.Left Then
                If AllKinsLeft Is Nothing OrElse AllKinsLeft.Count = 0 Then Exit Sub
                kin = AllKinsLeft.KinCollection(CurrentKin).Kinematics
                kinc = AllKinsLeft.KinCollection(CurrentKin)
                kins = Me.AllKinsLeft
            Else
                If AllKinsRight Is Nothing OrElse AllKinsRight.Count = 0 Then Exit Sub
                kin = AllKinsRight.KinCollection(CurrentKin).Kinematics
                kinc = AllKinsRight.KinCollection(CurrentKin)
                kins = Me.AllKinsRight
            End If
            ' An invalid or missing mechanism hides the result strip. HideKins can hide it even
            ' when the result is valid.
            If kin Is Nothing OrElse kin.IsValid = False Then
                ToolStripKin.Visible = False
            ElseIf kinc Is Nothing Then
                ToolStripKin.Visible = False
            Else
                ToolStripKin.Visible = Not HideKins
                ToolStripLabelAlpha.Text = FormatStd(kinc.Alpha)
                ' For an assessed result, the ratio is shown as a percentage. RSLD is used when
                ' the collection was last sorted by RSLD, and GetRSLV is used otherwise. Green
                ' means the ratio is at least 1, red means below 1. Example: 0.85 shows 85% in
                ' red.
                If kinc.Assessment Then
                    If kins.LastSort = KinCollection.SortingCriteria.RSLD Then
                        ToolStripLabelR.Text = FormatStd(kinc.RSLD * 100) + "%"
                        If kinc.RSLD >= 1 Then
                            ToolStripLabelR.ForeColor = Color.Green
                        Else
                            ToolStripLabelR.ForeColor = Color.Red
                        End If
                    Else
                        ToolStripLabelR.Text = FormatStd(kinc.GetRSLV(Me.model) * 100) + "%"
                        If kinc.GetRSLV(Me.model) >= 1 Then
                            ToolStripLabelR.ForeColor = Color.Green
                        Else
                            ToolStripLabelR.ForeColor = Color.Red
                        End If
                    End If

                Else
                    ' A result that is not assessed shows a dictionary text in gray. Label 8 then
                    ' takes its text from the alpha menu item and uses the alpha font.
                    ToolStripLabelR.Text = Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg023")
                    ToolStripLabelR.ForeColor = Color.Gray
                    ToolStripLabel8.Text = AToolStripMenuItem.Text
                    ToolStripLabel8.Font = FontAlpha
                End If
                ToolStripLabel11.Text = FormatUnits(kinc.Displacement, dfLen, Me.model.CurrentUnits)
                ' Only one value label is visible at a time. The alpha label shows when the last
                ' sort was by Alpha, and the ratio label shows for any other sort.
                If kins.LastSort = KinCollection.SortingCriteria.Alpha Then
                    ToolStripLabelAlpha.Visible = True
                    ToolStripLabelR.Visible = False
                Else
                    ToolStripLabelAlpha.Visible = False
                    ToolStripLabelR.Visible = True
                End If
            End If
        End If

        ' The side buttons mirror ShowKin. The last button is enabled only for a valid mechanism,
        ' so it stays disabled when kin was never assigned on the hidden path.
        ToolStripButton23.Checked = ShowKin = KinematicsEnum.Left
        ToolStripButton27.Checked = ShowKin = KinematicsEnum.None
        ToolStripButton8.Checked = ShowKin = KinematicsEnum.Right
        ToolStripButton30.Checked = Not HideKins
        ToolStripButton24.Enabled = (kin IsNot Nothing AndAlso kin.IsValid)
    End Sub

    ''' <summary>
    ''' Sets friction restraints on the current level and on each above and below level, then
    ''' refreshes the plan lines before generating. Without merging, only the first group is used,
    ''' on the False side, so KinematicsGroups must hold at least one group.
    ''' </summary>
    Public Overloads Sub GenerateKinematicsA(ByVal aus As AUStatic, Optional ByVal XInterval As Boolean = False, Optional ByVal x0 As Single = 0, Optional ByVal x1 As Single = 0, Optional ByVal IncludeTies As Boolean = True, Optional ByVal MergeGroups As Boolean = False)
        AutoSetFrictionRestraints(PlanLinesLocationEnum.CurrentLevel)
        For lev As Integer = 0 To nAboveLevels - 1
            AutoSetFrictionRestraints(PlanLinesLocationEnum.Above, lev)
        Next
        For lev As Integer = 0 To nBelowLevels - 1
            AutoSetFrictionRestraints(PlanLinesLocationEnum.Below, lev)
        Next
        UpdatePlanLines()
        If MergeGroups Then
            GenerateMergedKinematics(False, KinematicsGroups, aus, XInterval, x0, x1, IncludeTies)
        Else
            GenerateKinematics(False, KinematicsGroups.KinematicsGroupCollection(0), aus, XInterval, x0, x1, IncludeTies)
        End If
    End Sub
#End Region 'Kinematics

#Region "Run Kinematics"
    ''' <summary>
    ''' The same friction setup is done first, then the form switches to the founded plan lines.
    ''' Both result collections are recreated, so results from any earlier run are discarded. Each
    ''' group is then run on the sides that LineClassification allows.
    ''' </summary>
    Public Sub RunKinematics()
        AutoSetFrictionRestraints(PlanLinesLocationEnum.CurrentLevel)
        For lev As Integer = 0 To nAboveLevels - 1
            AutoSetFrictionRestraints(PlanLinesLocationEnum.Above, lev)
        Next
        For lev As Integer = 0 To nBelowLevels - 1
            AutoSetFrictionRestraints(PlanLinesLocationEnum.Below, lev)
        Next
        GoToFoundedPlanLines()
        AllKinsLeft = New KinCollection
        AllKinsRight = New KinCollection
        For Each kg As KinematicsGroup In KinematicsGroups
            If LineClassification = PlanLineClassificationEnum.BothSides Or LineClassification = PlanLineClassificationEnum.OnlyLeftLine Then
                RunKinematics(False, kg)
            End If
            If LineClassification = PlanLineClassificationEnum.BothSides Or LineClassification = PlanLineClassificationEnum.OnlyRightLine Then
                RunKinematics(True, kg)
            End If
        Next
    End Sub
    Public Sub RunKinematics(ByVal Left As Boolean, ByVal KinematicsGroup As KinematicsGroup)
        ' Both file names are fixed inside the temp folder, so every run overwrites the previous
        ' files. Each run's output is loaded and copied into a collection before the next run
        ' writes over it.
        Dim datname As String = My.Computer.FileSystem.CombinePath(BaseLyr.BaseMain.ApplicationTempFolder, "kin.in")
        Dim outname As String = My.Computer.FileSystem.CombinePath(BaseLyr.BaseMain.ApplicationTempFolder, "kin.out")
        GenerateKinematics(Left, KinematicsGroup, Me.AUStatic)
        ' When generation gives no Kinematics, the method ends without updating the controls. An
        ' invalid Kinematics skips the solver but still refreshes the controls.
        If Not Kinematics Is Nothing Then
            If Kinematics.IsValid Then
                If Kinematics.CreateDataFile(datname) Then
                    Dim res As Boolean
                    ' The x86 solver type calls the solver in-process through DLLCaller. Any other
                    ' type starts SolverKinematics.exe from the x64 folder next to the application
                    ' and waits for it, which blocks the form until the solver ends.
                    If model.SolverType = Model.SolverTypeEnum.x86 Then
                        res = DLLCaller.RunKinematics(datname, outname)
                    Else
                        Try
                            Using p As New Process
                                p.StartInfo.FileName = "SolverKinematics.exe"
                                p.StartInfo.WorkingDirectory = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(Application.ExecutablePath), "x64")
                                ' Each path is wrapped in double quotes so that spaces in the temp
                                ' folder do not split it into several arguments.
                                p.StartInfo.Arguments = """" & datname & """ """ & outname & """"
                                p.Start()
                                p.WaitForExit()
                                ' Any exit code of 0 or more counts as success. If the process
                                ' throws, the exception is logged, res stays False, and the
                                ' failure message is shown.
                                res = (p.ExitCode >= 0)
                            End Using
                        Catch ex As Exception
                            Logger.Log(ex, "2")
                        End Try
                    End If
                    If res Then
                        ' The solver output is loaded and copied into the side's collection.
                        ' CurrentKin goes back to 0, and SetKin runs only when at least one
                        ' mechanism was found.
                        Kinematics.LoadKins(outname)
                        If Left Then
                            Kinematics.CopyKinsTo(AllKinsLeft)
                        Else
                            Kinematics.CopyKinsTo(AllKinsRight)
                        End If
                        CurrentKin = 0
                        If Kinematics.Kins.Count > 0 Then Kinematics.SetKin(CurrentKin)
                        If Left Then
                            ShowKin = KinematicsEnum.Left
                        Else
                            ShowKin = KinematicsEnum.Right
                        End If
                        PlanPictureBox.Refresh()
                        SectionPictureBox.Refresh()
                    Else
                        ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg024"), MsgBoxStyle.Exclamation, "3DMacro")
                    End If
                    ' The shown side is switched to this run's side even when the solver failed.
                    If Left Then
                        ShowKin = KinematicsEnum.Left
                    Else
                        ShowKin = KinematicsEnum.Right
                    End If
                Else
                    ' If the data file cannot be written, the mechanism is marked invalid, so the
                    ' controls hide its results.
                    Kinematics.IsValid = False
                End If
            End If
            UpdateKinControls()
        End If
    End Sub
    ''' <summary>
    ''' Switches the form to the founded lines of the first plan line's strip group. With a positive
    ''' GroupID, every line on every plan in that group that has a Foundation is collected once.
    ''' With a GroupID of 0 or less, only the first line is used, whether or not it is founded. With
    ''' no strip, nothing is collected and Prepare is not called.
    ''' </summary>
    Public Sub GoToFoundedPlanLines()
        If PlanLines.Count = 0 Then Exit Sub
        UpdatePlanLines()
        Dim pls As New TDBPlanLineCollection
        If PlanLines.TDBPlanLineCollection(0).Trace.Strip IsNot Nothing Then
            If PlanLines.TDBPlanLineCollection(0).Trace.Strip.GroupID > 0 Then
                For Each p As TDBPlan In PlanControl.Plans
                    For Each pl As TDBPlanLine In p.Lines
                        If pl.Trace IsNot Nothing AndAlso pl.Trace.Strip IsNot Nothing AndAlso pl.Trace.Strip.GroupID = PlanLines.TDBPlanLineCollection(0).Trace.Strip.GroupID Then
                            If pl.Trace.Foundation IsNot Nothing AndAlso pls.Contains(pl) = False Then
                                pls.Add(pl)
                            End If
                        End If
                    Next
                Next
            Else
                pls.Add(PlanLines.TDBPlanLineCollection(0))
            End If
        End If
        ' The lines are sorted by p0level in ascending order, so the lowest line comes first in
        ' the collection passed to Prepare.
        Dim ord_list = From x In pls Order By x.p0level
        Dim nl As New TDBPlanLineCollection
        For Each pl As TDBPlanLine In ord_list
            nl.Add(pl)
        Next
        If nl.Count > 0 Then
            Prepare(nl, True, -1, True)
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the first result of the shown side and syncs Me.Kinematics and CurrentKG from it,
    ''' as the Next and Previous handlers do.
    ''' </summary>
    Private Sub ToolStripButton18_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton18.Click
        Dim kins As KinCollection
        If ShowKin = KinematicsEnum.Left Then
            kins = AllKinsLeft
        ElseIf ShowKin = KinematicsEnum.Right Then
            kins = AllKinsRight
        Else
            Exit Sub
        End If
        If kins.Count = 0 Then Exit Sub
        CurrentKin = 0
        Me.Kinematics = kins.KinCollection(CurrentKin).Kinematics
        Kinematics.SetKin(kins.KinCollection(CurrentKin))
        CurrentKG = Me.Kinematics.KinematicsGroup
        UpdateKinControls()
        PlanPictureBox.Refresh()
        SectionPictureBox.Refresh()
    End Sub
#End Region 'Run

#Region "Floor Restraints"
    ''' <summary>
    ''' EnableFloorRestraintControls runs first so that the dependent controls follow the checkbox.
    ''' The flag is then copied to every floor entry sharing the selected item's body.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing = False Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBFloorOutOfPlaneItem Then
                EnableFloorRestraintControls()
                Dim ti As TDBFloorOutOfPlaneItem = CType(ToolStripComboBox1.SelectedItem, TDBFloorOutOfPlaneItem)
                For Each tie As TDBFloorOutOfPlaneItem In FloorAmmors
                    If Not tie.SimpleBody Is Nothing AndAlso Not ti.SimpleBody Is Nothing Then
                        If tie.SimpleBody Is ti.SimpleBody Then
                            tie.AutoRestraint = CheckBox1.Checked
                        End If
                    Else
                        Logger.Log("Soliao non definito!", DebugLevel.Errors)
                    End If
                Next
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves three radio buttons, so a single switch may trigger it more than once.
    ''' Each assignment reads the Checked state at the moment it runs, so the button that ends up
    ''' checked decides RestraintType. With none checked, the type is left unchanged.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton5.CheckedChanged, RadioButton3.CheckedChanged, RadioButton1.CheckedChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing = False Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBFloorOutOfPlaneItem Then
                EnableFloorRestraintControls()
                Dim ti As TDBFloorOutOfPlaneItem = CType(ToolStripComboBox1.SelectedItem, TDBFloorOutOfPlaneItem)
                For Each tie As TDBFloorOutOfPlaneItem In FloorAmmors
                    If Not tie.SimpleBody Is Nothing AndAlso Not ti.SimpleBody Is Nothing Then
                        If tie.SimpleBody Is ti.SimpleBody Then
                            If RadioButton3.Checked Then tie.RestraintType = TDBFloorOutOfPlaneItem.RestraintEnum.Rigid
                            If RadioButton5.Checked Then tie.RestraintType = TDBFloorOutOfPlaneItem.RestraintEnum.Free
                            If RadioButton1.Checked Then tie.RestraintType = TDBFloorOutOfPlaneItem.RestraintEnum.Friction
                        End If
                    Else
                        Logger.Log("Soliao non definito!", DebugLevel.Errors)
                    End If
                Next
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The friction value goes to every floor entry sharing the selected item's body, matched the
    ''' same way as the length and restraint edits.
    ''' </summary>
    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        If SuspendEvents Then Exit Sub
        If ToolStripComboBox1.SelectedItem Is Nothing = False Then
            If TypeOf ToolStripComboBox1.SelectedItem Is TDBFloorOutOfPlaneItem Then
                Dim ti1 As TDBFloorOutOfPlaneItem = CType(ToolStripComboBox1.SelectedItem, TDBFloorOutOfPlaneItem)
                For Each tie As TDBFloorOutOfPlaneItem In FloorAmmors
                    If Not tie.SimpleBody Is Nothing AndAlso Not ti1.SimpleBody Is Nothing Then
                        If tie.SimpleBody Is ti1.SimpleBody Then
                            tie.Friction = UnitsControl4.GetValue(0)
                        End If
                    Else
                        Logger.Log("Soliao non definito!", DebugLevel.Errors)
                    End If
                Next
                PlanPictureBox.Refresh()
                SectionPictureBox.Refresh()
            End If
        End If
    End Sub

#End Region 'Floor Restraints

End Class
