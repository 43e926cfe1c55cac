' Paints the response view of the selected panels, bodies and frames, and handles zoom, focus and
' closing for that view. The Paint handler draws in layers: a background that shows focus, a first
' model pass, each element's outline, springs and arrows at the analysis bar's current step, the
' diagrams, then a second pass of point-mode interface springs and the highlighted and current
' springs, a second model pass, and finally a scale bar and legend in screen pixels. set_view
' fills each element's UniPoints and the ScaleX/ShiftX/ScaleY/ShiftY fields. ZoomAll and the wheel
' handler set the View transform that painting reads. Closing clears the back-links that panels,
' bodies and frames hold to their region objects.
Imports BaseLyr

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' Order matters because each layer is drawn over the earlier ones. Any exception is caught and
    ''' discarded, so painting stops partway through and leaves what was already drawn on screen.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        Try

            ' A white background means the picture has focus, and light gray means it does not.
            ' The click and combo handlers call Focus, so after using them the view turns white
            ' again.
            If PictureBox1.Focused Then
                e.Graphics.Clear(Color.White)
            Else
                e.Graphics.Clear(Color.LightGray)
            End If
            ' Pixel units and an identity transform are set before View.SetTransform, so the model
            ' transform is rebuilt from scratch on every paint rather than stacked on the previous
            ' one.
            e.Graphics.PageUnit = Drawing.GraphicsUnit.Pixel
            e.Graphics.ResetTransform()
            View.SetTransform(e.Graphics, False)

            ' The model is drawn twice, with False here and with True after all element graphics,
            ' so the two passes bracket the element, spring and diagram layers.
            DrawTheModel(e.Graphics, False)

            ' The first pass over the selected elements draws outlines, springs, node markers and
            ' arrows.
            For Each er As ERObject In SelectedElements

                Select Case er.Type
                    Case ERObject.ERType.Frame

                        If ShowFrames Then
                            Dim erf As ERFrameLine = er
                            Dim f As Frame = erf.Frame
                            ' A frame is drawn only when it has a history. Its line and hinge
                            ' states use the two end points that set_view stored in UniPoints.
                            If Not erf.FrameHistory Is Nothing Then
                                Dim Points(1) As PointF
                                For i As Int32 = 0 To 1
                                    Points(i) = New PointF(erf.UniPoints(i).X + 3, erf.UniPoints(i).Y + 3)
                                Next

                                e.Graphics.DrawLine(PenFrame, erf.UniPoints(0).X, erf.UniPoints(0).Y, erf.UniPoints(1).X, erf.UniPoints(1).Y)
                                If Not erf.FrameHistory Is Nothing AndAlso Not erf.FrameHistory.HingeHistories Is Nothing Then
                                    For h As Int32 = 0 To erf.FrameHistory.nHinges - 1
                                        ' Each hinge draws its state for the analysis bar's
                                        ' current step, placed along the frame's two end points.
                                        erf.FrameHistory.HingeHistories(h).Draw(e.Graphics, CAnalysisBar1.CurrentStep, erf.UniPoints(0).X, erf.UniPoints(0).Y, erf.UniPoints(1).X, erf.UniPoints(1).Y)
                                    Next
                                End If
                            End If
                        End If

                    ' A panel needs a history and exactly four UniPoints, which set_view fills for
                    ' panels.
                    Case ERObject.ERType.Panel

                        Dim erp As ERPanelRegion = er
                        Dim p As Panel = erp.Panel
                        If Not erp.PanelHistory Is Nothing Then
                            Dim Points(3) As PointF
                            For i As Int32 = 0 To 3
                                Points(i) = New PointF(erp.UniPoints(i).X + 3, erp.UniPoints(i).Y + 3)
                            Next
                            e.Graphics.DrawPolygon(PenPanel, erp.UniPoints)
                            If Not erp.Springs Is Nothing Then
                                ' The mode is set once before the loop and changed only by
                                ' interface springs. Any spring that follows an interface spring
                                ' in the same list is drawn with the last mode chosen.
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal
                                For Each sr As SpringReference In erp.Springs
                                    If sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                        ' In Point mode, interface springs are hidden in this
                                        ' pass. The second pass below draws them in Point mode
                                        ' over the diagrams.
                                        If InterfaceSpringsMode = SpringModeEnum.Point Then
                                            UsedInterfaceSpringsMode = SpringModeEnum.DontShow
                                        Else
                                            UsedInterfaceSpringsMode = InterfaceSpringsMode
                                        End If
                                    End If
                                    ' The two False flags here are the third and fourth arguments.
                                    ' The second pass sets these to True for the highlighted
                                    ' spring and the current spring.
                                    sr.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                                Next
                            End If
                            ' Each corner gets a 10-unit circle. Subtracting 5 from X and Y
                            ' centres the circle on the corner.
                            For i As Int32 = 0 To 3
                                e.Graphics.FillEllipse(BrushPanel, erp.UniPoints(i).X - 5, erp.UniPoints(i).Y - 5, 10, 10)
                                e.Graphics.DrawEllipse(PenPanel, erp.UniPoints(i).X - 5, erp.UniPoints(i).Y - 5, 10, 10)
                            Next
                            ' diArrows is a form-level list and is not tied to one region. With
                            ' several panels selected, the same arrows are drawn once for each
                            ' panel.
                            If Not diArrows Is Nothing Then
                                For Each a As diArrow In diArrows
                                    a.draw(e.Graphics)
                                Next
                            End If
                        End If

                    ' A body follows the panel path but can have any number of corners, because
                    ' set_view resizes its UniPoints to match the node count. Here the gate is
                    ' Springs rather than a history.
                    Case ERObject.ERType.Body

                        Dim erp As ERBodyRegion = er
                        Dim p As Body = erp.Body
                        If Not erp.Springs Is Nothing Then
                            Dim Points(erp.UniPoints.Count - 1) As PointF
                            For i As Int32 = 0 To erp.UniPoints.Count - 1
                                Points(i) = New PointF(erp.UniPoints(i).X + 3, erp.UniPoints(i).Y + 3)
                            Next
                            e.Graphics.DrawPolygon(PenPanel, erp.UniPoints)
                            If Not erp.Springs Is Nothing Then
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal
                                For Each sr As SpringReference In erp.Springs
                                    If sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                        If InterfaceSpringsMode = SpringModeEnum.Point Then
                                            UsedInterfaceSpringsMode = SpringModeEnum.DontShow
                                        Else
                                            UsedInterfaceSpringsMode = InterfaceSpringsMode
                                        End If
                                    End If
                                    sr.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                                Next
                            End If
                            For i As Int32 = 0 To erp.UniPoints.Count - 1
                                e.Graphics.FillEllipse(BrushPanel, erp.UniPoints(i).X - 5, erp.UniPoints(i).Y - 5, 10, 10)
                                e.Graphics.DrawEllipse(PenPanel, erp.UniPoints(i).X - 5, erp.UniPoints(i).Y - 5, 10, 10)
                            Next
                            If Not diArrows Is Nothing Then
                                For Each a As diArrow In diArrows
                                    a.draw(e.Graphics)
                                Next
                            End If
                        End If
                End Select
            Next

            ' The diagram index is counted by hand because Diagrams is enumerated. The diagram at
            ' position CurrentDiagram gets the alternate brushes, plus the segment at
            ' CurrentDiagramAbscissa.
            If Not Diagrams Is Nothing Then
                Dim ndia As Int32 = 0
                For Each dia As Diagram In Diagrams
                    If ndia = CurrentDiagram Then
                        dia.Draw(e.Graphics, PenDiagram, BrushDiagramPos1, BrushDiagramNeg1, 0)
                        dia.DrawSegment(e.Graphics, CurrentDiagramAbscissa)
                    Else
                        dia.Draw(e.Graphics, PenDiagram, BrushDiagramPos, BrushDiagramNeg, 0)
                    End If
                    ndia += 1
                Next
            End If

            ' The second pass runs after the diagrams so the springs it draws sit on top of them.
            ' Frames have no case in this pass.
            For Each er As ERObject In SelectedElements
                Select Case er.Type
                    Case ERObject.ERType.Panel

                        Dim erp As ERPanelRegion = er
                        Dim p As Panel = erp.Panel
                        If Not erp.PanelHistory Is Nothing Then
                            If Not erp.Springs Is Nothing Then
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal
                                For Each sr As SpringReference In erp.Springs
                                    If sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                        ' Only Point-mode interface springs are drawn here, which
                                        ' are the ones the first pass hid with DontShow.
                                        UsedInterfaceSpringsMode = InterfaceSpringsMode
                                        If InterfaceSpringsMode = SpringModeEnum.Point Then
                                            ' The out-of-plane (buckling, z) springs sit on the
                                            ' in-plane ones and are left out of the Point-mode
                                            ' interface drawing.
                                            If sr.Spring.SpringType <> Model.SpringType.TransvOut0 And sr.Spring.SpringType <> Model.SpringType.TransvOut1 Then
                                                sr.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ' The highlighted spring is drawn twice: first with the third flag
                            ' set, then with the last flag set. This happens once for each
                            ' selected panel that has a history.
                            If Not HighlightedSpring Is Nothing Then
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal
                                If HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                    UsedInterfaceSpringsMode = InterfaceSpringsMode
                                End If
                                HighlightedSpring.Draw(e.Graphics, CAnalysisBar1.CurrentStep, True, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                                HighlightedSpring.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, True)
                            End If
                            ' The current spring is drawn with the fourth flag set, after the
                            ' highlighted spring, so it appears on top when both are the same
                            ' spring.
                            If Not CurrentSpring Is Nothing Then
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal
                                If CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                    UsedInterfaceSpringsMode = InterfaceSpringsMode
                                End If
                                CurrentSpring.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, True, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                            End If
                        End If

                    Case ERObject.ERType.Body

                        Dim erp As ERBodyRegion = er
                        Dim p As Body = erp.Body
                        ' Bodies repeat the panel logic of this pass but are gated on Springs,
                        ' since a body region has no history check.
                        If Not erp.Springs Is Nothing Then
                            If Not erp.Springs Is Nothing Then
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal

                                For Each sr As SpringReference In erp.Springs
                                    If sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or sr.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                        UsedInterfaceSpringsMode = InterfaceSpringsMode
                                        If InterfaceSpringsMode = SpringModeEnum.Point Then
                                            If sr.Spring.SpringType <> Model.SpringType.TransvOut0 And sr.Spring.SpringType <> Model.SpringType.TransvOut1 Then
                                                sr.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                                            End If
                                        End If
                                    End If
                                Next
                            End If

                            If Not HighlightedSpring Is Nothing Then
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal
                                If HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or HighlightedSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                    UsedInterfaceSpringsMode = InterfaceSpringsMode
                                End If
                                HighlightedSpring.Draw(e.Graphics, CAnalysisBar1.CurrentStep, True, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                                HighlightedSpring.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, False, UsedInterfaceSpringsMode, DiagonalSpringsMode, True)
                            End If
                            If Not CurrentSpring Is Nothing Then
                                Dim UsedInterfaceSpringsMode As SpringModeEnum = SpringModeEnum.Normal
                                If CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLeft Or CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceLower Or CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceRight Or CurrentSpring.SpringType = SpringReference.SpringTypeEnum.PanelInterfaceUpper Then
                                    UsedInterfaceSpringsMode = InterfaceSpringsMode
                                End If
                                CurrentSpring.Draw(e.Graphics, CAnalysisBar1.CurrentStep, False, True, UsedInterfaceSpringsMode, DiagonalSpringsMode, False)
                            End If
                        End If
                End Select
            Next
            ' This is the second model pass, drawn over every element, spring and diagram.
            DrawTheModel(e.Graphics, True)

            ' ScalebarSet tells the legend code below to move up so it clears the bar.
            Dim ScalebarSet As Boolean = False
            ' The bar is built only when at least one diagram exists and some diagram value is
            ' non-zero.
            If Not Diagrams Is Nothing AndAlso Diagrams.Count > 0 Then
                Dim MaxAbs As Single = 0
                Dim tmin As Single, tmax As Single, tabs As Single
                Dim t1 As Single, t2 As Single
                For Each d As Diagram In Diagrams
                    If Not d.Data Is Nothing Then
                        ' Only the second and fourth outputs are kept, as tmax and tmin. For
                        ' example, min -30 and max 20 give MaxAbs 30.
                        d.FindMinMax(t1, tmax, t2, tmin)
                        If tmax > MaxAbs Then MaxAbs = tmax
                        If -tmin > MaxAbs Then MaxAbs = -tmin
                    End If
                Next
                ' MaxAbs serves only as a gate. If every diagram is all zeros, or has no Data, no
                ' bar is drawn.
                If MaxAbs > 0 Then
                    Dim VLabel As Single
                    Dim PenScala As New Drawing.Pen(Color.Black, 6)
                    Dim PenBarre As New Drawing.Pen(Color.Black, 2)
                    Dim FontScala As New Drawing.Font("Segoe UI", 12)
                    Dim GraphicsTransform0 As Drawing.Drawing2D.Matrix = e.Graphics.Transform

                    ' ScaleCosto is the number of pixels per diagram unit. It uses the first
                    ' diagram's Scale, so the bar matches diagrams that share that scale.
                    Dim ScaleCosto As Single = View.ScaleFactor * Diagrams.DiagramCollection(0).Scale
                    Dim heigt As Single = 100
                    Dim U As Single, SU As Single
                    ' MPot receives the chosen coefficient and MCof the chosen exponent. If no
                    ' candidate is accepted, the starting values give U = 10.
                    Dim MPot As Int32 = 10, MCof As Int32 = 0
                    Dim UOut As Single, DeltaOut As Single
                    Dim UtOut As Single, DeltaTOut As Single
                    ' The tolerance starts at the 100-pixel target, so a candidate is accepted
                    ' only if its length comes within 100 pixels of it.
                    DeltaTOut = heigt
                    Dim cof As Int32 = 10
                    ' The three loops try the coefficients 10, 5 and 2 at powers -5 to 5, and keep
                    ' the value whose drawn length is nearest 100 pixels. Because the test is
                    ' strict, ties keep the earlier candidate. For example, with ScaleCosto 0.8,
                    ' the value 100 draws 80 px (off by 20), beating 200 at 160 px and 50 at 40 px
                    ' (each off by 60).
                    For pot As Int32 = -5 To 5
                        U = cof * (10 ^ pot)
                        UOut = U * ScaleCosto
                        DeltaOut = System.Math.Abs(UOut - heigt)
                        If DeltaOut < DeltaTOut Then
                            MPot = cof : MCof = pot
                            DeltaTOut = DeltaOut
                        End If
                    Next
                    cof = 5
                    For pot As Int32 = -5 To 5
                        U = cof * (10 ^ pot)
                        UOut = U * ScaleCosto
                        DeltaOut = System.Math.Abs(UOut - heigt)
                        If DeltaOut < DeltaTOut Then
                            MPot = cof : MCof = pot
                            DeltaTOut = DeltaOut
                        End If
                    Next
                    cof = 2
                    For pot As Int32 = -5 To 5
                        U = cof * (10 ^ pot)
                        UOut = U * ScaleCosto
                        DeltaOut = System.Math.Abs(UOut - heigt)
                        If DeltaOut < DeltaTOut Then
                            MPot = cof : MCof = pot
                            DeltaTOut = DeltaOut
                        End If
                    Next
                    ' This is the chosen round value and its length in pixels.
                    U = MPot * (10 ^ MCof)
                    UOut = U * ScaleCosto
                    ' The bar is capped at the client height and at a tenth of the client width;
                    ' when capped, U is recomputed so the label matches the drawn length.
                    If UOut > PictureBox1.ClientSize.Height Then
                        UOut = PictureBox1.ClientSize.Height
                        U = UOut / ScaleCosto
                    End If
                    ' As an example, a client width of 600 caps the bar at 60 px. An 80 px bar
                    ' becomes 60 px, and with ScaleCosto 0.8 the label value U becomes 75.
                    If UOut > PictureBox1.ClientSize.Width / 10 Then
                        UOut = PictureBox1.ClientSize.Width / 10
                        U = UOut / ScaleCosto
                    End If

                    ' The bar is drawn in raw pixels, anchored 50 px from the left and bottom
                    ' edges. The model transform is saved and restored afterwards.
                    e.Graphics.ResetTransform()
                    ' The bar is a thick line. Its end ticks and middle tick are 25 px tall, and
                    ' its quarter ticks are 20 px.
                    e.Graphics.DrawLine(PenScala, 50, PictureBox1.ClientSize.Height - 50, 50 + UOut, PictureBox1.ClientSize.Height - 50)
                    e.Graphics.DrawLine(PenBarre, 50, PictureBox1.ClientSize.Height - 50, 50, PictureBox1.ClientSize.Height - 75)
                    e.Graphics.DrawLine(Pens.Black, 50 + UOut / 4, PictureBox1.ClientSize.Height - 50, 50 + UOut / 4, PictureBox1.ClientSize.Height - 70)
                    e.Graphics.DrawLine(Pens.Black, 50 + UOut / 2, PictureBox1.ClientSize.Height - 50, 50 + UOut / 2, PictureBox1.ClientSize.Height - 75)
                    e.Graphics.DrawLine(Pens.Black, 50 + 3 * UOut / 4, PictureBox1.ClientSize.Height - 50, 50 + 3 * UOut / 4, PictureBox1.ClientSize.Height - 70)
                    e.Graphics.DrawLine(PenBarre, 50 + UOut, PictureBox1.ClientSize.Height - 50, 50 + UOut, PictureBox1.ClientSize.Height - 75)
                    e.Graphics.DrawString("0", FontScala, Drawing.Brushes.Black, 50, PictureBox1.ClientSize.Height - 75, BaseMain.sfCenterDown)
                    ' U is in base units and is converted to DimensionUnits for the label at the
                    ' right end of the bar.
                    VLabel = Wall.model.CurrentUnits.ConvertFromBase(U, DimensionUnits)
                    e.Graphics.DrawString(UtilBase.FormatStd(VLabel) + " " + UnitsString, FontScala, Drawing.Brushes.Black, 50 + UOut, PictureBox1.ClientSize.Height - 75, BaseMain.sfLeftDown)
                    ' These GDI objects are created on every paint, so they are disposed here
                    ' after use.
                    PenScala.Dispose()
                    PenBarre.Dispose()
                    FontScala.Dispose()

                    e.Graphics.Transform = GraphicsTransform0
                    ScalebarSet = True
                End If
            End If

            ' The legend is drawn only when something is selected. It sits 50 px above the bottom,
            ' or 130 px when the scale bar occupies that space.
            If ShowLegend Then
                If SelectedElements.Count > 0 Then
                    Dim Y As Int32 = 50
                    If ScalebarSet Then Y = 130
                    Dim GraphicsTransform0 As Drawing.Drawing2D.Matrix = e.Graphics.Transform
                    e.Graphics.ResetTransform()
                    ' The transform is reset so the legend is placed in client pixels, and the
                    ' model transform is restored afterwards.
                    Legend.Draw(e.Graphics, 50, PictureBox1.ClientRectangle.Bottom - Y, 0, BaseLyr.VLegendBase.Alignment.Left, False, False, -1)
                    e.Graphics.Transform = GraphicsTransform0
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The distance between the interface's two nodes is computed, and the shared BaseMain.sfCenter
    ''' format is set to centre on both axes. That setting persists for every other user of the
    ''' shared format.
    ''' </summary>
    Private Sub DrawInterface(gr As Drawing.Graphics, pi As PanelInterfaceInfo)
        Dim D As Single = UtilModel.DistanceBetween(pi._Interface.Node(0), pi._Interface.Node(1))
        BaseMain.sfCenter.Alignment = Drawing.StringAlignment.Center
        BaseMain.sfCenter.LineAlignment = Drawing.StringAlignment.Center

    End Sub

    Private Sub ToolStripComboBox2_RightToLeftChanged(sender As Object, e As EventArgs)
    End Sub
    ''' <summary>
    ''' Nothing happens while Suspend2 is set. Otherwise the diagrams are rebuilt, the current
    ''' element's model is redrawn, and focus returns to the picture.
    ''' </summary>
    Private Sub ToolStripComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs)
        If Not Suspend2 Then
            UpdateAllDiagrams()
            If Not CurrentElement Is Nothing Then
                CurrentElement.Model.RidisegnaTutto()
            End If
            PictureBox1.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Unlike the handler above, this one has no Suspend2 guard.
    ''' </summary>
    Private Sub ToolStripComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs)
        UpdateAllDiagrams()
        PictureBox1.Focus()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing aborts a loading thread that is still running and stops the results timer. It gives
    ''' pre-filtering back to the main form and clears this form's registration.
    ''' </summary>
    Private Sub frmElementResponse_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If LoadingInProgress Then LoadingThread.Abort()
        tmrResults.Stop()

        BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.None
        BaseMain.PreFilteringForm = BaseMain.frmMain

        ui.frmElementResponse = Nothing
        ' Each panel, body and frame of every wall drops its link to a region object, so none of
        ' them keeps pointing at regions of the closed form.
        For Each wa As Wall In ui.model.Elements.Walls
            For Each p As Panel In wa.Elements.Panels
                p.erp = Nothing
            Next
            For Each p As Body In wa.Elements.Bodies
                p.erb = Nothing
            Next
            For Each p As Frame In wa.Elements.Frames
                p.erf = Nothing
            Next
        Next
    End Sub

    Private Sub frmElementResponse_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Zooming is around the cursor and applies only while inPicture is set. Wheel up scales by 3/2
    ''' and wheel down by 2/3, so one step each way restores the scale.
    ''' </summary>
    Private Sub frmElementResponse_MouseWheel(sender As Object, e As MouseEventArgs) Handles Me.MouseWheel
        If inPicture Then
            Dim x0 As Single = e.X, y0 As Single = e.Y
            Dim sf As Single
            If e.Delta > 0 Then
                sf = 3 / 2
            Else
                sf = 2 / 3
            End If

            View.ScaleFactor *= sf
            Dim OldPanX As Single = View.PanX, OldPanY As Single = View.PanY
            ' The pan changes by (cursor - pan)(sf - 1). If View.Pan adds its offsets, the new pan
            ' is cursor - sf(cursor - old pan), which keeps the point under the cursor fixed. For
            ' example, cursor 400, PanX 100 and sf 1.5 give a new PanX of -50, and the point that
            ' was at 400 is still at 400.
            Dim DeltaPanX As Single = (x0 - OldPanX) * (sf - 1)
            Dim DeltaPanY As Single = (y0 - OldPanY) * (sf - 1)
            View.Pan(-DeltaPanX, -DeltaPanY)
            Me.Refresh()
        End If
    End Sub

    Private Sub frmElementResponse_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' This fills the element's UniPoints with its nodes in local 2D coordinates. It also sets
    ''' ScaleX/ScaleY and ShiftX/ShiftY so the element's bounding box maps onto FreeB by FreeH.
    ''' </summary>
    Private Sub set_view(er As ERObject)
        Select Case er.Type
            Case ERObject.ERType.Panel

                Dim erp As ERPanelRegion = er
                Dim p As Panel = erp.Panel

                ' Panel corners are converted into the wall's reference system, and only x and y
                ' are kept.
                Dim c1 As Vector3F = p.Wall.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(0).GetAsVector3F)
                Dim c2 As Vector3F = p.Wall.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(1).GetAsVector3F)
                Dim c3 As Vector3F = p.Wall.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(2).GetAsVector3F)
                Dim c4 As Vector3F = p.Wall.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(3).GetAsVector3F)

                ' The panel path writes four slots without resizing UniPoints, so the array must
                ' already hold at least four points.
                er.UniPoints(0) = New PointF(c1.x, c1.y)
                er.UniPoints(1) = New PointF(c2.x, c2.y)
                er.UniPoints(2) = New PointF(c3.x, c3.y)
                er.UniPoints(3) = New PointF(c4.x, c4.y)

                Dim xMin As Single = UtilBase.Min(c1.x, c2.x, c3.x, c4.x)
                Dim xMax As Single = UtilBase.Max(c1.x, c2.x, c3.x, c4.x)
                Dim yMin As Single = UtilBase.Min(c1.y, c2.y, c3.y, c4.y)
                Dim yMax As Single = UtilBase.Max(c1.y, c2.y, c3.y, c4.y)

                ' For example, x from 2 to 6 with FreeB 200 gives ScaleX 50 and ShiftX 100, so x =
                ' 2 maps to 0. A zero extent divides by zero, which for Single gives infinity or
                ' NaN rather than an exception.
                ScaleX = FreeB / (xMax - xMin)
                ShiftX = xMin * ScaleX
                ScaleY = FreeH / (yMax - yMin)
                ShiftY = yMin * ScaleY

            Case ERObject.ERType.Body
                Dim erp As ERBodyRegion = er
                Dim p As Body = erp.Body

                ' UniPoints is resized to the body's node count, which the paint code's loops then
                ' follow.
                ReDim er.UniPoints(p.ComputationalNode.Length - 1)
                Dim xMin, xMax, yMin, yMax As Single
                For i As Int32 = 0 To p.ComputationalNode.Length - 1
                    Dim pc As Vector3F = p.Wall.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(i).GetAsVector3F)
                    er.UniPoints(i) = New PointF(pc.x, pc.y)
                    ' The first node seeds all four bounds, and later nodes widen them.
                    If i = 0 Then
                        xMin = pc.x : xMax = pc.x : yMin = pc.y : yMax = pc.y
                    Else
                        xMin = UtilBase.Min(xMin, pc.x)
                        xMax = UtilBase.Max(xMax, pc.x)
                        yMin = UtilBase.Min(yMin, pc.y)
                        yMax = UtilBase.Max(yMax, pc.y)
                    End If
                Next
                ScaleX = FreeB / (xMax - xMin)
                ShiftX = xMin * ScaleX
                ScaleY = FreeH / (yMax - yMin)
                ShiftY = yMin * ScaleY

            Case ERObject.ERType.Frame
                Dim erf As ERFrameLine = er
                Dim f As Frame = erf.Frame
                Dim w As Surface = Wall
                Dim c1 As Vector3F, c2 As Vector3F
                ' A frame flagged Modeler3D uses its own main reference system. Other frames use
                ' the form's Wall reference system.
                If f.Modeler3D Then
                    c1 = f.MainReferenceSystem.ConvertFromGlobal(f.ComputationalNode(0).GetAsVector3F)
                    c2 = f.MainReferenceSystem.ConvertFromGlobal(f.ComputationalNode(1).GetAsVector3F)
                Else
                    c1 = w.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(0).GetAsVector3F)
                    c2 = w.GetReferenceSystem.ConvertFromGlobal(f.ComputationalNode(1).GetAsVector3F)
                End If

                er.UniPoints(0) = New PointF(c1.x, c1.y)
                er.UniPoints(1) = New PointF(c2.x, c2.y)

                Dim xMin As Single = UtilBase.Min(c1.x, c2.x)
                Dim xMax As Single = UtilBase.Max(c1.x, c2.x)
                Dim yMin As Single = UtilBase.Min(c1.y, c2.y)
                Dim yMax As Single = UtilBase.Max(c1.y, c2.y)

                ' A frame parallel to one axis has a zero extent on the other axis, so that axis's
                ' scale comes from dividing by zero.
                ScaleX = FreeB / (xMax - xMin)
                ShiftX = xMin * ScaleX
                ScaleY = FreeH / (yMax - yMin)
                ShiftY = yMin * ScaleY
            ' A restraint sets neither points nor scales.
            Case ERObject.ERType.Restraint

        End Select
    End Sub

    ''' <summary>
    ''' This fits the computed extent to the picture at 80% of the tighter ratio. For example, an
    ''' 800x600 picture and a 10x5 extent give ratios 80 and 120, so the scale is 64.
    ''' </summary>
    Private Sub ZoomAll(Element As Boolean)
        ComputeExtension(Element)

        Dim margin As Single = 1
        Dim w As Single = View.Extension.XExtent, h As Single = View.Extension.YExtent
        ' With margin at 1, xc is simply the extent's horizontal centre. yc is its vertical
        ' centre.
        Dim xc As Single = w * margin / 2 + View.Extension.xmin, yc As Single = h / 2 + View.Extension.ymin

        Dim Sfw As Single = PictureBox1.Width / w, Sfh As Single = PictureBox1.Height / h
        Dim sf As Single
        If Sfw > Sfh Then
            sf = Sfh * 0.8
        Else
            sf = Sfw * 0.8
        End If
        View.ScaleFactor = sf
        ' The pan places the extent's centre at the picture's centre. Y adds sf*yc, so the screen
        ' y axis runs opposite to model y.
        View.PanX = PictureBox1.Width / 2 - sf * xc
        View.PanY = PictureBox1.Height / 2 + sf * yc
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Focus makes the next paint use the white background. TreeViewClick is cleared so later
    ''' handlers treat the focus as coming from the picture.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        PictureBox1.Focus()
        TreeViewClick = False
    End Sub

    ''' <summary>
    ''' Moving the track bar repaints when diagrams exist.
    ''' </summary>
    Private Sub TrackBar1_ValueChanged(sender As Object, e As EventArgs)
        If Not Diagrams Is Nothing Then
            For Each dia As Diagram In Diagrams
            Next
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' This widens the running OverallMinimum and OverallMaximum. They must be reset before a new
    ''' scan, because values are only ever pushed outward.
    ''' </summary>
    Public Sub CheckOverallExtrema(value As Single)
        If value > OverallMaximum Then OverallMaximum = value
        If value < OverallMinimum Then OverallMinimum = value
    End Sub
    ''' <summary>
    ''' The diagram's data min and max are refreshed before being fed in, so stale extrema are not
    ''' used.
    ''' </summary>
    Private Sub CheckOverallExtrema(dia As Diagram)
        dia.Data.UpdateMinMax()
        CheckOverallExtrema(dia.Data.Min)
        CheckOverallExtrema(dia.Data.Max)
    End Sub

    ''' <summary>
    ''' Moving this track bar rebuilds all diagrams, like the combo handlers above.
    ''' </summary>
    Private Sub TrackBar2_ValueChanged(sender As Object, e As EventArgs)
        UpdateAllDiagrams()
    End Sub

End Class
