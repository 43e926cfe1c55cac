''' <summary>
''' A strip of step cells for one event group, drawn beside an analysis bar whose step counts,
''' current step, events, pen, brush and bar list it reads. Prepare copies nSteps and nStepsView
''' from that bar and sizes EventLevel. Painting fills nSteps active cells, pads with pale cells up
''' to nStepsView, colours each step by its highest-level visible event of this group, and
''' highlights the current step. Clicking or left-dragging changes the shared current step,
''' refreshes every bar in the analysis bar's list and raises StepSelected.
''' </summary>
Public Class cEventsBar
    ''' <summary>
    ''' Both counts are copied once in Prepare, so later changes on the analysis bar are not seen
    ''' until Prepare runs again.
    ''' </summary>
    Public nSteps As Integer
    Public nStepsView As Integer
    ''' <summary>
    ''' Upper bound is nSteps, giving one spare slot past the last step. All slots are reset on
    ''' every paint.
    ''' </summary>
    Public EventLevel() As EventRecord.EventLevelEnum
    Public AnalysisBar As cAnalysisBar
    Public EventGroup As EventRecord.EventGroupEnum

    Public Event StepSelected()

    Public Sub Prepare(ByVal AnalysisBar_ As cAnalysisBar, ByVal eventGroup_ As EventRecord.EventGroupEnum)
        AnalysisBar = AnalysisBar_
        nSteps = AnalysisBar.nSteps
        nStepsView = AnalysisBar.nStepsView
        ReDim EventLevel(nSteps)
        EventGroup = eventGroup_
    End Sub

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' Maps the x pixel to a cell: width 400, nStepsView 20 and x 130 give Int(6.5), which is
        ' 6.
        Dim i As Integer = Int(e.X / (PictureBox1.ClientSize.Width) * nStepsView)
        ' Clicks on padding cells or on the step already selected do nothing.
        If i >= nSteps OrElse i = AnalysisBar.CurrentStep Then Exit Sub
        AnalysisBar.CurrentStep = i
        For Each bar As cEventsBar In AnalysisBar.bars
            bar.Refresh()
        Next
        Me.Refresh()
        RaiseEvent StepSelected()
    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If nSteps = 0 Then
            e.Graphics.Clear(Color.Gray)
            Exit Sub
        End If
        Dim yMargin As Single = 5.5
        e.Graphics.Clear(SystemColors.Control)
        ' After this scale and the translate below, one world unit is one step across, and the
        ' height spans -5.5 to 5.5.
        e.Graphics.ScaleTransform(PictureBox1.ClientSize.Width / nStepsView, PictureBox1.ClientSize.Height / (2 * yMargin))
        e.Graphics.TranslateTransform(0, yMargin)
        For i As Integer = 0 To nSteps - 1
            e.Graphics.FillRectangle(Brushes.LightGray, i, -5.0!, 1.0!, 10.0!)
            EventLevel(i) = EventRecord.EventLevelEnum.None
        Next
        EventLevel(nSteps) = EventRecord.EventLevelEnum.None
        For i As Integer = nSteps To nStepsView - 1
            e.Graphics.FillRectangle(Brushes.WhiteSmoke, i, -5.0!, 1.0!, 10.0!)
        Next
        Dim kAdd As Integer = 0
        If AnalysisBar.EventsForce IsNot Nothing Then
            For Each ev As EventRecord In AnalysisBar.EventsForce
                If ev.show = False Then Continue For
                If ev.GetEventGroup <> EventGroup Then Continue For
                ' Events at step 0 or below, or at nSteps and beyond, are skipped. kAdd stays 0,
                ' so the index stays within EventLevel.
                If ev.Step_ <= 0 Then Continue For
                If kAdd + ev.Step_ >= nSteps Then Continue For
                ' A step shows only its highest-level event. A later event of equal or lower level
                ' does not overwrite it, so the first of equal level wins.
                If EventLevel(kAdd + ev.Step_) >= ev.GetEventLevel Then Continue For
                Using evBrush As New SolidBrush(ev.GetEventColor)
                    e.Graphics.FillRectangle(evBrush, kAdd + ev.Step_, -5.0!, 1.0!, 10.0!)
                End Using
                EventLevel(kAdd + ev.Step_) = ev.GetEventLevel
            Next
        End If
        For i As Integer = 0 To nSteps - 1
            e.Graphics.DrawRectangle(AnalysisBar.pWhite, i, -5.0!, 1.0!, 10.0!)
        Next
        For i As Integer = nSteps To nStepsView - 1
            e.Graphics.DrawRectangle(AnalysisBar.pWhite, i, -5.0!, 1.0!, 10.0!)
        Next
        Dim CurrentStep As Integer = AnalysisBar.CurrentStep
        ' Drawn last, so the highlight covers the cell fill and outline of the current step.
        e.Graphics.FillRectangle(AnalysisBar.bHighlight, CurrentStep, -yMargin, 1.0!, 2 * yMargin)
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim i As Integer = Int(e.X / (PictureBox1.ClientSize.Width) * nStepsView)
            ' Unlike MouseDown, this also rejects i below 0, which a drag past the left edge can
            ' produce.
            If i < 0 OrElse i >= nSteps OrElse i = AnalysisBar.CurrentStep Then Exit Sub
            AnalysisBar.CurrentStep = i
            For Each bar As cEventsBar In AnalysisBar.bars
                bar.Refresh()
            Next
            Me.Refresh()
            RaiseEvent StepSelected()
        End If
    End Sub

End Class
