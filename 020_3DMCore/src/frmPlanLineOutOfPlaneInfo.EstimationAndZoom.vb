' Hosts the out-of-plane kinematics form's estimation runs, settings and friction-restraint
' handlers, and the zoom, hit-test and ruler code for its plan and section views. Estimation runs
' over the left or right kinematics collection, warns on negative Alpha values and re-sorts the
' collection. Settings changes discard both collections so they must be generated again. Plan-line
' lookups project endpoints onto an axis taken from the first plan line, and that axis is shared
' with callers through the origin and dir fields. Plan zoom changes a zoom factor and translation
' pair, while section zoom changes the visible height and top level.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.BaseMain
Imports BaseLyr.Constants
Imports BaseLyr.Res
Imports lang3dm.Language
Imports ThemeManagementUI.ShowMessage
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX
Imports _3DMCore.My.Resources
Imports value = System.Double

#End Region

Partial Public Class frmPlanLineOutOfPlaneInfo
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Runs DoKinEstimation on every kinematism of one side, where Left selects AllKinsLeft and
    ''' otherwise AllKinsRight. It returns early, without touching the toolbar, when that collection
    ''' is missing or empty. After estimating, it re-sorts the same collection by the RSLV
    ''' criterion, because the sort is called on the field that KC refers to.
    ''' </summary>
    Public Sub RunEstimationSingleVerse(Left As Boolean, Optional silent As Boolean = False)

        Dim KC As KinCollection
        If Left Then
            KC = AllKinsLeft
        Else
            KC = AllKinsRight
        End If

        If KC Is Nothing OrElse KC.Count = 0 Then Return

        For i As Integer = 0 To KC.Count - 1

            DoKinEstimation(KC.KinCollection(i), silent)

            ' Progress is shown only when the form was opened from the checks form, which stores
            ' itself in Tag. The text is the wall, then ofText and the wall count, then the
            ' message, then the 1-based index, then ofText and the total, so the first of 5
            ' kinematisms shows 1 and 5.
            If TypeOf (Me.Tag) Is frmOutOfPlaneChecks Then
                Dim ofText As String = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg044")
                CType(Me.Tag, frmOutOfPlaneChecks).Label1.Text = (CType(Kinematics.Wall, Element).ToString + ofText + model.Elements.Walls.Count.ToString + GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg045") + (i + 1).ToString + ofText + KC.Count.ToString)
            End If
        Next

        ' When not silent, one critical message is shown if any estimated kinematism has a
        ' negative Alpha, however many do.
        If Not silent Then
            If (From k As Kin In KC Where k.Alpha < 0 Select k).Count() > 0 Then
                Dim Msg As String = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg042") + Kinematics.Wall.Id.ToString + GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg043")
                ShowMsg(Msg, MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            End If
        End If

        ' The sort label copies the R menu item's text and font so the toolbar shows the active
        ' sorting criterion.
        ToolStripLabel8.Text = RToolStripMenuItem.Text
        ToolStripLabel8.Font = RToolStripMenuItem.Font

        If Left Then
            AllKinsLeft.SortKins(KinCollection.SortingCriteria.RSLV, model, 10, ToolStripProgressBar1, ToolStripLabel13)
        Else
            AllKinsRight.SortKins(KinCollection.SortingCriteria.RSLV, model, 10, ToolStripProgressBar1, ToolStripLabel13)
        End If
    End Sub

    ''' <summary>
    ''' Shows the details of the selected kinematism for the side chosen by ShowKin. A missing
    ''' collection, an empty one and an unassessed kinematism each get their own message. CurrentKin
    ''' is used as an index without a range check, so it must be valid whenever the collection is
    ''' non-empty.
    ''' </summary>
    Private Sub ToolStripButton24_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton24.Click
        Dim KC As KinCollection
        If ShowKin = KinematicsEnum.LeftVerse Then
            KC = AllKinsLeft
        Else
            KC = AllKinsRight
        End If

        If KC Is Nothing Then
            ShowMsg(GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg027"), MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "3DMacro", False, False, -1)
            Return
        ElseIf KC.Count = 0 Then
            ShowMsg(GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg028"), MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "3DMacro", False, False, -1)
            Return
        End If

        If KC.KinCollection(CurrentKin).Assessment Then
            ShowKinDetails(KC.KinCollection(CurrentKin), 0)
            Return
        End If

        ShowMsg(GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg029"), MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "3DMacro", False, False, -1)
    End Sub

    Private Sub SplitContainer1_Panel1_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles SplitContainer1.Paint

    End Sub

    ''' <summary>
    ''' Opens the settings dialog that matches the current regulation: the NTC18 dialog for ITA18
    ''' and EU, the older dialog for any other type. Cancelling leaves everything as it was.
    ''' </summary>
    Private Sub ToolStripButton21_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripButton21.Click
        Dim Reg As Regulation = model.Regulations.RegulationCollection(model.CurrentRegulation)
        Dim OK As Boolean = False
        If Reg.Type = Regulation.RegulationType.ITA18 OrElse Reg.Type = Regulation.RegulationType.EU Then
            Dim d As New frmOutOfPlaneSettingsNTC18
            d.Prepare(model)
            If d.ShowDialog(Me) = DialogResult.OK Then
                OK = True
            End If

        Else
            Dim d As New frmOutOfPlaneSettings
            d.Prepare(model)
            If d.ShowDialog(Me) = DialogResult.OK Then
                OK = True
            End If
        End If

        ' New settings make existing results stale, so the model's checks are removed and both
        ' collections are set to Nothing. ShowKin becomes None before the controls and both views
        ' are redrawn, so nothing tries to show a discarded collection.
        If OK Then
            model.RemoveAllOutOfPlaneKinematicsChecks()
            AllKinsLeft = Nothing
            AllKinsRight = Nothing
            ShowKin = KinematicsEnum.None
            UpdateKinControls()
            PlanPictureBox.Refresh()
            SectionPictureBox.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Draws a height ruler in section world units at the left edge of the visible area. Ticks are
    ''' thin and short every 10 units, thick every 50, and thick and longer with a label every 100.
    ''' The top height is the level of the last floor in the collection.
    ''' </summary>
    Private Sub DrawRuler(gr As Graphics, sc As Single, w As Single, margin As Single)
        Dim p As Pen = New Pen(Color.DarkGray, 2.0F)
        Dim p2 As Pen = New Pen(Color.LightGray, 1.0F)
        Dim deltaL As Single = 10.0F
        Dim deltaR1 As Single = 30.0F
        Dim deltaR2 As Single = 20.0F

        Dim f As System.Drawing.Font = New System.Drawing.Font("Segoe UI", 10, FontStyle.Regular, GraphicsUnit.Point, 0)
        For x As Single = 0 To model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level Step 10.0F
            ' The x position -(clientWidth/sc - w)/2 + margin + deltaL is the visible left edge
            ' plus offsets. For example, client width 400, sc 2 and w 100 give -(200 - 100)/2 =
            ' -50, so ticks start at -50 + margin + 10.
            gr.DrawLine(p2, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaL, x, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaR2 + deltaL, x)
        Next

        For x As Single = 0 To model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level Step 50.0F
            gr.DrawLine(p, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaL, x, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaR2 + deltaL, x)
        Next
        For x As Single = 0 To model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level Step 100.0F
            gr.DrawLine(p, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaL, x, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaR1 + deltaL, x)
            ' The label is drawn with the Y axis flipped back so the text is not mirrored. The
            ' saved matrix is restored after each label so the next tick uses the view transform.
            Dim m1 As Drawing2D.Matrix = gr.Transform
            gr.TranslateTransform(-(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaR1 + deltaL, x)
            gr.ScaleTransform(1.0F, -1.0F)
            gr.DrawString(FormatStd(x), f, Brushes.Gray, 0, 0, sfLeftCenter)
            gr.Transform = m1
        Next

        ' Tick loops start at 0, but the vertical spine runs from the model base level to the top
        ' floor level.
        gr.DrawLine(p, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaL, model.BaseLevel, -(SectionPictureBox.ClientSize.Width / sc - w) / 2 + margin + deltaL, model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level)
        p.Dispose()
        p2.Dispose()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Releasing the button ends a plan-view drag and restores the arrow cursor; the section
    ''' handler below does the same for its own view.
    ''' </summary>
    Private Sub PictureBox1_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PlanPictureBox.MouseUp
        PlanPictureBox.Cursor = Cursors.Arrow
        DragStartedPBPlan = False
    End Sub
    Private Sub PictureBox2_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles SectionPictureBox.MouseUp
        SectionPictureBox.Cursor = Cursors.Arrow
        DragStartedPBSection = False
    End Sub
    ''' <summary>
    ''' Returns the first plan line whose projected span along the axis contains abscissa x, or
    ''' Nothing. Lines that project to a single point, because they are perpendicular to the axis,
    ''' are skipped. Bounds are inclusive, so a value on a shared endpoint returns the earlier line
    ''' in the list.
    ''' </summary>
    Public Function FindAbscissa(x As Single) As TDBPlanLine

        ' Unless the current kinematics are being kept, the shared origin and dir are rebuilt from
        ' the first plan line's endpoints and dir is normalized. That makes projections true
        ' distances along that line, and this overwrites the fields for every later caller.
        If Not KeepCurrentKinematics Then
            origin = New TDBPoint(PlanLines(0).p0)
            dir = New TDBPoint(PlanLines(0).p1, PlanLines(0).p0)
            dir.Point.Normalize()
        End If

        For Each pl As TDBPlanLine In PlanLines
            Dim a0 As Single = abscissa(pl.p0, origin, dir)
            Dim a1 As Single = abscissa(pl.p1, origin, dir)
            If Not a0 = a1 Then
                If Min(a0, a1) <= x AndAlso Max(a0, a1) >= x Then
                    Return pl
                End If
            End If
        Next

        Return Nothing
    End Function
    ''' <summary>
    ''' Same search as FindAbscissa, but returns an index and does not skip zero-length projections.
    ''' It returns 0 when nothing matches, which cannot be told apart from a match on the first
    ''' line.
    ''' </summary>
    Public Function FindAbscissaIndex(x As Single) As Integer

        If Not KeepCurrentKinematics Then
            origin = New TDBPoint(PlanLines(0).p0)
            dir = New TDBPoint(PlanLines(0).p1, PlanLines(0).p0)
            dir.Point.Normalize()
        End If

        For i As Integer = 0 To PlanLines.Count - 1
            Dim a0 As Single = abscissa(PlanLines(i).p0, origin, dir)
            Dim a1 As Single = abscissa(PlanLines(i).p1, origin, dir)
            If Min(a0, a1) <= x AndAlso Max(a0, a1) >= x Then
                Return i
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Signed distance of p along dir measured from origin, as the dot product of (p - origin) with
    ''' dir. For origin (0,0), dir (1,0) and p (3,4) it gives 3.
    ''' </summary>
    Private Function abscissa(p As TDBPoint, origin As TDBPoint, dir As TDBPoint) As Single
        Dim pmo As New TDBPoint(p, origin)
        Return pmo.ScalarProduct(dir)
    End Function

    Private Sub PictureBox1and2_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PlanPictureBox.MouseDoubleClick, SectionPictureBox.MouseDoubleClick
        ShowDetails()
    End Sub

    ''' <summary>
    ''' Routes a wheel step to whichever view is under the cursor and returns True only if one took
    ''' it. It reads the cursor position itself, so callers pass only the delta. The plan view is
    ''' tested first, and the strict comparisons exclude each view's edge pixels.
    ''' </summary>
    Public Function TryMouseWheelZoom(delta As Integer) As Boolean
        Dim mx As Single = Control.MousePosition.X
        Dim my As Single = Control.MousePosition.Y

        Dim v As Point = PlanPictureBox.PointToScreen(New Point(0, 0))

        Dim retValue As Boolean

        If mx > v.X And mx < v.X + PlanPictureBox.ClientRectangle.Width And my > v.Y And my < v.Y + PlanPictureBox.ClientRectangle.Height Then
            Dim p As Point = PlanPictureBox.PointToClient(New Point(mx, my))
            PlanViewMouseWheel(p.X, p.Y, delta)
            retValue = True
        Else
            v = SectionPictureBox.PointToScreen(New Point(0, 0))
            If mx > v.X And mx < v.X + SectionPictureBox.ClientRectangle.Width And my > v.Y And my < v.Y + SectionPictureBox.ClientRectangle.Height Then
                Dim p As Point = SectionPictureBox.PointToClient(New Point(mx, my))
                SectionViewMouseWheel(p.X, p.Y, delta)
                retValue = True
            Else
                retValue = False
            End If
        End If

        Return retValue
    End Function

    ''' <summary>
    ''' Zooms the plan view by a factor of 1.5 in or out around the cursor. A delta of zero counts
    ''' as zooming out.
    ''' </summary>
    Private Sub PlanViewMouseWheel(ByVal x As Single, ByVal y As Single, delta As Integer)

        Dim scale As Single
        If delta > 0 Then
            scale = 1.5F
        Else
            scale = 1 / 1.5F
        End If

        PlanViewZoomFactor *= scale

        'correggi translazioni
        Dim x0 As Single = PlanViewTranslationX
        Dim y0 As Single = PlanViewTranslationY

        ' Moving the translation by (x - x0)(scale - 1) keeps the world point under the cursor
        ' fixed. For example, with translation 100, cursor 300 and scale 1.5, dx is 100 and the
        ' translation becomes 0. The cursor's offset from the origin grows from 200 to 300,
        ' matching the 1.5 zoom. The same algebra holds for Y whatever its axis direction.
        Dim dx As Single = (x - x0) * (scale - 1)
        Dim dy As Single = (y - y0) * (scale - 1)

        PlanViewTranslationX -= dx
        PlanViewTranslationY -= dy

        PlanPictureBox.Refresh()
    End Sub

    ''' <summary>
    ''' Scales the section zoom factor by the same 1.5 step. The section translation is not adjusted
    ''' here.
    ''' </summary>
    Private Sub SectionViewMouseWheel(ByVal x As Single, ByVal y As Single, delta As Integer)

        Dim scale As Single
        If delta > 0 Then
            scale = 1.5F
        Else
            scale = 1 / 1.5F
        End If

        SectionViewZoomFactor *= scale

        Dim x0 As Single = 0.0F
        Dim y0 As Single = SectionViewTranslation

        SectionPictureBox.Refresh()

    End Sub

    ''' <summary>
    ''' Fits the plan view to the bounding box of every plan line and wall line, including each
    ''' line's four offset points. The first plan line seeds the box, and later lines and all wall
    ''' lines extend it.
    ''' </summary>
    Private Sub PlanViewZoomAll()
        Dim minX, minY, maxX, maxY, mnx, mny, mxx, mxy As Single
        Dim first As Boolean = True

        For Each plan As TDBPlanLine In PlanLines

            If first Then
                minX = Min(plan.p1.x, plan.p0.x, plan.OffsetPoint0a.x, plan.OffsetPoint0b.x, plan.OffsetPoint1a.x, plan.OffsetPoint1b.x)
                maxX = Max(plan.p1.x, plan.p0.x, plan.OffsetPoint0a.x, plan.OffsetPoint0b.x, plan.OffsetPoint1a.x, plan.OffsetPoint1b.x)
                minY = Min(plan.p1.y, plan.p0.y, plan.OffsetPoint0a.y, plan.OffsetPoint0b.y, plan.OffsetPoint1a.y, plan.OffsetPoint1b.y)
                maxY = Max(plan.p1.y, plan.p0.y, plan.OffsetPoint0a.y, plan.OffsetPoint0b.y, plan.OffsetPoint1a.y, plan.OffsetPoint1b.y)
                first = False
            Else
                mnx = Min(plan.p1.x, plan.p0.x, plan.OffsetPoint0a.x, plan.OffsetPoint0b.x, plan.OffsetPoint1a.x, plan.OffsetPoint1b.x)
                mxx = Max(plan.p1.x, plan.p0.x, plan.OffsetPoint0a.x, plan.OffsetPoint0b.x, plan.OffsetPoint1a.x, plan.OffsetPoint1b.x)
                mny = Min(plan.p1.y, plan.p0.y, plan.OffsetPoint0a.y, plan.OffsetPoint0b.y, plan.OffsetPoint1a.y, plan.OffsetPoint1b.y)
                mxy = Max(plan.p1.y, plan.p0.y, plan.OffsetPoint0a.y, plan.OffsetPoint0b.y, plan.OffsetPoint1a.y, plan.OffsetPoint1b.y)

                minX = Min(minX, mnx)
                maxX = Max(maxX, mxx)
                minY = Min(minY, mny)
                maxY = Max(maxY, mxy)
            End If

        Next

        For Each Plan As TDBPlanLine In PlanLinesWall
            If Plan.p0.x < minX Then minX = Plan.p0.x
            If Plan.p0.x > maxX Then maxX = Plan.p0.x
            If Plan.p1.x < minX Then minX = Plan.p1.x
            If Plan.p1.x > maxX Then maxX = Plan.p1.x
            If Plan.OffsetPoint0a.x < minX Then minX = Plan.OffsetPoint0a.x
            If Plan.OffsetPoint0a.x > maxX Then maxX = Plan.OffsetPoint0a.x
            If Plan.OffsetPoint1a.x < minX Then minX = Plan.OffsetPoint1a.x
            If Plan.OffsetPoint1a.x > maxX Then maxX = Plan.OffsetPoint1a.x
            If Plan.OffsetPoint0b.x < minX Then minX = Plan.OffsetPoint0b.x
            If Plan.OffsetPoint0b.x > maxX Then maxX = Plan.OffsetPoint0b.x
            If Plan.OffsetPoint1b.x < minX Then minX = Plan.OffsetPoint1b.x
            If Plan.OffsetPoint1b.x > maxX Then maxX = Plan.OffsetPoint1b.x

            If Plan.p0.y < minY Then minY = Plan.p0.y
            If Plan.p0.y > maxY Then maxY = Plan.p0.y
            If Plan.p1.y < minY Then minY = Plan.p1.y
            If Plan.p1.y > maxY Then maxY = Plan.p1.y
            If Plan.OffsetPoint0a.y < minY Then minY = Plan.OffsetPoint0a.y
            If Plan.OffsetPoint0a.y > maxY Then maxY = Plan.OffsetPoint0a.y
            If Plan.OffsetPoint1a.y < minY Then minY = Plan.OffsetPoint1a.y
            If Plan.OffsetPoint1a.y > maxY Then maxY = Plan.OffsetPoint1a.y
            If Plan.OffsetPoint0b.y < minY Then minY = Plan.OffsetPoint0b.y
            If Plan.OffsetPoint0b.y > maxY Then maxY = Plan.OffsetPoint0b.y
            If Plan.OffsetPoint1b.y < minY Then minY = Plan.OffsetPoint1b.y
            If Plan.OffsetPoint1b.y > maxY Then maxY = Plan.OffsetPoint1b.y
        Next

        Dim Width As Single = maxX - minX
        Dim Height As Single = maxY - minY

        ' Each side is clamped to at least 50 units, so a point-like or line-like box never
        ' divides by zero or zooms in without limit.
        If Width < 50 Then Width = 50
        If Height < 50 Then Height = 50

        ' The smaller of the two ratios makes the whole box fit, and the translations centre it.
        ' For example, a 400x300 client and a 200x100 box with minX 10 and maxY 120 give zoom 2, X
        ' translation -20 and Y translation 290. Then maxY lands at 50 and minY at 250, centred in
        ' 300.
        PlanViewZoomFactor = Min(PlanPictureBox.ClientRectangle.Width / Width, PlanPictureBox.ClientRectangle.Height / Height) * 1.0F
        PlanViewTranslationX = -minX * PlanViewZoomFactor + (PlanPictureBox.ClientRectangle.Width - Width * PlanViewZoomFactor) / 2.0F
        PlanViewTranslationY = maxY * PlanViewZoomFactor + (PlanPictureBox.ClientRectangle.Height - Height * PlanViewZoomFactor) / 2.0F
        PlanPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' Shows the full building height: the top is the last floor level, the height runs down to the
    ''' base level and zoom is reset to 1.
    ''' </summary>
    Private Sub SectionViewZoomAll()
        SectionViewMaxZ = model.Levels.TDBFloorLevelCollection(model.Levels.Count - 1).Level
        SectionViewH = SectionViewMaxZ - model.BaseLevel
        SectionViewZoomFactor = 1.0F
        SectionPictureBox.Refresh()
    End Sub
    ''' <summary>
    ''' Fits the section view to the storey of the plan line under the section abscissa, and does
    ''' nothing if no line contains it. The height comes from the first plan line and the top from
    ''' the found line's plan level.
    ''' </summary>
    Private Sub SectionViewZoomLevel()
        Dim pl As TDBPlanLine = FindAbscissa(SectionLine)
        If pl Is Nothing Then Return
        SectionViewH = PlanLines(0).GetHeight
        SectionViewMaxZ = pl.ParentPlan.Level
        SectionViewZoomFactor = 1.0F
        SectionPictureBox.Refresh()
    End Sub


    ''' <summary>
    ''' Generates the kinematics, estimates them all and then prepares the form again with the plan
    ''' lines that were current before the run. Drawing is suspended during the work, and the catch
    ''' block turns it back on so an exception does not leave it disabled.
    ''' </summary>
    Private Sub ToolStripSplitButton1_ButtonClick(sender As Object, e As System.EventArgs) Handles ToolStripSplitButton1.ButtonClick
        Try
            If Not IsModaleRun() Then Return

            Dim pc As New TDBPlanLineCollection

            ' pc keeps a reference to the current collection, so Prepare still gets these lines
            ' even if the run replaces the PlanLines field.
            pc = PlanLines

            ApplicationSettings.SuspendDrawing = True
            RunKinematics()
            RunEstimationAll()
            ApplicationSettings.SuspendDrawing = False

            Prepare(pc, True, PlanLineClassificationEnum.Undefined, False, False, Nothing)

        Catch ex As Exception
            ApplicationSettings.SuspendDrawing = False
            Logger.Log(ex.ToString(), DebugLevel.Error, False)
        End Try
    End Sub

    ''' <summary>
    ''' Generates kinematics only, without estimation, behind the same modal-analysis gate.
    ''' </summary>
    Private Sub GeneraCinematismiToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles GeneraCinematismiToolStripMenuItem.Click
        If Not IsModaleRun() Then Return

        RunKinematics()
    End Sub


    ''' <summary>
    ''' Returns False, after a message naming method A or B, only when the regulation is ITA18 or
    ''' EU, the out-of-plane method is A or B, and there is no executed modal analysis with at least
    ''' one mode. Every other combination returns True.
    ''' </summary>
    Private Function IsModaleRun()
        Dim StatoTopografia As Boolean = False
        If (model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 OrElse
            model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.EU) Then
            If model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.A OrElse model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.B Then

                If model.Elements.AUModal IsNot Nothing AndAlso model.Elements.AUModal.CurrentState = Analysis.anExec Then
                    StatoTopografia = model.Elements.AUModal.GetNumModes > 0
                End If

                If StatoTopografia = False Then


                    Dim CNomeMetodo As String = If(model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.A, "A", "B")

                    Dim Msg As String = GetFromDictionary("frmOutOfPlaneChecks", "frmOutOfPlaneChecks_Msg072") & CNomeMetodo & GetFromDictionary("frmOutOfPlaneChecks", "frmOutOfPlaneChecks_Msg073")
                    ShowMsg(Msg, MsgBoxStyle.ApplicationModal + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)

                    Return False
                End If
            End If
        End If

        Return True
    End Function

    Private Sub ToolStripButton14_Click(sender As Object, e As System.EventArgs) Handles ToolStripButton14.Click
        HideDetails()
    End Sub

    ''' <summary>
    ''' Maps the frame configuration to its localized description. Any unlisted value falls back to
    ''' the last message.
    ''' </summary>
    Public Function GetFrameConfigurationString() As String
        Dim Retvalue As String

        Select Case FrameConfiguration
            Case FrameConfigurationEnum.ending_floor
                Retvalue = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg030")
            Case FrameConfigurationEnum.starting_ground_floor
                Retvalue = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg031")
            Case FrameConfigurationEnum.starting_first_floor
                Retvalue = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg032")
            Case FrameConfigurationEnum.ending_ground_floor
                Retvalue = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg033")
            Case FrameConfigurationEnum.infill_floorfloor
                Retvalue = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg034")
            Case FrameConfigurationEnum.unique_roof
                Retvalue = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg035")
            Case Else
                Retvalue = GetFromDictionary("frmPlanLineOutOfPlaneInfo", "frmPlanLineOutOfPlaneInfo_Msg036")
        End Select

        Return Retvalue
    End Function

    ''' <summary>
    ''' Picks the typology picture for the frame configuration. The fallback reuses the
    ''' starting-ground-floor image, so those two cases look the same.
    ''' </summary>
    Public Function GetFrameConfigurationImage() As Image
        Dim Retvalue As Image

        Select Case FrameConfiguration
            Case FrameConfigurationEnum.ending_floor
                Retvalue = My.Resources.Resources.OOPTypology1
            Case FrameConfigurationEnum.starting_ground_floor
                Retvalue = My.Resources.Resources.OOPTypology0
            Case FrameConfigurationEnum.starting_first_floor
                Retvalue = My.Resources.Resources.OOPTypology2
            Case FrameConfigurationEnum.ending_ground_floor
                Retvalue = My.Resources.Resources.OOPTypology5
            Case FrameConfigurationEnum.infill_floorfloor
                Retvalue = My.Resources.Resources.OOPTypology3
            Case FrameConfigurationEnum.unique_roof
                Retvalue = My.Resources.Resources.OOPTypology4
            Case Else
                Retvalue = My.Resources.Resources.OOPTypology0
        End Select

        Return Retvalue

    End Function


    ''' <summary>
    ''' SuspendSingleStoreyKinematicsEvents lets code set these controls without the handlers
    ''' writing back to the plan lines. Otherwise the automatic flag is applied to every plan line,
    ''' the manual radios are enabled or disabled to match, and the groups are rebuilt.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If SuspendSingleStoreyKinematicsEvents = True Then Return

        For Each Plan As TDBPlanLine In PlanLines
            Plan.AutoSingleStoreyKinematics = CheckBox3.Checked
        Next

        UpdateSingleStoreyKinematicsControls()
        RefreshKinematicsGroups()

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' CheckedChanged fires for both the button being unchecked and the one being checked, so only
    ''' the newly checked radio applies its value to all plan lines.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton6.CheckedChanged
        If SuspendSingleStoreyKinematicsEvents = True Then Return
        If RadioButton6.Checked = False Then Return

        For Each Plan As TDBPlanLine In PlanLines
            Plan.SingleStoreyKinematics = True
        Next

        RefreshKinematicsGroups()

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The manual single-storey choice can be edited only while the automatic option is off.
    ''' </summary>
    Private Sub UpdateSingleStoreyKinematicsControls()
        RadioButton6.Enabled = Not CheckBox3.Checked
        RadioButton7.Enabled = Not CheckBox3.Checked
    End Sub

    Private Sub RadioButton7_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton7.CheckedChanged
        If SuspendSingleStoreyKinematicsEvents = True Then Return
        If RadioButton7.Checked = False Then Return

        For Each Plan As TDBPlanLine In PlanLines
            Plan.SingleStoreyKinematics = False
        Next


        RefreshKinematicsGroups()

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Opens the restraint editor for the first plan line's storey, from the level below to the
    ''' plan's level, sharing the FrictionRestraints collection with it. The list is rebuilt
    ''' afterwards whatever the dialog result.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim f As New frmAddOutOfPlaneFrictionRestraint
        f.Prepare(model, PlanLines(0), FrictionRestraints, Me, PlanLines(0).ParentPlan.GetLevelDown, PlanLines(0).ParentPlan.Level, Nothing)
        f.ShowDialog(Me)
        UpdateFrictionRestraintsList()
    End Sub

    ''' <summary>
    ''' Rebuilds the restraint list from FrictionRestraints, with the level in the model's current
    ''' units, then the coefficient, and the restraint kept in Tag. It sets the editing controls
    ''' from the first plan line's automatic flag.
    ''' </summary>
    Public Sub UpdateFrictionRestraintsList()
        ListView1.Items.Clear()
        For Each FrictionRestraint As TDBOutOfPlaneFrictionRestraint In FrictionRestraints
            Dim v As New ListViewItem(FormatUnits(FrictionRestraint.Level, DimensionalFiguresLibrary.dfLen, model.CurrentUnits))
            v.SubItems.Add(FormatStd(FrictionRestraint.Coefficient))
            v.Tag = FrictionRestraint
            ListView1.Items.Add(v)
        Next

        ' A width of -2 makes WinForms size each column to its header and contents.
        ListView1.Columns(0).Width = -2
        ListView1.Columns(1).Width = -2

        ' Manual editing is disabled while restraints are automatic, and SplitContainer6's first
        ' panel is shown only in that automatic case.
        ListView1.Enabled = Not PlanLines(0).AutoFrictionRestraints
        SplitContainer6.Panel1Collapsed = Not PlanLines(0).AutoFrictionRestraints
        Button2.Enabled = Not PlanLines(0).AutoFrictionRestraints
        Button1.Enabled = Not PlanLines(0).AutoFrictionRestraints
        Button4.Enabled = Not PlanLines(0).AutoFrictionRestraints

        ' When the current kinematics are being kept, only the section view is repainted instead
        ' of the whole form.
        If KeepCurrentKinematics = False Then
            Me.Refresh()
        Else
            SectionPictureBox.Refresh()
        End If

    End Sub

End Class
