' Paints the vertical section of the wall picked by SectionLine into SectionPictureBox, in world
' units with Z pointing up. It first builds a transform that fits the wall thickness and the
' section height into the box, then draws one of two scenes chosen by ShowKin. With a kinematics
' side chosen, it draws the ground band, the restraint bands, the neighbouring walls and one
' mechanism taken from AllKinsLeft or AllKinsRight at CurrentKin. Otherwise it draws the full
' out-of-plane setup: kinematics-group legend, neighbouring walls, frames, floors, ties and
' friction restraints, then the working wall and its own items on top. Any exception is logged and
' shown to the user as a localized message.
Imports ThemeManagementUI.ShowMessage
Imports BaseLyr
Imports slvr
Imports lang3dm
Imports System.Drawing.Drawing2D
Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Runs on every repaint of the section box. It reads only form state, apart from writing
    ''' TransformPBSection and, when kinematics are missing, the three toolbar buttons.
    ''' </summary>
    Private Sub SectionPictureBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SectionPictureBox.Paint
        ' With no plan lines there is nothing to scale against, so the box is cleared to gray and
        ' nothing else is drawn.
        If PlanLines Is Nothing OrElse PlanLines.Count = 0 Then
            e.Graphics.Clear(System.Drawing.Color.Gray)
            Exit Sub
        End If
        ' FindAbscissa maps the current section line to the wall it cuts. Nothing means no wall
        ' lies under it, which gets the same gray fallback.
        Dim WorkingPlanLine As TDBPlanLine = FindAbscissa(SectionLine)
        If WorkingPlanLine Is Nothing Then
            e.Graphics.Clear(System.Drawing.Color.Gray)
            Exit Sub
        End If
        Dim WorkingKinematics As Kinematics
        Dim WorkingRPointX As Single = 0
        ' The wall thickness is the horizontal extent that the transform below must fit into the
        ' box.
        Dim WorkingThickness As Single = WorkingPlanLine.GetThickness()
        Dim DWGH As Single = SectionViewH
        Dim DWGBaseLevel As Single = SectionViewMaxZ
        Const GlyphTotSizePercent As Single = 0.75
        e.Graphics.ResetTransform()
        ' Pixels per world unit: take the smaller of the width ratio and the height ratio so both
        ' fit, keep 75% of it as margin, then apply the user zoom. Example: client 400x300,
        ' thickness 40, SectionViewH 600 gives 10 and 0.5, min 0.5, Factor 0.375 at zoom 1. A zero
        ' thickness makes the width ratio infinite, so the height ratio decides.
        Dim Factor As Single = GlyphTotSizePercent * Min(SectionPictureBox.ClientSize.Width() / WorkingThickness, SectionPictureBox.ClientSize.Height / DWGH) * SectionViewZoomFactor
        ' The negative Y scale flips the axis so larger Z is drawn higher. Because
        ' TranslateTransform prepends by default, the translation on the next line is applied in
        ' world units before this scale.
        e.Graphics.ScaleTransform(Factor, -Factor)
        ' X shifts by half the spare world width, which centres the wall. Y puts SectionViewMaxZ
        ' one vertical margin m = (ClientHeight/Factor - DWGH)/2 below the top edge. Example with
        ' translation 0: pixel y = Factor*(MaxZ + m - z), so z = MaxZ maps to Factor*m and z =
        ' MaxZ - DWGH maps to Factor*(m + DWGH).
        e.Graphics.TranslateTransform((SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2, -SectionViewTranslation - DWGBaseLevel - (SectionPictureBox.ClientSize.Height / Factor - DWGH) / 2)
        ' Keeps the world-to-pixel matrix in the form field so the mapping is available outside
        ' this handler.
        TransformPBSection = e.Graphics.Transform
        Try
            ' Kinematics view: the mechanism for one side, drawn over a simplified section.
            If Not ShowKin = KinematicsEnum.NONE Then
                Dim AllKins As KinCollection
                If ShowKin = KinematicsEnum.SINISTRO Then
                    AllKins = AllKinsLeft
                Else
                    AllKins = AllKinsRight
                End If
                ' If the chosen side has no computed kinematics, the toolbar buttons are re-synced
                ' to ShowKin and painting stops without clearing the background.
                If AllKins Is Nothing Then
                    ToolStripButton23.Checked = ShowKin = KinematicsEnum.SINISTRO
                    ToolStripButton27.Checked = ShowKin = KinematicsEnum.NONE
                    ToolStripButton8.Checked = ShowKin = KinematicsEnum.DESTRO
                    Exit Sub
                End If
                ' CurrentKin selects the mechanism shown. Any exception from here on is handled by
                ' the Catch at the end.
                WorkingKinematics = AllKins.KinCollection(CurrentKin).Kinematics
                e.Graphics.Clear(System.Drawing.Color.LightGray)
                ' These sizes are in world units, because the transform is already in place.
                Dim LegendarySize As Single = 25
                Dim LegendaryBorder As Single = 5
                ' The ground band runs from the model base level to the level of the last entry in
                ' Levels, so Levels needs at least one entry.
                Dim GroundLevelMin As Single = model.BaseLevel
                Dim GroundLevelMax As Single = model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level
                ' A dark gray rectangle offset by LegendaryBorder to the right and downward, then
                ' the white panel drawn over it, gives a drop shadow. The left edge
                ' -(ClientWidth/Factor - T)/2 is the visible left border in world X, inset here by
                ' LegendarySize.
                e.Graphics.FillRectangle(Brushes.DarkGray, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + LegendaryBorder, GroundLevelMin - LegendarySize - LegendaryBorder, SectionPictureBox.Width() / Factor - 2 * LegendarySize, GroundLevelMax - GroundLevelMin + 2 * LegendarySize)
                e.Graphics.FillRectangle(Brushes.White, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize, GroundLevelMin - LegendarySize, SectionPictureBox.Width() / Factor - 2 * LegendarySize, GroundLevelMax - GroundLevelMin + 2 * LegendarySize)
                e.Graphics.DrawRectangle(Pens.Gray, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize, GroundLevelMin - LegendarySize, SectionPictureBox.Width() / Factor - 2 * LegendarySize, GroundLevelMax - GroundLevelMin + 2 * LegendarySize)
                ' The horizontal world space beside the wall inside the panel. It is passed to
                ' Kinematics.Draw as the width it may use.
                Dim AvailableWidth As Single = SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness - 2 * LegendarySize
                DrawRuler(e.Graphics, Factor, WorkingThickness, LegendarySize)
                ' For each restrained plan line, fills chocolate from the bottom of the panel up
                ' to just below that plan's lower level, then draws a black line LegendaryOffset
                ' under it. This shows the part of the section below the restraint.
                For Each aRestraint As TDBPlanLine In RestrainedPlanLines
                    If Not aRestraint Is Nothing Then
                        Dim LegendaryOffset As Single = 5
                        e.Graphics.FillRectangle(Brushes.Chocolate, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + LegendaryOffset, GroundLevelMin - LegendarySize + LegendaryOffset, SectionPictureBox.Width() / Factor - 2 * LegendarySize - 2 * LegendaryOffset, aRestraint.ParentPlan.LowerLevel - (GroundLevelMin - LegendarySize) - 2 * LegendaryOffset)
                        e.Graphics.DrawLine(Drawing.Pens.Black, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + LegendaryOffset, aRestraint.ParentPlan.LowerLevel - LegendaryOffset, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + SectionPictureBox.Width() / Factor - 2 * LegendarySize - LegendaryOffset, aRestraint.ParentPlan.LowerLevel - LegendaryOffset)
                    End If
                Next
                ' The index of the section line picks the neighbouring plan lines from
                ' PlanLinesAbove and PlanLinesBelow.
                Dim planLineIndex As Integer = FindAbscissaIndex(SectionLine)
                For Each APlanLine As TDBPlanLine In PlanLinesAbove(planLineIndex)
                    ' Only walls whose base is at or above xRestraintLevel are drawn, so walls
                    ' inside the restrained zone stay hidden under the band.
                    If APlanLine.ParentPlan.LowerLevel >= xRestraintLevel Then
                        e.Graphics.FillRectangle(Brushes.LightGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                        e.Graphics.DrawRectangle(Pens.DarkGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                    End If
                Next
                For Each APlanLine As TDBPlanLine In PlanLinesBelow(planLineIndex)
                    If APlanLine.ParentPlan.LowerLevel >= xRestraintLevel Then
                        e.Graphics.FillRectangle(Brushes.LightGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                        e.Graphics.DrawRectangle(Pens.DarkGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                    End If
                Next
                ' The working wall is drawn after its neighbours so it overlaps them.
                e.Graphics.FillRectangle(Brushes.LightGray, WorkingPlanLine.OffsetA, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.GetThickness(), WorkingPlanLine.GetHeight())
                e.Graphics.DrawRectangle(Pens.DarkGray, WorkingPlanLine.OffsetA, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.GetThickness(), WorkingPlanLine.GetHeight())
                If Not WorkingKinematics Is Nothing Then
                    ' Verse only flips the sign of the first horizontal argument (-35 or 35). The
                    ' wall's lower level, level and AvailableWidth are passed unchanged.
                    If WorkingKinematics.Verse Then
                        WorkingKinematics.Draw(e.Graphics, -35, 25, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.ParentPlan.Level, AvailableWidth, False, ShowForcePosition, Not HideKins)
                    Else
                        WorkingKinematics.Draw(e.Graphics, 35, 25, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.ParentPlan.Level, AvailableWidth, False, ShowForcePosition, Not HideKins)
                    End If
                End If
            Else
                ' Setup view: no mechanism, just all out-of-plane items on a beige background.
                e.Graphics.Clear(System.Drawing.Color.Beige)
                Dim LegendarySize As Single = 25
                Dim LegendaryBorder As Single = 5
                Dim GroundLevelMin As Single = model.BaseLevel
                Dim GroundLevelMax As Single = model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level
                e.Graphics.FillRectangle(Brushes.DarkGray, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + LegendaryBorder, GroundLevelMin - LegendarySize - LegendaryBorder, SectionPictureBox.Width() / Factor - 2 * LegendarySize, GroundLevelMax - GroundLevelMin + 2 * LegendarySize)
                e.Graphics.FillRectangle(Brushes.White, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize, GroundLevelMin - LegendarySize, SectionPictureBox.Width() / Factor - 2 * LegendarySize, GroundLevelMax - GroundLevelMin + 2 * LegendarySize)
                DrawRuler(e.Graphics, Factor, WorkingThickness, LegendarySize)
                ' The legend strip is 1.2 x 25 = 30 units wide, with a 15-unit border used to
                ' inset its inner fill.
                Dim PanelLegendarySize As Single = 1.2 * LegendarySize
                Dim PanelLegendaryBorder As Single = 0.5 * PanelLegendarySize
                ' The strip's X puts it against the right edge of the white panel: panel left +
                ' panel width - 30.
                e.Graphics.FillRectangle(Brushes.Snow, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + SectionPictureBox.Width() / Factor - 2 * LegendarySize - PanelLegendarySize, GroundLevelMin - LegendarySize, PanelLegendarySize, GroundLevelMax - GroundLevelMin + 2 * LegendarySize)
                If Not KinematicsGroups Is Nothing Then
                    ' Each group draws an orange bar from Level1+2.5 to Level2-2.5, then a snow
                    ' fill 15 units narrower from Level1+10 to Level2-10. Example: levels 0 and
                    ' 300 leave a 15-wide orange stripe on the right and 7.5-unit orange caps at
                    ' 2.5..10 and 290..297.5.
                    For Each aKinematicsGroup As KinematicsGroup In KinematicsGroups
                        e.Graphics.FillRectangle(Brushes.Orange, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + SectionPictureBox.Width() / Factor - 2 * LegendarySize - PanelLegendarySize, aKinematicsGroup.Level1 + 0.1F * LegendarySize, PanelLegendarySize, aKinematicsGroup.Level2 - aKinematicsGroup.Level1 - 0.2F * LegendarySize)
                        e.Graphics.FillRectangle(Brushes.Snow, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + SectionPictureBox.Width() / Factor - 2 * LegendarySize - PanelLegendarySize, aKinematicsGroup.Level1 + 0.4F * LegendarySize, PanelLegendarySize - PanelLegendaryBorder, aKinematicsGroup.Level2 - aKinematicsGroup.Level1 - 0.8F * LegendarySize)
                    Next
                End If
                ' The outline is drawn after the legend fills so they do not cover it.
                e.Graphics.DrawRectangle(Pens.Gray, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize, GroundLevelMin - LegendarySize, SectionPictureBox.Width() / Factor - 2 * LegendarySize, GroundLevelMax - GroundLevelMin + 2 * LegendarySize)
                ' Glyph sizes for columns, ties and tie ticks, in world units. ColumnSizeBorder is
                ' reused further down as the bar thickness of unselected ties.
                Dim ColumnSizeWidth As Single = 20
                Dim ColumnSizeBorder As Single = 4
                Dim TieSizeWidth As Single = 6
                Dim GhostHeight As Single = 10
                Dim GhostDepth As Single = 10
                ' Same restraint bands as in the kinematics view.
                For Each aRestraint As TDBPlanLine In RestrainedPlanLines
                    Dim LegendaryOffset As Single = 5
                    e.Graphics.FillRectangle(Brushes.Chocolate, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + LegendaryOffset, GroundLevelMin - LegendarySize + LegendaryOffset, SectionPictureBox.Width() / Factor - 2 * LegendarySize - 2 * LegendaryOffset, aRestraint.ParentPlan.LowerLevel - (GroundLevelMin - LegendarySize) - 2 * LegendaryOffset)
                    e.Graphics.DrawLine(Drawing.Pens.Black, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + LegendaryOffset, aRestraint.ParentPlan.LowerLevel - LegendaryOffset, -(SectionPictureBox.ClientSize.Width() / Factor - WorkingThickness) / 2 + LegendarySize + SectionPictureBox.Width() / Factor - 2 * LegendarySize - LegendaryOffset, aRestraint.ParentPlan.LowerLevel - LegendaryOffset)
                Next
                Dim planLineIndex As Integer = FindAbscissaIndex(SectionLine)
                For Each APlanLine As TDBPlanLine In PlanLinesAbove(planLineIndex)
                    If APlanLine.ParentPlan.LowerLevel >= xRestraintLevel Then
                        ' A wall with columns gets a white rectangle 5 units wider on each side,
                        ' drawn first. The wall fill then covers its middle and leaves two 5-unit
                        ' column strips.
                        If APlanLine.WithColums Then
                            e.Graphics.FillRectangle(Brushes.White, APlanLine.OffsetA - 5, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness() + 10, APlanLine.GetHeight())
                            e.Graphics.DrawRectangle(Pens.Gray, APlanLine.OffsetA - 5, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness() + 10, APlanLine.GetHeight())
                        End If
                        e.Graphics.FillRectangle(Brushes.LightGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                        e.Graphics.DrawRectangle(Pens.DarkGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                    End If
                Next
                For Each APlanLine As TDBPlanLine In PlanLinesBelow(planLineIndex)
                    If APlanLine.ParentPlan.LowerLevel >= xRestraintLevel Then
                        If APlanLine.WithColums Then
                            e.Graphics.FillRectangle(Brushes.White, APlanLine.OffsetA - 5, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness() + 10, APlanLine.GetHeight())
                            e.Graphics.DrawRectangle(Pens.Gray, APlanLine.OffsetA - 5, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness() + 10, APlanLine.GetHeight())
                        End If
                        e.Graphics.FillRectangle(Brushes.LightGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                        e.Graphics.DrawRectangle(Pens.DarkGray, APlanLine.OffsetA, APlanLine.ParentPlan.LowerLevel, APlanLine.GetThickness(), APlanLine.GetHeight())
                    End If
                Next
                ' Frames of the neighbouring levels. DrawSection is called with True here and with
                ' False for the working wall's own frames further down.
                For i As Integer = 0 To nAboveLevels - 1
                    For Each item As TDBOutOfPlaneFrame In OutOfPlaneFramesAbove(i)
                        item.DrawSection(e.Graphics, 0, True)
                    Next
                Next
                For i As Integer = 0 To nAboveLevels - 1
                    For Each item As TDBOutOfPlaneFrame In InPlaneFramesAbove(i)
                        item.DrawSection(e.Graphics, 0, True)
                    Next
                Next
                For i As Integer = 0 To nBelowLevels - 1
                    For Each item As TDBOutOfPlaneFrame In OutOfPlaneFramesBelow(i)
                        item.DrawSection(e.Graphics, 0, True)
                    Next
                Next
                For i As Integer = 0 To nBelowLevels - 1
                    For Each item As TDBOutOfPlaneFrame In InPlaneFramesBelow(i)
                        item.DrawSection(e.Graphics, 0, True)
                    Next
                Next
                ' Floor glyphs use the column width as their size.
                Dim GlyphSize As Single = ColumnSizeWidth
                For Each APlanLine As TDBPlanLine In PlanLinesAbove(planLineIndex)
                    If APlanLine.ParentPlan.LowerLevel >= xRestraintLevel Then
                        ' Neighbours' floors, in the same light gray as the neighbouring walls and
                        ' filtered by the same restraint level.
                        For Each item As TDBFloorOutOfPlaneItem In APlanLine.FloorAmmors
                            SectionPictureBox_DrawFloor(item, APlanLine, GlyphSize, Brushes.LightGray, Pens.DarkGray, e)
                        Next
                    End If
                Next
                For Each APlanLine As TDBPlanLine In PlanLinesBelow(planLineIndex)
                    If APlanLine.ParentPlan.LowerLevel >= xRestraintLevel Then
                        For Each item As TDBFloorOutOfPlaneItem In APlanLine.FloorAmmors
                            SectionPictureBox_DrawFloor(item, APlanLine, GlyphSize, Brushes.LightGray, Pens.DarkGray, e)
                        Next
                    End If
                Next
                ' Neighbours' ties, drawn without the restraint-level filter. Verse False: a
                ' 150-long bar starting GhostDepth left of OffsetA plus a vertical tick just left
                ' of OffsetA. Verse True: a bar from -150 to OffsetB+GhostDepth and a tick at
                ' OffsetB. Example: OffsetA 0 gives a bar over x -10..140, y Level±3 and a tick
                ' over x -6..0, y Level±10. WorkingRPointX stays 0, so it adds nothing.
                For Each APlanLine As TDBPlanLine In PlanLinesAbove(planLineIndex)
                    For Each item As TDBTieOutOfPlaneItem In APlanLine.Ties
                        If item.Verse = False Then
                            e.Graphics.FillRectangle(Brushes.DarkGray, -GhostDepth + APlanLine.OffsetA, item.Level - TieSizeWidth / 2, 150, TieSizeWidth)
                            e.Graphics.FillRectangle(Brushes.DarkGray, -TieSizeWidth + APlanLine.OffsetA, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                        Else
                            e.Graphics.FillRectangle(Brushes.DarkGray, -150, item.Level - TieSizeWidth / 2, 150 + WorkingRPointX + APlanLine.OffsetB + GhostDepth, TieSizeWidth)
                            e.Graphics.FillRectangle(Brushes.DarkGray, WorkingRPointX + APlanLine.OffsetB, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                        End If
                    Next
                Next
                For Each APlanLine As TDBPlanLine In PlanLinesBelow(planLineIndex)
                    For Each item As TDBTieOutOfPlaneItem In APlanLine.Ties
                        If item.Verse = False Then
                            e.Graphics.FillRectangle(Brushes.DarkGray, -GhostDepth + APlanLine.OffsetA, item.Level - TieSizeWidth / 2, 150, TieSizeWidth)
                            e.Graphics.FillRectangle(Brushes.DarkGray, -TieSizeWidth + APlanLine.OffsetA, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                        Else
                            e.Graphics.FillRectangle(Brushes.DarkGray, -150, item.Level - TieSizeWidth / 2, 150 + WorkingRPointX + APlanLine.OffsetB + GhostDepth, TieSizeWidth)
                            e.Graphics.FillRectangle(Brushes.DarkGray, WorkingRPointX + APlanLine.OffsetB, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                        End If
                    Next
                Next
                ' Friction restraints span x -300..300 at their level. The icon occupies world x
                ' 300..369 and y Level..Level+66, so under the flipped axis it sits above the
                ' line. Each Using disposes the bitmap obtained for that draw.
                For Each APlanLine As TDBPlanLine In PlanLinesBelow(planLineIndex)
                    For Each item As TDBOutOfPlaneFrictionRestraint In APlanLine.FrictionRestraints
                        e.Graphics.DrawLine(Pens.DarkGray, -300, item.Level, 300, item.Level)
                        Using FrictionIcon As System.Drawing.Bitmap = My.Resources.kin_friction1
                            e.Graphics.DrawImage(FrictionIcon, 300, item.Level, 69, 66)
                        End Using
                    Next
                Next
                For Each APlanLine As TDBPlanLine In PlanLinesAbove(planLineIndex)
                    For Each item As TDBOutOfPlaneFrictionRestraint In APlanLine.FrictionRestraints
                        e.Graphics.DrawLine(Pens.DarkGray, -300, item.Level, 300, item.Level)
                        Using FrictionIcon As System.Drawing.Bitmap = My.Resources.kin_friction1
                            e.Graphics.DrawImage(FrictionIcon, 300, item.Level, 69, 66)
                        End Using
                    Next
                Next
                ' The working wall is drawn after all neighbours and in stronger colours (gray
                ' columns, pink body, black outlines) so it reads as the current one.
                If WorkingPlanLine.WithColums Then
                    e.Graphics.FillRectangle(Brushes.Gray, WorkingPlanLine.OffsetA - 5, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.GetThickness() + 10, WorkingPlanLine.GetHeight())
                    e.Graphics.DrawRectangle(Pens.Black, WorkingPlanLine.OffsetA - 5, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.GetThickness() + 10, WorkingPlanLine.GetHeight())
                End If
                e.Graphics.FillRectangle(Brushes.Pink, WorkingPlanLine.OffsetA, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.GetThickness(), WorkingPlanLine.GetHeight())
                e.Graphics.DrawRectangle(Pens.Black, WorkingPlanLine.OffsetA, WorkingPlanLine.ParentPlan.LowerLevel, WorkingPlanLine.GetThickness(), WorkingPlanLine.GetHeight())
                ' The wall's own frames, with the flag set to False.
                For Each item As TDBOutOfPlaneFrame In OutOfPlaneFrames
                    item.DrawSection(e.Graphics, 0, False)
                Next
                For Each item As TDBOutOfPlaneFrame In InPlaneFrames
                    item.DrawSection(e.Graphics, 0, False)
                Next
                ' Same index as planLineIndex. It is used to match items against this exact plan
                ' line.
                Dim ThisPlanLineIndex As Integer = FindAbscissaIndex(SectionLine)
                ' Floors belong to this wall when their PlanLine shares the same Trace object
                ' (reference comparison). Unselected floors go first and the combo-box selection
                ' second, so the selected one overlaps the rest.
                For Each item As TDBFloorOutOfPlaneItem In FloorAmmors
                    If item.PlanLine.Trace Is PlanLines.TDBPlanLineCollection(ThisPlanLineIndex).Trace Then
                        If Not ToolStripComboBox1.SelectedItem Is item Then
                            SectionPictureBox_DrawFloor(item, WorkingPlanLine, GlyphSize, Brushes.DarkGray, Pens.Black, e)
                        End If
                    End If
                Next
                For Each item As TDBFloorOutOfPlaneItem In FloorAmmors
                    If item.PlanLine.Trace Is PlanLines.TDBPlanLineCollection(ThisPlanLineIndex).Trace Then
                        If ToolStripComboBox1.SelectedItem Is item Then
                            SectionPictureBox_DrawFloor(item, WorkingPlanLine, GlyphSize, Brushes.DarkGray, Pens.Black, e)
                        End If
                    End If
                Next
                ' Ties are matched by PlanLine reference rather than Trace. The selected tie is
                ' blue with the 6-unit bar, the others brown with the 4-unit ColumnSizeBorder bar.
                ' Both use the same geometry as the neighbour ties.
                For Each item As TDBTieOutOfPlaneItem In Ties
                    If item.PlanLine Is PlanLines.TDBPlanLineCollection(ThisPlanLineIndex) Then
                        If item Is ToolStripComboBox1.SelectedItem Then
                            If item.Verse = False Then
                                e.Graphics.FillRectangle(Brushes.Blue, -GhostDepth + item.PlanLine.OffsetA, item.Level - TieSizeWidth / 2, 150, TieSizeWidth)
                                e.Graphics.FillRectangle(Brushes.Blue, -TieSizeWidth + item.PlanLine.OffsetA, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                            Else
                                e.Graphics.FillRectangle(Brushes.Blue, -150, item.Level - TieSizeWidth / 2, 150 + WorkingRPointX + item.PlanLine.OffsetB + GhostDepth, TieSizeWidth)
                                e.Graphics.FillRectangle(Brushes.Blue, WorkingRPointX + item.PlanLine.OffsetB, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                            End If
                        Else
                            If item.Verse = False Then
                                e.Graphics.FillRectangle(Brushes.Brown, -GhostDepth + item.PlanLine.OffsetA, item.Level - ColumnSizeBorder / 2, 150, ColumnSizeBorder)
                                e.Graphics.FillRectangle(Brushes.Brown, -TieSizeWidth + item.PlanLine.OffsetA, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                            Else
                                e.Graphics.FillRectangle(Brushes.Brown, -150, item.Level - ColumnSizeBorder / 2, 150 + WorkingRPointX + item.PlanLine.OffsetB + GhostDepth, ColumnSizeBorder)
                                e.Graphics.FillRectangle(Brushes.Brown, WorkingRPointX + item.PlanLine.OffsetB, item.Level - GhostHeight, TieSizeWidth, 2 * GhostHeight)
                            End If
                        End If
                    End If
                Next
                ' The wall's own friction restraints use the same line and icon as the neighbours'
                ' but in dark orange.
                For Each item As TDBOutOfPlaneFrictionRestraint In FrictionRestraints
                    e.Graphics.DrawLine(Pens.DarkOrange, -300, item.Level, 300, item.Level)
                    Using FrictionIcon As System.Drawing.Bitmap = My.Resources.kin_friction1
                        e.Graphics.DrawImage(FrictionIcon, 300, item.Level, 69, 66)
                    End Using
                Next
            End If
        Catch ex As Exception
            ' The exception is logged without a popup flag, and the user sees only a generic
            ' localized message. Whatever was drawn before the failure stays on screen.
            Logger.Log(ex, "", DebugLevel.Error, False)
            ShowMsg(Language.GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg015"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
        End Try
    End Sub

End Class
