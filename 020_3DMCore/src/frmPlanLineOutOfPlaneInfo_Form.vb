Imports BaseLyr.BaseMain
Imports BaseLyr
Imports BaseLyr.Selector
Imports BaseLyr.IO
Imports BaseLyr.Language
Imports ReportBase
Imports Belvolia
Imports Belvolia.UtilMat
Imports Microsoft.DirectX
Imports System.Drawing.Drawing2D
Imports ThemeManagementUI


Partial Public Class frmPlanLineOutOfPlaneInfo
   Inherits ThemeManagementUI.FormBase

#Region "Attributi controls"

#End Region

   ''' <summary>
   ''' Needs exactly one selected row; none or several give a warning. The row's index is used
   ''' directly as the index into FrictionRestraints, so the rows must keep that list's order.
   ''' </summary>
   Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
       If ListView1.SelectedItems.Count = 0 Then
           ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg037"), MsgBoxStyle.Exclamation, "3DMacro", False)
           Exit Sub
       ElseIf ListView1.SelectedItems.Count > 1 Then
           ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg038"), MsgBoxStyle.Exclamation, "3DMacro", False)
           Exit Sub
       End If
       FrictionRestraints.RemoveAt(ListView1.SelectedIndices(0))
       UpdateFrictionRestraintsList()
   End Sub

   ''' <summary>
   ''' Opens the restraint dialog modally for the selected row's Tag. It passes the level below and
   ''' the level of the first line's plan, so PlanLines must not be empty.
   ''' </summary>
   Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
       If ListView1.SelectedItems.Count = 0 Then
           ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg039"), MsgBoxStyle.Exclamation, "3DMacro", False)
           Exit Sub
       ElseIf ListView1.SelectedItems.Count > 1 Then
           ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg040"), MsgBoxStyle.Exclamation, "3DMacro", False)
           Exit Sub
       End If
       Dim frm As New frmAddOutOfPlaneFrictionRestraint
       frm.Prepare(model, Nothing, FrictionRestraints, Me, PlanLines(0).ParentPlan.GetLevelDown(), PlanLines(0).ParentPlan.Level, ListView1.SelectedItems(0).Tag)
       frm.ShowDialog(Me)
   End Sub

   ''' <summary>
   ''' Applies the checkbox to every line, then rebuilds the current storey's restraints and
   ''' repaints.
   ''' </summary>
   Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
       If SuspendAutoFrictionRestraintsEvents Then Exit Sub
       Dim l As TDBPlanLine
       For Each l In PlanLines
           l.AutoFrictionRestraints = CheckBox4.Checked
       Next
       AutoSetFrictionRestraints()
       Refresh()
   End Sub

   Private Sub ToolStripButton17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton17.Click
       Kinematics.GetInfo()
   End Sub

   ''' <summary>
   ''' Writes the form's edits back to the lines when the form closes.
   ''' </summary>
   Private Sub frmPlanLineOutOfPlaneInfo_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
       UpdatePlanLines()
   End Sub

   ''' <summary>
   ''' Picks the lines and frames to work on. CurrentLevel uses PlanLines and InPlaneFrames. Above
   ''' or Below take, for each index of PlanLines, the IndexLevel-th line of PlanLinesAbove(i) or
   ''' PlanLinesBelow(i), plus that level's frames. Only lines with AutoFrictionRestraints set are
   ''' rebuilt.
   ''' </summary>
   Private Sub AutoSetFrictionRestraints(Optional ByVal What As PlanLinesLocationEnum = PlanLinesLocationEnum.CurrentLevel, Optional ByVal IndexLevel As Integer = 0)
       Dim Pl As New TDBPlanLineCollection
       Dim Frames As New TDBOutOfPlaneFrameCollection
       Dim ThisLevel As Boolean
       Select Case What
           Case PlanLinesLocationEnum.CurrentLevel
               ThisLevel = True
               Pl = PlanLines
               Frames = InPlaneFrames
           Case PlanLinesLocationEnum.Above
               ThisLevel = False
               ' Lines whose list is shorter than IndexLevel + 1 are skipped, so Pl can hold fewer
               ' lines than PlanLines.
               For i As Integer = 0 To PlanLines.Count - 1
                   If PlanLinesAbove(i).Count > IndexLevel Then Pl.Add(PlanLinesAbove(i)(IndexLevel))
               Next
               Frames = InPlaneFramesAbove(IndexLevel)
           Case PlanLinesLocationEnum.Below
               ThisLevel = False
               For i As Integer = 0 To PlanLines.Count - 1
                   If PlanLinesBelow(i).Count > IndexLevel Then Pl.Add(PlanLinesBelow(i)(IndexLevel))
               Next
               Frames = InPlaneFramesBelow(IndexLevel)
       End Select
       Dim l As TDBPlanLine
       Dim FF As TDBOutOfPlaneFrame
       Dim FormListCleared As Boolean = False
       For Each l In Pl
           If l.AutoFrictionRestraints Then
               Dim x As Single
               Dim Fu As Single = model.DefaultFrameFrictionCoefficient
               ' Frames whose two ends differ in y by 50 or more get no restraint.
               Dim MaxSlopeAutoRestraint As Single = 50
               ' A line's previous restraints are always discarded, even if no frame qualifies
               ' afterwards.
               l.FrictionRestraints.Clear()
               ' The form's own list is cleared once, and only when working on the current storey.
               If ThisLevel AndAlso Not FormListCleared Then FrictionRestraints.Clear() : FormListCleared = True
               ' Only these three frame configurations generate restraints. Any other leaves the
               ' line with an empty list.
               Select Case FrameConfiguration
                   Case BaseLyr.FrameConfigurationEnum.Parallel, BaseLyr.FrameConfigurationEnum.ParallelAboveConstraints, BaseLyr.FrameConfigurationEnum.Perpendicular
                       For Each FF In Frames
                           If Math.Abs(FF.GeometryFrame.p0.y - FF.GeometryFrame.p1.y) < MaxSlopeAutoRestraint Then
                               ' Height is the mean y of the frame ends minus the section depth.
                               ' For example, ends at 300 and 320 with a section from -10 to 30
                               ' give 0.5 × 620 − 40 = 270. The slope there is 20, under 50, so
                               ' the restraint is added.
                               x = 0.5 * (FF.GeometryFrame.p0.y + FF.GeometryFrame.p1.y) - (FF.GeometryFrame.GetSection.GetMaxY - FF.GeometryFrame.GetSection.GetMinY)
                               l.FrictionRestraints.Add(New TDBOutOfPlaneFrictionRestraint(l, x, Fu))
                               ' A second, distinct object with the same values goes into the
                               ' form's list, so the line and the list never share an instance.
                               FrictionRestraints.Add(New TDBOutOfPlaneFrictionRestraint(l, x, Fu))
                           End If
                       Next
               End Select
           End If
       Next
       ' The list view is rebuilt only for the current storey.
       If ThisLevel Then UpdateFrictionRestraintsList()
   End Sub

   ''' <summary>
   ''' Builds one IsBuilt flag per plan and finds the index of the first line's plan in
   ''' PlanControl.Plans. It then opens a 300×300 level panel under the toolbar. The button stays
   ''' disabled until a close handler re-enables it.
   ''' </summary>
   Private Sub ToolStripButton25_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton25.Click
       Dim p As TDBPlan = PlanLines(0).ParentPlan
       Dim nlevels As TDBPlanCollection = PlanControl.Plans
       Dim BuiltLevels(nlevels.Count - 1) As Boolean
       For i As Integer = 0 To nlevels.Count - 1
           BuiltLevels(i) = nlevels(i).IsBuilt
       Next
       For i = 0 To nlevels.Count - 1
           If p Is nlevels(i) Then
               SelectLevelPanel = New SelectLevelPanel(model, i, BuiltLevels)
               Exit For
           End If
       Next
       If Not SelectLevelPanel Is Nothing Then
           ToolStripButton25.Enabled = False
           Controls.Add(SelectLevelPanel)
           SelectLevelPanel.Location = New Point(ToolStripButton25.Bounds.Left + 25, ToolStripButton25.Owner.Bottom)
           SelectLevelPanel.Size = New Size(300, 300)
           SelectLevelPanel.BringToFront()
           PBLevelsMenu = SelectLevelPanel
       End If
   End Sub

   ''' <summary>
   ''' Closing clears PBLevelsMenu, disposes the panel and re-enables the opening button.
   ''' </summary>
   Private Sub SelectLevelPanelClose() Handles SelectLevelPanel.ClickOnClose
       PBLevelsMenu = Nothing
       SelectLevelPanel.Dispose()
       ToolStripButton25.Enabled = True
   End Sub

   ''' <summary>
   ''' Converts the chosen level index to an elevation. Anything within 1 of the current plan's
   ''' level is ignored. Otherwise it searches the lists above when the elevation is higher and
   ''' below when lower, matching the first line's plan level within 1. For example, from 300 to 600
   ''' it scans only PlanLinesAbove.
   ''' </summary>
   Private Sub SelectLevelPanelClick(ByVal level As Integer) Handles SelectLevelPanel.LevelSelected
       Dim Lev As Single = model.Levels(level).Level
       Dim Eps As Single = 1
       If Math.Abs(Lev - PlanLines(0).ParentPlan.Level) <= Eps Then Exit Sub
       Dim pl As TDBPlanLine
       ' With an empty PlanLines both the above and below searches run.
       If PlanLines.Count = 0 OrElse Lev > PlanLines(0).ParentPlan.Level Then
           For i As Integer = 0 To nAboveLevels - 1
               If PlanLinesAbove(i).Count > 0 AndAlso Math.Abs(PlanLinesAbove(i)(0).ParentPlan.Level - Lev) <= Eps Then
                   pl = PlanLinesAbove(i)(0)
                   GoTo Found
               End If
           Next
       End If
       If PlanLines.Count = 0 OrElse Lev < PlanLines(0).ParentPlan.Level Then
           ' The count of levels below is clamped to the list length so the loop cannot index past
           ' PlanLinesBelow.
           If nBelowLevels > PlanLinesBelow.Count Then nBelowLevels = PlanLinesBelow.Count
           For i As Integer = 0 To nBelowLevels - 1
               If PlanLinesBelow(i).Count > 0 AndAlso Math.Abs(PlanLinesBelow(i)(0).ParentPlan.Level - Lev) <= Eps Then
                   pl = PlanLinesBelow(i)(0)
                   GoTo Found
               End If
           Next
       End If
       ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg041"), MsgBoxStyle.Exclamation, "3DMacro", False)
       Exit Sub
' Edits are saved before Prepare reloads the form with a line from the chosen storey; both views
' are then repainted.
Found:
       UpdatePlanLines()
       Prepare(pl)
       PlanPictureBox.Refresh()
       SectionPictureBox.Refresh()
   End Sub

   ''' <summary>
   ''' Closes the panel as ClickOnClose does; the level passed in is not used.
   ''' </summary>
   Private Sub SelectLevelPanelClickAndClose(ByVal level As Integer) Handles SelectLevelPanel.LevelSelectedAndClose
       PBLevelsMenu = Nothing
       SelectLevelPanel.Dispose()
       ToolStripButton25.Enabled = True
   End Sub

   ''' <summary>
   ''' Only restraints generated later pick up the new coefficient, because
   ''' AutoSetFrictionRestraints reads it at creation.
   ''' </summary>
   Private Sub UnitsControl8_ValueChanged() Handles UnitsControl8.ValueChanged
       model.DefaultFrameFrictionCoefficient = UnitsControl8.GetValue(0)
   End Sub

   Private Sub ToolStripButton29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton29.Click
       ShowForcePosition = Not ShowForcePosition
       ToolStripButton29.Checked = ShowForcePosition
       Refresh()
   End Sub

   ''' <summary>
   ''' Always hides, unlike ToolStripButton30, which toggles HideKins.
   ''' </summary>
   Private Sub ToolStripButton31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton31.Click
       HideKins = True
       UpdateControlsForHideKins()
       Refresh()
   End Sub

   Private Sub UpdateControlsForHideKins()
       UpdateKinControls()
   End Sub

   Private Sub ToolStripButton30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton30.Click
       HideKins = Not HideKins
       UpdateKinControls()
       Refresh()
   End Sub

   Private Sub UnitsControl9_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles UnitsControl9.Load
   End Sub

   ''' <summary>
   ''' Checking resets every line's TopLoad to 0 and disables manual entry. Unchecking leaves the
   ''' stored TopLoad values unchanged.
   ''' </summary>
   Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
       Dim l As TDBPlanLine
       For Each l In PlanLines
           l.AutoTopLoad = CheckBox6.Checked
           If CheckBox6.Checked Then l.TopLoad = 0
       Next
       UnitsControl9.Enabled = Not CheckBox6.Checked
       Refresh()
   End Sub

   ''' <summary>
   ''' Copies the entered top load to every line.
   ''' </summary>
   Private Sub UnitsControl9_ValueChanged() Handles UnitsControl9.ValueChanged
       If SuspendAutoFrictionRestraintsEvents Then Exit Sub
       Dim l As TDBPlanLine
       For Each l In PlanLines
           l.TopLoad = UnitsControl9.GetValue(0)
       Next
   End Sub

   ''' <summary>
   ''' Draws a floor as a four-point polygon beside the wall section. It fills with b, or yellow if
   ''' the floor is the one selected in the combo, and outlines with p. The vertices are stored into
   ''' fli.point, so they persist on the item.
   ''' </summary>
   Private Sub SectionPictureBox_DrawFloor(ByVal fli As TDBFloorOutOfPlaneItem, ByVal SectionPlanLine As _3DMCore.TDBPlanLine, ByVal s As Single, ByVal b As System.Drawing.Brush, ByVal p As System.Drawing.Pen, ByVal e As System.Windows.Forms.PaintEventArgs)
       Dim Height As Single = 0
       ' SlopeBody is the z difference between nodes 0 and 2. Height comes from the first two
       ' tympanum points, and stays 0 when fewer than two exist.
       Dim SlopeBody As Single = Math.Abs(fli.SimpleBody.Node(0).z - fli.SimpleBody.Node(2).z)
       If Not fli.PlanLine.Trace.TympanumPoints Is Nothing AndAlso fli.PlanLine.Trace.TympanumPoints.Count > 1 Then
           Height = Math.Abs(fli.PlanLine.Trace.TympanumPoints(0).y - fli.PlanLine.Trace.TympanumPoints(1).y)
       End If
       If fli Is ToolStripComboBox1.SelectedItem Then
           b = System.Drawing.Brushes.Yellow
       End If
       Dim Plan As _3DMCore.TDBPlan = SectionPlanLine.Parent
       Dim LinePlanel As Single = SectionPlanLine.GetHeight
       Dim lev As Single
       Dim thickness As Single = SectionPlanLine.GetThickness

       ' Equal values give a flat band. Otherwise each node lower than the base level sets lev to
       ' −50 and each higher node sets +50; nodes at the base level leave it unchanged. For
       ' example, nodes at z 290 then 310 with base 300 end at +50, since the last differing node
       ' decides.
       If Height = SlopeBody Then
           lev = 0
       Else
           For Each n As _3DMCore.Node In fli.SimpleBody.Node
               If n.z < Plan.LowerLevel + LinePlanel Then
                   lev = -50
               ElseIf n.z > Plan.LowerLevel + LinePlanel Then
                   lev = 50
               End If
           Next
       End If

       ' Without Verse the band runs 150 to the right of thickness − AmmorsLen + OffsetA. For
       ' example, thickness 300, AmmorsLen 100, OffsetA 0, base 300 and s 20 give X 200–350 and Y
       ' 280–300.
       If Not fli.Verse Then
           If fli.SimpleBody.IsRoof Then
               fli.point(0).X = thickness - fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(0).Y = Plan.LowerLevel + LinePlanel - s
               ' For roofs only the far vertices 1 and 2 are shifted by lev, which tilts the band.
               fli.point(1).X = thickness - fli.AmmorsLen + 150 + fli.PlanLine.OffsetA
               fli.point(1).Y = Plan.LowerLevel + LinePlanel - s + lev
               fli.point(2).X = thickness - fli.AmmorsLen + 150 + fli.PlanLine.OffsetA
               fli.point(2).Y = Plan.LowerLevel + LinePlanel + lev
               fli.point(3).X = thickness - fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(3).Y = Plan.LowerLevel + LinePlanel

               e.Graphics.FillPolygon(b, fli.point)
               e.Graphics.DrawPolygon(p, fli.point)
           Else
               fli.point(0).X = thickness - fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(0).Y = Plan.LowerLevel + LinePlanel - s
               fli.point(1).X = 150 + thickness - fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(1).Y = Plan.LowerLevel + LinePlanel - s
               fli.point(2).X = 150 + thickness - fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(2).Y = Plan.LowerLevel + LinePlanel
               fli.point(3).X = thickness - fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(3).Y = Plan.LowerLevel + LinePlanel

               e.Graphics.FillPolygon(b, fli.point)
               e.Graphics.DrawPolygon(p, fli.point)
           End If
       Else
           ' With Verse the band spans from −150 to AmmorsLen + OffsetA. For roofs, the outer
           ' vertices 0 and 3 at −150 carry the lev shift.
           If fli.SimpleBody.IsRoof Then
               fli.point(0).X = -150
               fli.point(0).Y = Plan.LowerLevel + LinePlanel - s + lev
               fli.point(1).X = fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(1).Y = Plan.LowerLevel + LinePlanel - s
               fli.point(2).X = fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(2).Y = Plan.LowerLevel + LinePlanel
               fli.point(3).X = -150
               fli.point(3).Y = Plan.LowerLevel + LinePlanel + lev

               e.Graphics.FillPolygon(b, fli.point)
               e.Graphics.DrawPolygon(p, fli.point)
           Else
               fli.point(0).X = -150
               fli.point(0).Y = Plan.LowerLevel + LinePlanel - s
               fli.point(1).X = fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(1).Y = Plan.LowerLevel + LinePlanel - s
               fli.point(2).X = fli.AmmorsLen + fli.PlanLine.OffsetA
               fli.point(2).Y = Plan.LowerLevel + LinePlanel
               fli.point(3).X = -150
               fli.point(3).Y = Plan.LowerLevel + LinePlanel

               e.Graphics.FillPolygon(b, fli.point)
               e.Graphics.DrawPolygon(p, fli.point)
           End If
       End If
   End Sub
End Class
