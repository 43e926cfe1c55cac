' Draws a horizontal step bar for an analysis, where each step is a one-unit-wide column and
' heights run from -6 to 6 around the middle of the picture box. The paint handler draws the force
' and displacement bands, the grid, the step labels, the capacity markers and the current-step
' highlight. The mouse handlers turn pixels back into step indices and do one of two things:
' select a step, which repaints the linked cEventsBar controls and raises StepSelected, or drag a
' capacity marker, which is clamped and kept in order while it moves and written back to its limit
' state on mouse-up. Prepare must run first. The inverse transform that hit testing needs is only
' captured during Paint.
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports lang3dm
Imports ThemeManagementUI
Imports System.Drawing.Drawing2D

Public Class cAnalysisBar
    Public frmEvent As Form
    ''' <summary>
    ''' nSteps is the real step count. nStepsView is the number of columns drawn and is never below
    ''' 15, so short analyses keep readable column widths. For example, 4 steps give 15 columns, and
    ''' the 11 spare ones are shaded WhiteSmoke.
    ''' </summary>
    Public nSteps, nStepsView As Integer
    Public pWhite As Pen
    Public pGray As Pen
    Public pBlack As Pen
    Public pControl As Pen
    Public bHighlight As SolidBrush
    Public bForceStep As Brush
    Public bForceStepInact As Brush
    Public AUStatic As AUStatic
    ''' <summary>
    ''' ForceSteps equals nSteps. Paint draws the trailing DisplacementSteps columns of it pink and
    ''' the columns before them in the force brush.
    ''' </summary>
    Public ForceSteps As Integer
    Public DisplacementSteps As Integer
    Public EventsForce As EventRecordCollection
    Public CurrentStep As Integer
    Public bars As Collection
    Public CapacityInfo As StepInfoCollection
    ''' <summary>
    ''' Marker being dragged. It is set by a left mouse-down over a marker and cleared on mouse-up.
    ''' While it is set, mouse moves shift the marker instead of changing CurrentStep.
    ''' </summary>
    Public HookedCapacity As StepInfo
    Public Event StepSelected()
    Public Event ContextMenu()
    Public Event CapacityChanged()
    ''' <summary>
    ''' Inverse of the world transform from the last Paint. OnCapacity maps pixels through it, so it
    ''' stays Nothing until the first paint.
    ''' </summary>
    Dim CurrentInvTransform As Matrix
    Public Shadows BackColor As Color

    ''' <summary>
    ''' When AllActive is False, Paint draws the force band gray and then repaints only the
    ''' intervals in ActiveSteps in the active brush.
    ''' </summary>
    Public AllActive As Boolean
    Public ActiveSteps As IntIntervalCollection


    ''' <summary>
    ''' Full setup with capacities, events and linked bars. If aus is Nothing, only AUStatic,
    ''' frmEvent, BackColor and AllActive change, and every other field keeps its previous value.
    ''' </summary>
    Public Sub Prepare(ByVal aus As _3DMCore.AUStatic, ByVal frmEvent_ As Form)
        AUStatic = aus
        frmEvent = frmEvent_
        BackColor = Color.FromKnownColor(KnownColor.Control)
        AllActive = True
        If aus IsNot Nothing Then
            nSteps = aus.GetTotalSteps()
            nStepsView = Max(nSteps, 15)
            ForceSteps = nSteps
            If aus.DisplacementAnalysis IsNot Nothing Then
                DisplacementSteps = aus.DisplacementAnalysis.nStep
            Else
                DisplacementSteps = 0
            End If
            InitializeDrawing()
            EventsForce = aus.Events.Events
            CapacityInfo = New StepInfoCollection
            HookedCapacity = Nothing
            bars = New Collection
        End If
    End Sub
    ''' <summary>
    ''' Light setup. CapacityInfo and bars stay Nothing, which turns off marker drawing, hit testing
    ''' and bar refreshes. DisplacementSteps is not reset here.
    ''' </summary>
    Public Sub Prepare(aus As _3DMCore.AUStatic)
        AUStatic = aus
        frmEvent = Nothing
        BackColor = Color.FromKnownColor(KnownColor.Control)
        AllActive = True
        If aus IsNot Nothing Then
            nSteps = aus.GetTotalSteps()
            nStepsView = Max(nSteps, 15)
            ForceSteps = nSteps
            InitializeDrawing()
            EventsForce = Nothing
            CapacityInfo = Nothing
            HookedCapacity = Nothing
            bars = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Pen widths are in world units, where one step is one unit, so they scale with the transform
    ''' Paint sets up.
    ''' </summary>
    Private Sub InitializeDrawing()
        pWhite = New Pen(Color.White, 1 / nStepsView)
        pBlack = New Pen(Color.Black, 1 / nStepsView)
        pGray = New Pen(Color.Gray, 1 / nStepsView)
        pControl = New Pen(SystemColors.Control, 1 / nStepsView)
        bHighlight = New SolidBrush(Color.FromArgb(100, Color.Yellow))
        bForceStep = Brushes.DarkSeaGreen
        bForceStepInact = Brushes.LightGray
    End Sub

    ''' <summary>
    ''' ActiveSteps is created only here, so this must run before ActiveStep.
    ''' </summary>
    Public Sub SetInactiveSteps()
        AllActive = False
        ActiveSteps = New IntIntervalCollection
    End Sub
    ''' <summary>
    ''' Adds the inclusive interval i to i+n-1. For example, i=3 and n=2 mark steps 3 and 4 as
    ''' active.
    ''' </summary>
    Public Sub ActiveStep(ByVal i As Integer, Optional ByVal n As Integer = 1)
        ActiveSteps.Add(New IntInterval(i, i + n - 1))
        Me.Refresh()
    End Sub

    Public Sub AddBar(ByVal b As cEventsBar)
        If bars IsNot Nothing Then
            bars.Add(b)
        End If
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Pixel to column: with a width of 300 and nStepsView 15, x=47 gives Int(2.35)=2. Clicks
        ' on padding columns at nSteps or beyond are ignored completely.
        Dim cs As Integer = Int(e.X / PictureBox1.ClientSize.Width * nStepsView)
        If cs < nSteps Then
            If cs <> CurrentStep Then
                CurrentStep = cs
                If bars IsNot Nothing Then
                    For Each b As cEventsBar In bars
                        b.Refresh()
                    Next
                End If
                Me.Refresh()
                RaiseEvent StepSelected()
            End If

            ' A left click also tries to grab the marker under the cursor. Resetting Delta makes
            ' the drag start from the marker's stored step.
            If e.Button = MouseButtons.Left Then
                HookedCapacity = OnCapacity(e.X, e.Y)
                If HookedCapacity IsNot Nothing Then
                    HookedCapacity.Delta = 0
                End If
            End If


            If e.Button = MouseButtons.Right Then
                RaiseEvent ContextMenu()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Maps the pixel into world coordinates and tests every marker's small colour box (Points2)
    ''' before any marker body (Points). This way a box that overlaps another marker's body still
    ''' wins. The polygons are the ones stored by the last drawCapacity call.
    ''' </summary>
    Function OnCapacity(ByVal x As Integer, ByVal y As Integer) As StepInfo
        If CapacityInfo Is Nothing Then Return Nothing

        Dim p(0) As PointF
        p(0) = New PointF(x, y)
        CurrentInvTransform.TransformPoints(p)
        For Each c As StepInfo In CapacityInfo
            If IsInterior(c.Points2, 4, New PointF(p(0).X, p(0).Y)) Then
                Return c
            End If
        Next
        For Each c As StepInfo In CapacityInfo
            If IsInterior(c.Points, 5, New PointF(p(0).X, p(0).Y)) Then
                Return c
            End If
        Next
        Return Nothing
    End Function

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If CapacityInfo IsNot Nothing Then
            ' The hover highlight is recomputed on every move, whether or not a button is held.
            For Each c As StepInfo In CapacityInfo
                c.Highlight = False
            Next
            Dim c2 As StepInfo = OnCapacity(e.X, e.Y)
            If c2 IsNot Nothing Then
                c2.Highlight = True
            End If
        End If
        If e.Button = MouseButtons.Left Then
            Dim cs As Integer = Int(e.X / PictureBox1.ClientSize.Width * nStepsView)
            ' With the left button held, the bar redraws when the column changes, or on every move
            ' while a marker is being dragged.
            If cs < nSteps AndAlso (cs <> CurrentStep Or HookedCapacity IsNot Nothing) Then
                If HookedCapacity IsNot Nothing Then
                    ' Delta is the fractional column minus the column centre minus the stored
                    ' step. For example, with nStep 4 and the cursor at 6.5 columns, Delta = 6.5 -
                    ' 0.5 - 4 = 2.
                    HookedCapacity.Delta = e.X / PictureBox1.ClientSize.Width * nStepsView - 0.5 - HookedCapacity.nStep
                    AssessCapacities()
                End If
                Me.Refresh()
                ' Step selection only happens when no marker is hooked, so dragging a marker
                ' leaves CurrentStep unchanged until mouse-up.
                If HookedCapacity Is Nothing AndAlso cs >= 0 Then
                    CurrentStep = cs
                    If bars IsNot Nothing Then
                        For Each b As cEventsBar In bars
                            b.Refresh()
                        Next
                    End If
                    RaiseEvent StepSelected()
                End If
            End If

        Else
            ' Repaints so the hover highlight follows the cursor when no button is pressed.
            Me.Refresh()
        End If
    End Sub

    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        If HookedCapacity IsNot Nothing Then
            Dim nn As Boolean
            Dim n As Integer
            nn = False
            For Each c As StepInfo In CapacityInfo
                ' Final step is nStep plus Delta rounded with Int(Delta + 0.5). For nStep 4: Delta
                ' 1.6 gives 6, Delta -0.4 gives 4, and Delta -0.6 gives Int(-0.1) = -1, so 3.
                n = Int(c.nStep + Int(c.Delta + 0.5))
                If c.als IsNot Nothing Then
                    ' A marker is written back if it is already customized or if its rounded step
                    ' differs from the stored nStepCapacity. The first non-customized change asks
                    ' for confirmation once, tracked by nn. Answering No leaves the loop, so
                    ' markers written before that point stay changed.
                    If c.als.LimitState.CustomizedCapacity Or ((Not c.als.LimitState.CustomizedCapacity) And (n <> c.als.LimitState.nStepCapacity)) Then
                        If (Not c.als.LimitState.CustomizedCapacity) And (Not nn) Then
                            If ShowMsg(Language.GetFromDictionary("cAnalysisBar", "cAnalysisBar_Msg001"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                                Exit For
                            End If
                        End If
                        nn = True
                        c.als.LimitState.CustomizedCapacity = True
                        c.als.LimitState.CustomizedCapacityStep = n
                        c.als.LimitState.nStepCapacity = n
                        c.als.nStepCapacity = n
                    End If
                ElseIf c.ls IsNot Nothing Then
                    If c.ls.CustomizedCapacity Or ((Not c.ls.CustomizedCapacity) And (n <> c.ls.nStepCapacity)) Then
                        If (Not c.ls.CustomizedCapacity) And (Not nn) Then
                            If ShowMsg(Language.GetFromDictionary("cAnalysisBar", "cAnalysisBar_Msg002"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.No Then
                                Exit For
                            End If
                        End If
                        nn = True
                        c.ls.CustomizedCapacity = True
                        c.ls.CustomizedCapacityStep = n
                        c.ls.nStepCapacity = n
                    End If
                End If
            Next
            ' After a drag, the current step jumps to the dragged marker's position and listeners
            ' are notified.
            CurrentStep = HookedCapacity.GetTotalStep
            HookedCapacity = Nothing
            RaiseEvent StepSelected()
        End If
    End Sub

    ''' <summary>
    ''' Called while dragging. It first sets Delta so that nStep + Delta stays within 0 to nSteps-1.
    ''' Markers after the hooked one in the collection whose stored step lies beyond its new
    ''' position are passed to SetDelta with it. When an earlier marker's step lies below that
    ''' position, the hooked marker's SetDelta is called with the earlier one instead.
    ''' </summary>
    Private Sub AssessCapacities()
        If HookedCapacity IsNot Nothing Then
            If HookedCapacity.GetTotalStep < 0 Then
                HookedCapacity.Delta = -HookedCapacity.nStep
            End If
            If HookedCapacity.GetTotalStep > nSteps - 1 Then
                HookedCapacity.Delta = nSteps - 1 - HookedCapacity.nStep
            End If

            Dim HookedCapacityFound As Boolean
            HookedCapacityFound = False
            For i As Integer = 0 To CapacityInfo.Count - 1
                If CapacityInfo.StepInfoCollection(i) Is HookedCapacity Then
                    HookedCapacityFound = True
                Else
                    If HookedCapacityFound Then
                        If CapacityInfo.StepInfoCollection(i).nStep > HookedCapacity.nStep + HookedCapacity.Delta Then
                            CapacityInfo.StepInfoCollection(i).SetDelta(HookedCapacity)
                        End If
                    Else
                        If CapacityInfo.StepInfoCollection(i).nStep < HookedCapacity.nStep + HookedCapacity.Delta Then
                            HookedCapacity.SetDelta(CapacityInfo.StepInfoCollection(i))
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        ' Without steps, only a gray background is drawn.
        If nSteps = 0 Then
            e.Graphics.Clear(Color.Gray)
            Exit Sub
        End If
        Dim h As Single
        h = 6
        e.Graphics.Clear(BackColor)
        ' World coordinates: x is measured in steps and y runs from -h to h, with y=0 at
        ' mid-height. The force band spans y -3.5 to 3.5.
        e.Graphics.ScaleTransform(CSng(PictureBox1.ClientSize.Width / nStepsView), CSng(PictureBox1.ClientSize.Height / 2 / h))
        e.Graphics.TranslateTransform(0.0, +h)

        ' Saved for OnCapacity, which runs outside Paint and needs the pixel-to-world mapping.
        CurrentInvTransform = e.Graphics.Transform
        CurrentInvTransform.Invert()

        Dim bForce As Brush
        If AllActive Then
            bForce = bForceStep
        Else
            bForce = bForceStepInact
        End If
        Dim dem As Single
        ' dem is 10 pixels expressed in steps, used as the arrowhead length. With 20 pixels per
        ' column, dem is 0.5.
        dem = 10 / (PictureBox1.ClientSize.Width / nStepsView)
        If nStepsView > nSteps Then
            e.Graphics.FillRectangle(Brushes.WhiteSmoke, 0, -3.5F, CSng(nStepsView), 7)
        End If
        If ForceSteps > 0 Then
            ' Pink spans all force steps, then the force brush covers all but the trailing
            ' DisplacementSteps. The two triangles form arrow tips at each band's end.
            e.Graphics.FillRectangle(Brushes.Pink, 0, -3.5F, ForceSteps - dem, 7)
            e.Graphics.FillRectangle(bForce, 0, -3.5F, ForceSteps - DisplacementSteps - dem, 7)
            Dim p(2) As PointF
            p(0) = New PointF(CSng(ForceSteps - dem), -3.5)
            p(1) = New PointF(CSng(ForceSteps - dem), 3.5)
            p(2) = New PointF(CSng(ForceSteps), 0)
            e.Graphics.FillPolygon(Brushes.Pink, p)
            p(0) = New PointF(CSng(ForceSteps - DisplacementSteps - dem), -3.5)
            p(1) = New PointF(CSng(ForceSteps - DisplacementSteps - dem), 3.5)
            p(2) = New PointF(CSng(ForceSteps - DisplacementSteps), 0)
            e.Graphics.FillPolygon(bForce, p)
        End If

        If Not AllActive Then
            For Each ai As IntInterval In ActiveSteps
                ' Intervals that start at or past ForceSteps are skipped.
                If ai.First < ForceSteps Then
                    e.Graphics.FillRectangle(bForceStep, ai.First, -3.5F, ai.Count, 7)
                End If
            Next
        End If

        ' Runs to nStepsView inclusive, so the right edge also gets a line.
        For i As Integer = 0 To nStepsView
            e.Graphics.DrawLine(pControl, i, -h, i, h)
        Next
        Dim nStep As Integer

        Dim xv As Single
        xv = PictureBox1.ClientSize.Width / nStepsView
        ' Label spacing depends on pixels per column, so labels don't overlap on narrow bars.
        If xv < 2.4 Then
            nStep = 50
        ElseIf xv < 5 Then
            nStep = 10
        ElseIf xv < 15 Then
            nStep = 5
        ElseIf xv < 20 Then
            nStep = 2
        Else
            nStep = 1
        End If
        Dim i0 As Integer
        ' Starting at nStep-1 puts labels on 1-based multiples. With nStep 5, labels 5, 10 and 15
        ' sit at columns 4, 9 and 14.
        i0 = nStep - 1
        For i As Integer = i0 To nSteps - 1 Step nStep
            e.Graphics.TranslateTransform(i + 0.5, 0)
            e.Graphics.ScaleTransform(CSng(1 / (PictureBox1.ClientSize.Width / nStepsView)), 1 / (PictureBox1.ClientSize.Height / 2 / h))
            Using fLabel As New Font("segoe ui", 10, FontStyle.Bold)
                e.Graphics.DrawString(Trim(Str(i + 1)), fLabel, Brushes.Black, 0, 0, sfCenter)
            End Using
            e.Graphics.ScaleTransform(CSng(PictureBox1.ClientSize.Width / nStepsView), CSng(PictureBox1.ClientSize.Height / 2 / h))
            e.Graphics.TranslateTransform(-i - 0.5, 0)
        Next

        If CapacityInfo IsNot Nothing Then
            UpdateCapacityCount()

            ' chw is 25 pixels in step units and serves as a marker's half-width.
            Dim chw As Single = 25 / (PictureBox1.ClientSize.Width / nStepsView)
            Dim borderSize As Single = 0.48
            Dim ct As Integer = 0
            Dim bBrush As SolidBrush = Brushes.LightGray
            Dim bCustom As SolidBrush = Brushes.White
            Dim bBrushTransp As SolidBrush = New SolidBrush(Color.FromArgb(100, Color.White))
            Dim bCapHighlight As SolidBrush = Brushes.Yellow
            Dim delta As Single = 0.3 * h

            Dim c As StepInfo
            ' Markers are drawn in reverse collection order, then the highlighted ones are drawn
            ' again on top. In both passes the marker at index i gets ct = Count-1-i, so its
            ' colour-box slot does not move.
            For i As Integer = CapacityInfo.Count - 1 To 0 Step -1
                c = CapacityInfo.StepInfoCollection(i)
                drawCapacity(e.Graphics, c, bBrush, bBrushTransp, bCustom, bCapHighlight, chw, h, borderSize, delta, ct)
                ct += 1
            Next
            ct = CapacityInfo.Count - 1
            For Each c In CapacityInfo
                If c.Highlight Then
                    drawCapacity(e.Graphics, c, bBrush, bBrushTransp, bCustom, bCapHighlight, chw, h, borderSize, delta, ct)
                End If
                ct -= 1
            Next
        End If

        ' Semi-transparent yellow column over the current step, from the top of the bar down to
        ' the lower edge of the force band.
        e.Graphics.FillRectangle(bHighlight, CurrentStep, -h, 1, 3.5F + h)
    End Sub

    ''' <summary>
    ''' Builds the marker outline in c.Points: a pentagon with its apex upward, centred at nStep +
    ''' Delta + 0.5. It is filled with the highlight, customized or default brush, in that priority.
    ''' A small colour box in c.Points2 is placed in slot ct, and the marker text is drawn. The
    ''' stored polygons are what OnCapacity later hit-tests.
    ''' </summary>
    Private Sub drawCapacity(ByVal gr As Graphics, ByVal c As StepInfo, ByVal b As SolidBrush, ByVal bTransp As SolidBrush, ByVal bCustom As SolidBrush, ByVal bHighlight As SolidBrush, ByVal chw As Single, ByVal h As Single, ByVal delta As Single, ByVal borderSize As Single, ByRef ct As Integer)
        Dim b2 As New SolidBrush(c.Color)
        Dim p(3) As PointF

        Dim nstep As Integer
        nstep = c.nStep

        Dim nSteps2 As Integer
        nSteps2 = c.GetTotalStep() + 1

        c.Points(0) = New PointF(CSng(nstep + c.Delta + 0.5 - chw), 0.2 * h)
        c.Points(1) = New PointF(CSng(nstep + c.Delta + 0.5), -0.2 * h)
        c.Points(2) = New PointF(CSng(nstep + c.Delta + 0.5 + chw), 0.2 * h)
        c.Points(3) = New PointF(CSng(nstep + c.Delta + 0.5 + chw), 0.9 * h + delta - borderSize)
        c.Points(4) = New PointF(CSng(nstep + c.Delta + 0.5 - chw), 0.9 * h + delta - borderSize)
        If c.Highlight Then
            gr.FillPolygon(bHighlight, c.Points)
        ElseIf (c.als IsNot Nothing AndAlso c.als.LimitState.CustomizedCapacity) OrElse (c.ls IsNot Nothing AndAlso c.ls.CustomizedCapacity) Then
            gr.FillPolygon(bCustom, c.Points)
        Else
            gr.FillPolygon(b, c.Points)
        End If
        gr.DrawPolygon(pGray, c.Points)

        ' Second outline with the bottom moved down, drawn as a frame around the colour-box row.
        c.Points(3) = New PointF(CSng(nstep + c.Delta + 0.5 + chw), 0.9 * h + delta)
        c.Points(4) = New PointF(CSng(nstep + c.Delta + 0.5 - chw), 0.9 * h + delta)
        gr.DrawPolygon(pGray, c.Points)

        ' A negative ct gives a box spanning the whole marker width, 0 to 4 half-chw units.
        ' Otherwise the box takes the half-chw slot from ct to ct+1.
        If ct < 0 Then
            c.Points2(0) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * 0), CSng(0.9 * h + delta))
            c.Points2(1) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * 4), CSng(0.9 * h + delta))
            c.Points2(2) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * 4), CSng(0.9 * h - borderSize + delta))
            c.Points2(3) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * 0), CSng(0.9 * h - borderSize + delta))
        Else
            c.Points2(0) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * ct), CSng(0.9 * h + delta))
            c.Points2(1) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * (ct + 1)), CSng(0.9 * h + delta))
            c.Points2(2) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * (ct + 1)), CSng(0.9 * h - borderSize + delta))
            c.Points2(3) = New PointF(CSng(nstep + c.Delta + 0.5 - chw + chw * 0.5 * ct), CSng(0.9 * h - borderSize + delta))
        End If
        gr.FillPolygon(b2, c.Points2)
        ' b2 is created on every call from the marker colour, so it is disposed here.
        b2.Dispose()
        If c.Highlight Then
            gr.DrawPolygon(pBlack, c.Points2)
        Else
            gr.DrawPolygon(pGray, c.Points2)
        End If

        ' Text is drawn in pixel scale at the marker centre, then the transform is restored.
        ' Customized capacities are labelled in blue.
        gr.TranslateTransform(CSng(nstep + c.Delta + 0.5), CSng(0.8 * h))
        gr.ScaleTransform(CSng(1 / (PictureBox1.ClientSize.Width / nStepsView)), 1 / (PictureBox1.ClientSize.Height / 2 / h))
        If (c.als IsNot Nothing AndAlso c.als.LimitState.CustomizedCapacity) OrElse (c.ls IsNot Nothing AndAlso c.ls.CustomizedCapacity) Then
            Using fInfo As New Font("segoe ui", 10, FontStyle.Regular)
                gr.DrawString(c.InfoPlus(), fInfo, Brushes.Blue, 0, 0, sfCenterDown)
            End Using
        Else
            Using fInfo As New Font("segoe ui", 10, FontStyle.Regular)
                gr.DrawString(c.InfoPlus(), fInfo, Brushes.Black, 0, 0, sfCenterDown)
            End Using
        End If
        gr.ScaleTransform(CSng(PictureBox1.ClientSize.Width / nStepsView), CSng(PictureBox1.ClientSize.Height / 2 / h))
        gr.TranslateTransform(-CSng(nstep + c.Delta + 0.5), -CSng(0.8 * h))

        ' A hovered marker also gets a bold label to its right. It reads Info, then a dictionary
        ' phrase, then the 1-based step nSteps2 = GetTotalStep() + 1.
        If c.Highlight Then
            gr.TranslateTransform(CSng(nstep + c.Delta + 0.5 + chw), h)
            gr.ScaleTransform(CSng(1 / (PictureBox1.ClientSize.Width / nStepsView)), 1 / (PictureBox1.ClientSize.Height / 2 / h))
            Using fHigh As New Font("segoe ui", 8, FontStyle.Bold)
                gr.DrawString(c.Info & Language.GetFromDictionary("cAnalysisBar", "cAnalysisBar_Msg004") & Trim(Str(nSteps2)), fHigh, Brushes.Black, 0, 0, sfLeftDown)
            End Using
            gr.ScaleTransform(CSng(PictureBox1.ClientSize.Width / nStepsView), CSng(PictureBox1.ClientSize.Height / 2 / h))
            gr.TranslateTransform(-CSng(nstep + c.Delta + 0.5 + chw), -h)
        End If


    End Sub

    ''' <summary>
    ''' Works only after the full Prepare, which creates CapacityInfo. Insertion order matters to
    ''' AssessCapacities and to slot placement.
    ''' </summary>
    Public Sub AddCapacity(ByVal nstep As Integer, ByVal text As String, ByVal color As Color, ByVal als As AnalysisLimitStateStep)
        CapacityInfo.Add(New StepInfo(nstep, text, color, als))
    End Sub
    Public Sub AddCapacity(ByVal nstep As Integer, ByVal text As String, ByVal color As Color, ByVal ls As LimitState)
        CapacityInfo.Add(New StepInfo(nstep, text, color, ls))
    End Sub
    ''' <summary>
    ''' For each marker, counts the later markers at the same step. For example, three markers on
    ''' step 5 get 2, 1 and 0.
    ''' </summary>
    Private Sub UpdateCapacityCount()
        If CapacityInfo Is Nothing Then Exit Sub
        For i As Integer = 0 To CapacityInfo.Count - 1
            CapacityInfo.StepInfoCollection(i).CountOthers = 0
            For y As Integer = i + 1 To CapacityInfo.Count - 1
                If CapacityInfo.StepInfoCollection(i).GetTotalStep = CapacityInfo.StepInfoCollection(y).GetTotalStep Then
                    CapacityInfo.StepInfoCollection(i).CountOthers += 1
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Doesn't check the range, refresh the linked bars or raise StepSelected.
    ''' </summary>
    Public Sub GoToStep(ByVal n As Integer)
        CurrentStep = n
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' At the last step without Circular, the step stays put, but StepSelected is still raised.
    ''' </summary>
    Public Sub IncrementStep(Optional ByVal Circular As Boolean = False)
        Dim s As Integer
        s = CurrentStep
        If s < nSteps - 1 Then
            s += 1
        Else
            If Circular Then
                s = 0
            End If
        End If
        GoToStep(s)
        RaiseEvent StepSelected()
    End Sub
    ''' <summary>
    ''' Mirror of IncrementStep. At step 0 with Circular set, it wraps to nSteps-1.
    ''' </summary>
    Public Sub DecrementStep(Optional ByVal Circular As Boolean = False)
        Dim s As Integer
        s = CurrentStep
        If s > 0 Then
            s -= 1
        Else
            If Circular Then
                s = nSteps - 1
            End If
        End If
        GoToStep(s)
        RaiseEvent StepSelected()
    End Sub

End Class
