' Manages the element-response form's mouse modes, the background loading of analysis results, and
' the spring response graphs. The toolbar handlers set MouseMode, and update_mousemode_controls
' rebuilds the cursor, hint text, split panels and status labels to match it. Choosing an analysis
' in ComboBox1 rebuilds the limit-state list, resets the analysis bar and starts load_wrh on a
' worker thread through LoadWallResponseHistories. The worker reaches the UI only through helpers
' that re-run themselves on the UI thread with Invoke. LoadingThread and LoadingInProgress are
' shared between the two threads so that a new selection can abort an unfinished load.
Imports SLStaticCLS
Imports System.IO
Imports System.Threading
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    'For mouse Actions



    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        ' Diagram mode creates a default choice (panel diagonal force, X) only when none exists,
        ' so an earlier choice is kept when the user switches modes and comes back.
        MouseMode = MouseModeEnum.Diagram
        If DiagramChoice Is Nothing Then
            DiagramChoice = New DiagramChoiceItem(DiagramChoiceItem.DiagramTypeEnum.PanelDiagonaleForce, DiagramChoiceItem.DiagramSubTypeEnum.X)
            UpdateAllDiagrams()
        End If
        update_mousemode_controls()
    End Sub

    ''' <summary>
    ''' Springs-and-hinges mode needs no default selection, so only the mode and the controls
    ''' change.
    ''' </summary>
    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton4.Click
        MouseMode = MouseModeEnum.SpringsAndHinges
        update_mousemode_controls()
    End Sub

    ''' <summary>
    ''' Derives each mode button's Checked state from MouseMode, which keeps the three buttons
    ''' mutually exclusive, then sets the cursor, hint text, split panels and status labels. Status
    ''' labels 1 to 4 show only in springs mode, 5 to 9 only in diagram mode, and Elements mode
    ''' hides all of them.
    ''' </summary>
    Private Sub update_mousemode_controls()
        ToolStripButton3.Checked = (MouseMode = MouseModeEnum.Diagram)
        ToolStripButton4.Checked = (MouseMode = MouseModeEnum.SpringsAndHinges)
        ToolStripButton5.Checked = (MouseMode = MouseModeEnum.Elements)
        Select Case MouseMode
            Case MouseModeEnum.Diagram
                PictureBox1.Cursor = CustomCursors.CursorSelectDiagram
                ToolStripLabel5.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg034")
                ' Diagram mode collapses the second panel of SplitContainer4, while the other two
                ' modes collapse the first, so each mode shows a different side.
                SplitContainer4.Panel2Collapsed = True

                SplitContainer7.Panel1Collapsed = True

                ToolStripStatusLabel1.Visible = False
                ToolStripStatusLabel2.Visible = False
                ToolStripStatusLabel3.Visible = False
                ToolStripStatusLabel4.Visible = False
                ToolStripStatusLabel5.Visible = True
                ToolStripStatusLabel6.Visible = True
                ToolStripStatusLabel7.Visible = True
                ToolStripStatusLabel9.Visible = True
                ToolStripStatusLabel8.Visible = True

                ToolStripButton22.Checked = False

                ' SwitchToDiag is called only after the controls above have been set for diagram
                ' mode.
                SwitchToDiag()
            Case MouseModeEnum.SpringsAndHinges

                PictureBox1.Cursor = CustomCursors.CursorSelectSpring
                ToolStripLabel5.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg035")
                SplitContainer4.Panel1Collapsed = True
                ' The second panel of SplitContainer7 is collapsed when a spring or hinge is
                ' already selected and stays open when nothing is selected.
                SplitContainer7.Panel2Collapsed = (CurrentSpring IsNot Nothing OrElse CurrentHinge IsNot Nothing)

                ToolStripStatusLabel1.Visible = True
                ToolStripStatusLabel2.Visible = True
                ToolStripStatusLabel3.Visible = True
                ToolStripStatusLabel4.Visible = True
                ToolStripStatusLabel5.Visible = False
                ToolStripStatusLabel6.Visible = False
                ToolStripStatusLabel7.Visible = False
                ToolStripStatusLabel9.Visible = False
                ToolStripStatusLabel8.Visible = False

            Case MouseModeEnum.Elements
                PictureBox1.Cursor = CustomCursors.CursorSelectElement
                ToolStripLabel5.Text = Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg036")
                SplitContainer4.Panel1Collapsed = True
                SplitContainer7.Panel1Collapsed = True

                ToolStripStatusLabel1.Visible = False
                ToolStripStatusLabel2.Visible = False
                ToolStripStatusLabel3.Visible = False
                ToolStripStatusLabel4.Visible = False
                ToolStripStatusLabel5.Visible = False
                ToolStripStatusLabel6.Visible = False
                ToolStripStatusLabel7.Visible = False
                ToolStripStatusLabel9.Visible = False
                ToolStripStatusLabel8.Visible = False
        End Select
        ' Buttons 10 to 13 are unchecked on every mode change, whatever the new mode is.
        ToolStripButton10.Checked = False
        ToolStripButton11.Checked = False
        ToolStripButton12.Checked = False
        ToolStripButton13.Checked = False
    End Sub

    ''' <summary>
    ''' Fills ComboBox2 with one fixed first entry, then one entry per limit state and step type
    ''' that has steps. For example, a limit state with nStepDemand 3 and nStepCapacity 0 adds only
    ''' a Demand item. It then resets the analysis bar, starts loading results, prepares the
    ''' selected elements again and redraws.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Dim a As AUStatic = ComboBox1.SelectedItem
        ' With no selected analysis the handler leaves the whole form unchanged.
        If a IsNot Nothing Then

            ComboBox2.Items.Clear()
            ComboBox2.Items.Add(Language.GetFromDictionary("frmElementResponse", "frmElementResponse_Msg037"))
            If a.LimitStates IsNot Nothing Then
                For i As Integer = 0 To a.LimitStates.Count - 1
                    If a.LimitStates.AnalysisLimitStateCollection(i).nStepDemand > 0 Then
                        Dim l1 As AnalysisLimitStateStep
                        l1 = New AnalysisLimitStateStep(a.LimitStates.AnalysisLimitStateCollection(i).LimitState, a)
                        l1.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand
                        ComboBox2.Items.Add(l1)
                    End If
                    If a.LimitStates.AnalysisLimitStateCollection(i).nStepCapacity > 0 Then
                        Dim l1 As AnalysisLimitStateStep
                        l1 = New AnalysisLimitStateStep(a.LimitStates.AnalysisLimitStateCollection(i).LimitState, a)
                        l1.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity
                        ComboBox2.Items.Add(l1)
                    End If
                Next

            End If
            ' Index 0 always exists because the fixed entry is added before the limit states, so
            ' this holds even when LimitStates is Nothing.
            ComboBox2.SelectedIndex = 0


            Dim num As Integer = a.ForceAnalysis.nStep
            If a.DisplacementAnalysis IsNot Nothing Then
                num += a.DisplacementAnalysis.nStep
            End If
            CAnalysisBar1.Prepare(a)
            CAnalysisBar1.BackColor = CAnalysisBar1.Parent.BackColor

            ' Steps are marked inactive and the bar is moved to the first step before the new
            ' results begin to load.
            CAnalysisBar1.SetInactiveSteps()
            CAnalysisBar1.CurrentStep = 0

            ' The load runs on a worker thread and this call returns at once, so the element
            ' preparation and redraws below can run while results are still loading.
            LoadWallResponseHistories()


            If Me.SelectedElements IsNot Nothing Then
                For Each we2 As ERObject In Me.SelectedElements
                    If we2.Type = ERObject.ERType.Panel Then
                        ' Each selected panel or frame is prepared again with change False so that
                        ' it follows the newly chosen analysis.
                        Me.PrepareForElement(CType(we2, ERPanelRegion).Panel, False)
                    ElseIf we2.Type = ERObject.ERType.Frame Then
                        Me.PrepareForElement(CType(we2, ERFrameLine).Frame, False)
                    End If
                Next
            End If

            Me.UpdateAllDiagrams()
            Me.UpdateCurrentSpringGraph()

            ' Shows the step as 1-based, so CurrentStep 0 displays "1". Str puts a leading space
            ' before positive numbers, and Trim removes it.
            Label16.Text = Trim(Str(CAnalysisBar1.CurrentStep + 1))
        End If


    End Sub



    ''' <summary>
    ''' Stores the chosen analysis in CurrentAnalysis, which load_wrh reads, then replaces any
    ''' running load with a new worker thread.
    ''' </summary>
    Private Sub LoadWallResponseHistories()
        CurrentAnalysis = ComboBox1.SelectedItem
        ' Aborting the running load raises ThreadAbortException inside load_wrh, whose handler
        ' closes open files; the new thread starts only after the old one has ended.
        Dim oldThread As System.Threading.Thread = Me.LoadingThread
        Dim wasLoading As Boolean = Me.LoadingInProgress

        ' The new thread object is assigned before the old one is aborted. When the aborted
        ' thread's handler then compares itself with LoadingThread, it finds it has been replaced
        ' and leaves the progress bar and flag to the new load.
        LoadingThread = New System.Threading.Thread(AddressOf load_wrh)
        If wasLoading AndAlso oldThread IsNot Nothing Then
            oldThread.Abort()
            ' Join blocks the calling thread until the aborted worker has finished its exception
            ' handler.
            oldThread.Join()
        End If
        LoadingInProgress = True
        Me.LoadingThread.Priority = ThreadPriority.Highest
        Me.LoadingThread.Start()
    End Sub

    ''' <summary>
    ''' Each of the following UI helpers uses the same pattern. When it is called from the worker
    ''' thread, it runs itself synchronously on the UI thread through Invoke and returns, so its
    ''' body only ever runs on the UI thread.
    ''' </summary>
    Private Sub RefreshForm()
        If Me.InvokeRequired Then
            Dim d As New SubRefreshForm(AddressOf RefreshForm)
            Me.Invoke(d)
            Return
        End If
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Label9 is the "no results" indicator, and ResultsAvailable hides it again once a load has
    ''' finished.
    ''' </summary>
    Public Sub ResultsNotAvailable()
        If Me.InvokeRequired Then
            Dim d As New SubResultsNotAvailable(AddressOf ResultsNotAvailable)
            Me.Invoke(d)
            Return
        End If
        Label9.Visible = True
    End Sub

    Public Sub ResultsAvailable()
        If Me.InvokeRequired Then
            Dim d As New SubResultsAvailable(AddressOf ResultsAvailable)
            Me.Invoke(d)
            Return
        End If
        Label9.Visible = False
    End Sub

    ''' <summary>
    ''' Allows seven ticks per analysis step. For example, 40 force steps plus 10 displacement steps
    ''' give (40 + 10) × 7 = 350. Any exception, such as a NullReferenceException when
    ''' CurrentAnalysis is Nothing, is swallowed and the bar is left as it was.
    ''' </summary>
    Private Sub PrepareProgressBar()
        If Me.InvokeRequired Then
            Dim d As New SubPrepareProgressBar(AddressOf PrepareProgressBar)
            Me.Invoke(d)
            Return
        End If
        Try
            Me.ToolStripStatusLabel10.Visible = True
            Me.ToolStripProgressBar1.Value = 0
            Me.ToolStripProgressBar1.Minimum = 0
            If Me.CurrentAnalysis.DisplacementAnalysis IsNot Nothing Then
                Me.ToolStripProgressBar1.Maximum = (Me.CurrentAnalysis.ForceAnalysis.nStep + Me.CurrentAnalysis.DisplacementAnalysis.nStep) * 7
            Else
                Me.ToolStripProgressBar1.Maximum = (Me.CurrentAnalysis.ForceAnalysis.nStep) * 7
            End If
            Me.ToolStripProgressBar1.Visible = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each call advances the bar by one tick but stops at Maximum − 1, so repeated calls never
    ''' fill it. HideProgressBar sets the final value. Refresh and DoEvents repaint the bar at once,
    ''' and exceptions are swallowed.
    ''' </summary>
    Public Sub IncrementProgressBar()

        Try
            If Me.InvokeRequired Then
                Dim d As New SubIncrementProgressBar(AddressOf IncrementProgressBar)
                Me.Invoke(d)
            Else
                ' A disposed bar, for example while the form is closing, makes the call return
                ' quietly.
                If Me.ToolStripProgressBar1.IsDisposed Then Return
                If Me.ToolStripProgressBar1.Value < Me.ToolStripProgressBar1.Maximum - 1 Then
                    Me.ToolStripProgressBar1.Value += 1
                    Me.Refresh()
                    Application.DoEvents()
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub HideProgressBar()
        If Me.InvokeRequired Then
            Dim d As New SubHideProgressBar(AddressOf HideProgressBar)
            Me.Invoke(d)
            Return
        End If
        If Me.ToolStripProgressBar1.IsDisposed Then Return
        ' The bar is filled to Maximum and repainted before it is hidden, so the completed bar is
        ' drawn briefly.
        Me.ToolStripProgressBar1.Value = Me.ToolStripProgressBar1.Maximum
        Me.Refresh()
        Application.DoEvents()
        Me.ToolStripStatusLabel10.Visible = False
        Me.ToolStripProgressBar1.Visible = False
    End Sub

    Private Sub SetActiveSteps(ByVal i As Integer, ByVal n As Integer)
        If Me.InvokeRequired Then
            Dim d As New SubSetActiveSteps(AddressOf SetActiveSteps)
            ' The arguments are passed to Invoke as an object array, in the same order as the
            ' delegate's parameters.
            Me.Invoke(d, New Object() {i, n})
            Return
        End If
        Me.CAnalysisBar1.ActiveStep(i, n)
    End Sub

    Private Sub SetCurrentStep(i As Integer)
        If Me.InvokeRequired Then
            Dim d As New SubSetCurrentStep(AddressOf SetCurrentStep)
            Me.Invoke(d, New Object() {i})
            Return
        End If
        Me.CAnalysisBar1.GoToStep(i)
    End Sub

    ''' <summary>
    ''' Runs on LoadingThread. For each panel and body it rebuilds PanelInterfaceInfo, storing every
    ''' interface edge in the element's local coordinates with a normal of length 25 that points
    ''' away from the element's centre. It then loads springs, panel and frame histories and spring
    ''' results, and finally hides the progress bar and marks results as available.
    ''' </summary>
    Private Sub load_wrh()

        Try

            LoadingInProgress = True


            Me.PrepareProgressBar()

            If Me.Wall IsNot Nothing Then
                For Each P As Panel In Wall.Elements.Panels
                    P.erp.PanelInterfaceInfo = New PanelInterfaceInfoCollection()
                    For Each I As InterfaceEdge In P.Interfaces

                        Dim x1, y1, z1 As Single
                        Dim x2, y2, z2 As Single

                        I.Interf.Vertex(0).GetPoint().GetCoords(x1, y1, z1)
                        I.Interf.Vertex(1).GetPoint().GetCoords(x2, y2, z2)
                        UtilBase.DistanceBetween(x1, y1, z1, x2, y2, z2)
                        Dim P1 As New Vector3F(x1, y1, z1)
                        Dim P2 As New Vector3F(x2, y2, z2)
                        ' The edge end points are converted into the panel's own reference system,
                        ' and only their x and y are used for the 2D normal below.
                        Dim pp1 As Vector3F = P.GetReferenceSystem.ConvertFromGlobal(P1)
                        Dim pp2 As Vector3F = P.GetReferenceSystem.ConvertFromGlobal(P2)

                        ' (y1 − y2, x2 − x1) is the edge direction rotated by 90°
                        ' counterclockwise. For pp1 = (0,0) and pp2 = (10,0) this gives (0,10),
                        ' which becomes (0,1) after normalizing and (0,25) after scaling.
                        Dim N As New Vector2F(pp1.y - pp2.y, pp2.x - pp1.x)
                        N.Normalize()
                        N.MultiplyBy(25.0F)
                        ' The panel centre is taken as the midpoint of the first and third unified
                        ' points.
                        Dim PC As New Vector2F(CSng(0.5 * (P.erp.UniPoints(0).X + P.erp.UniPoints(2).X)), CSng(0.5 * (P.erp.UniPoints(0).Y + P.erp.UniPoints(2).Y)))
                        Dim CP1 As New Vector2F(pp1.x - PC.x, pp1.y - PC.y)
                        ' Flips N so that it points to the same side as the vector from the centre
                        ' to pp1. With centre (5,5) and pp1 (0,0), CP1 = (−5,−5) and N·CP1 = −125,
                        ' so N becomes (0,−25), pointing away from the centre.
                        If N.ScalarProduct(CP1) < 0.0F Then N.MultiplyBy(-1.0F)

                        Dim pi As New PanelInterfaceInfo(I.Interf, pp1, pp2, N)
                        P.erp.PanelInterfaceInfo.Add(pi)
                    Next

                Next
                For Each B As Body In Wall.Elements.Bodies
                    B.erb.PanelInterfaceInfo = New PanelInterfaceInfoCollection()
                    For Each I As InterfaceEdge In B.Interfaces

                        Dim x1, y1, z1 As Single
                        Dim x2, y2, z2 As Single

                        I.Interf.Vertex(0).GetPoint().GetCoords(x1, y1, z1)
                        I.Interf.Vertex(1).GetPoint().GetCoords(x2, y2, z2)
                        UtilBase.DistanceBetween(x1, y1, z1, x2, y2, z2)
                        Dim P1 As New Vector3F(x1, y1, z1)
                        Dim P2 As New Vector3F(x2, y2, z2)
                        Dim pp1 As Vector3F = B.GetReferenceSystem.ConvertFromGlobal(P1)
                        Dim pp2 As Vector3F = B.GetReferenceSystem.ConvertFromGlobal(P2)

                        Dim N As New Vector2F(pp1.y - pp2.y, pp2.x - pp1.x)
                        N.Normalize()
                        N.MultiplyBy(25.0F)
                        ' Bodies use their GCentre as the centre, while panels use the
                        ' unified-point midpoint.
                        Dim PC As Vector2F = B.erb.GCentre
                        Dim CP1 As New Vector2F(pp1.x - PC.x, pp1.y - PC.y)
                        If N.ScalarProduct(CP1) < 0.0F Then N.MultiplyBy(-1.0F)

                        Dim pi As New PanelInterfaceInfo(I.Interf, pp1, pp2, N)
                        B.erb.PanelInterfaceInfo.Add(pi)
                    Next

                Next


                ' Springs are set before the panel history, and spring results are updated only
                ' when an analysis is selected.
                SetPanelAndBodySprings(CurrentAnalysis)
                SetPanelHistory(CurrentAnalysis)
                If CurrentAnalysis IsNot Nothing Then
                    UpdateSpringsResults()
                End If
            End If
            ' Frame histories are loaded whether or not Wall is set.
            SetFrameHistory(CurrentAnalysis)

            HideProgressBar()
            RefreshForm()
            ResultsAvailable()
            ' The flag is cleared only when the load completes normally. LoadWallResponseHistories
            ' reads it to decide whether a running thread must be aborted.
            LoadingInProgress = False
        Catch ex As Threading.ThreadAbortException
            FileClose()
            ' The progress bar and flag are reset only if this thread is still the current loader.
            ' A thread that was replaced leaves both to its successor.
            If System.Threading.Thread.CurrentThread Is Me.LoadingThread Then
                HideProgressBar()
                LoadingInProgress = False
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Returns True for panels and frames after preparing them. Any other element type shows a
    ''' message and returns False. The caller in ComboBox1_SelectedIndexChanged does not use the
    ''' result.
    ''' </summary>
    Private Function PrepareForElement(ByVal e As WallElement, Optional ByVal change As Boolean = False) As Boolean

        Select Case e.Type
            Case ElementType.Panel
                PreparePanel(CType(e, Panel), change)
            Case ElementType.Frame
                PrepareFrame(CType(e, Frame), change)
            Case Else
                ShowMessage.CustomBoxMsgs("frmElementResponse_elementwithoutresultview", MsgBoxStyle.Exclamation, "3DMacro")
                Return False
        End Select

        Return True
    End Function

    Private Function ComputeMaxDrift() As Single
        Return 0.0F
    End Function

    ''' <summary>
    ''' Clears the spring graph and, when the selected spring has a response, plots elongation
    ''' against strength in one of three ways: a Coulomb domain plot for masonry panel springs, a
    ''' backbone overlay for elasto-plastic springs, or the plain curve. A marker shows the current
    ''' step when it lies within the data.
    ''' </summary>
    Private Sub UpdateCurrentSpringGraph()
        CGraphSpring.Clear()

        If Me.CurrentSpring IsNot Nothing AndAlso Me.CurrentSpring.Response IsNot Nothing Then
            Me.SplitContainer8.Panel2Collapsed = True
            Me.SplitContainer7.Panel2Collapsed = True
            ' The Coulomb graph panel is opened here, and the two non-Coulomb branches below
            ' collapse it again.
            Me.SplitContainer9.Panel2Collapsed = False

            Dim l1 As NumericList
            Dim l2 As NumericList
            ' ConvertFromBase(1, unit) gives the display value of one base unit, which is used as
            ' a factor on the whole list. Strength is copied with factor 1 and stays in base units
            ' until a branch chooses force or stress.
            CurrentSpring.Response.Elongation.CopyDataToAnotherDataList(l1, Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionLen))
            CurrentSpring.Response.Strength.CopyDataToAnotherDataList(l2, 1)

            If TypeOf CurrentSpring.Response Is SpringResponseCoulomb AndAlso CurrentSpring.Spring.Owner.getAsPanel.getFormatType = formatType.MasonryPanel Then

                ' mostro il grafico dello spring coulomb
                SplitContainer9.Panel2Collapsed = False
                CGraphCoulomb.Clear()
                Me.CGraphCoulomb.ShowLegend(True)

                Dim p1 As Panel = CurrentSpring.Spring.Owner
                Dim mt As MasonryMaterial = p1.getMasonryMaterial


                Dim src As SpringResponseCoulomb = CurrentSpring.Response

                Dim l1n As NumericList = Nothing
                src.N.CopyDataToAnotherDataList(l1n, Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
                Dim l2n As NumericList = Nothing
                Dim l3n As NumericList = Nothing

                ' The shear domain is sampled from the minimum axial force to 1.5 times the
                ' maximum, so N between −20 and 10 gives the range −20 to 15. The domain is
                ' computed in base units and converted on the next line.
                mt.GetShearBackboneCurve(l2n, l3n, src.N.Min(), src.N.Max() * 1.5, p1, True)

                l2n.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))

                ' Index 1 scales both the load path and the domain by 2·CosA together with the
                ' unit conversion, turning the diagonal link force into shear. Index 0 plots the
                ' link force itself.
                If cbxForceOrStress.SelectedIndex = 1 Then
                    '0 F
                    '1 t
                    l2.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(2 * p1.CosA, Me.DimensionForce))
                    l3n.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(2 * p1.CosA, Me.DimensionForce))


                    Me.CGraphSpring.SetYAxisLabel("Shear, V [" & DimensionForce.UnitText(Me.Wall.model.CurrentUnits) & "]")
                    Me.CGraphCoulomb.SetYAxisLabel("Shear, V [" & DimensionForce.UnitText(Me.Wall.model.CurrentUnits) & "]")
                Else
                    '0 F
                    '1 V

                    l2.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
                    l3n.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))

                    Me.CGraphSpring.SetYAxisLabel("Diagonal Link Force F [" & DimensionForce.UnitText(Me.Wall.model.CurrentUnits) & "]")
                    Me.CGraphCoulomb.SetYAxisLabel("Diagonal Link Force F [" & DimensionForce.UnitText(Me.Wall.model.CurrentUnits) & "]")
                End If


                Me.CGraphCoulomb.Add("Shear Yielding Dominium", l2n, l3n, cGraph.cGraphColor.kRed)
                Me.CGraphCoulomb.Add("Load Path", l1n, l2, cGraph.cGraphColor.kBlue)
                Me.CGraphCoulomb.SetAutoAxisLimits()

                Dim xmincurve As Single
                Dim xmaxcurve As Single
                Dim ymincurve As Single
                Dim ymaxcurve As Single

                ' The Coulomb graph's automatic Y limits are copied to the spring graph, so both
                ' plots share the same vertical scale.
                Me.CGraphCoulomb.GetAxisLimits(xmincurve, xmaxcurve, ymincurve, ymaxcurve)

                Me.CGraphSpring.Add("", l1, l2, cGraph.cGraphColor.kBlue)
                Me.CGraphSpring.SetYAxisLimits(ymincurve, ymaxcurve)

                ' The load-path marker uses axial force for x and strength for y, and is drawn
                ' only when the current step lies within the recorded data.
                If Me.CAnalysisBar1.CurrentStep < l1n.NumOfData Then
                    Me.CGraphCoulomb.AddMarker("", l1n.Data(Me.CAnalysisBar1.CurrentStep), l2.Data(Me.CAnalysisBar1.CurrentStep), 10, cGraph.cGraphColor.kBlue, cGraphMarker.ShapeEnum.Circle)
                End If

                Me.CGraphCoulomb.ShowLegend(True)
                Me.CGraphCoulomb.Refresh()

            Else

                If CurrentSpring.Spring.SpringModel = Spring.SpringModelType.ElastoPlastic Then

                    Dim itrface As _Interface = CurrentSpring.Spring.Owner
                    Me.SplitContainer9.Panel2Collapsed = True

                    'Grafico della backbone

                    Dim xmin As Single
                    Dim xmax As Single
                    Dim ymin As Single
                    Dim ymax As Single

                    Me.CGraphSpring.GetAxisLimits(xmin, xmax, ymin, ymax)

                    Dim l3 As NumericList = Nothing
                    Dim l4 As NumericList = Nothing

                    ' The elongation range is converted back to base units for getBackBoneCurve,
                    ' and the resulting X values are converted to display units on the next line.
                    CurrentSpring.Response.getBackBoneCurve(l3, l4, Me.Wall.model.CurrentUnits.ConvertToBase(l1.Min(), Me.DimensionLen), Me.Wall.model.CurrentUnits.ConvertToBase(l1.Max(), Me.DimensionLen))
                    l3.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionLen))

                    ' Index 1 divides by the spring's transverse area to plot stress; index 0
                    ' plots force. The backbone and the response are scaled the same way.
                    If cbxForceOrStress.SelectedIndex = 1 Then
                        '0 F
                        '1 t
                        Dim a As Single = itrface.SpringTrasvArea()
                        l2.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForcePerArea) / a)
                        l4.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForcePerArea) / a)

                        Me.CGraphSpring.SetYAxisLabel("σ [" & DimensionForcePerArea.UnitText(Me.Wall.model.CurrentUnits) & "]")
                    Else
                        l2.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
                        l4.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
                        Me.CGraphSpring.SetYAxisLabel("F [" & DimensionForce.UnitText(Me.Wall.model.CurrentUnits) & "]")
                    End If


                    Me.CGraphSpring.Add("", l3, l4, cGraph.cGraphColor.kRed)
                    Me.CGraphSpring.SetAutoAxisLimits()
                    Me.CGraphSpring.Refresh()

                Else
                    Me.SplitContainer9.Panel2Collapsed = True

                    ' For other spring models, an interface owner can show force or stress, a
                    ' panel owner always shows force, and any other owner leaves strength in base
                    ' units.
                    If TypeOf CurrentSpring.Spring.Owner Is _Interface Then
                        Dim itrface As _Interface = CurrentSpring.Spring.Owner
                        If cbxForceOrStress.SelectedIndex = 1 Then
                            Dim a As Single = itrface.SpringTrasvArea()
                            l2.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForcePerArea) / a)
                            Me.CGraphSpring.SetYAxisLabel("σ [" & DimensionForcePerArea.UnitText(Me.Wall.model.CurrentUnits) & "]")
                        Else
                            l2.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
                            Me.CGraphSpring.SetYAxisLabel("F [" & DimensionForce.UnitText(Me.Wall.model.CurrentUnits) & "]")
                        End If
                    ElseIf TypeOf CurrentSpring.Spring.Owner Is Panel Then
                        l2.Multiply(Me.Wall.model.CurrentUnits.ConvertFromBase(1, Me.DimensionForce))
                        Me.CGraphSpring.SetYAxisLabel("F [" & DimensionForce.UnitText(Me.Wall.model.CurrentUnits) & "]")
                    End If

                    Me.CGraphSpring.SetAutoAxisLimits()

                End If

                ' In both non-Coulomb branches the response curve is added after any backbone,
                ' followed by the current-step marker when the step is within the data.
                Me.CGraphSpring.Add("", l1, l2, cGraph.cGraphColor.kBlue)

                If Me.CAnalysisBar1.CurrentStep < l1.NumOfData Then
                    Me.CGraphSpring.AddMarker("", l1.Data(Me.CAnalysisBar1.CurrentStep), l2.Data(Me.CAnalysisBar1.CurrentStep), 10, cGraph.cGraphColor.kBlue, cGraphMarker.ShapeEnum.Circle)
                End If
            End If
        End If
        ' The graph is refreshed even when no spring is selected, so the cleared graph is redrawn
        ' empty.
        Me.CGraphSpring.Refresh()
    End Sub


End Class
