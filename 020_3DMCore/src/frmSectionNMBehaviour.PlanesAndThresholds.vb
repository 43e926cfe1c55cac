' Draws and switches the section's N–M2–M3 interaction views: three 2D plots (NM3, NM2, M3M2) and
' one 3D graph (CGraphNMM), all sharing the CurrentPlane state and the toolbar toggles. Moving
' from the 3D view to a 2D plane is deferred: the click stores a CameraArrivedAction and starts a
' camera move, and CGraphNMM_CameraArrived finishes the switch once the move ends. Dragging a
' threshold in any 2D plot is mirrored into the other two plots by matching marks, and its
' Nmin/Nmax values feed SecantNmin/SecantNmax. An optional hinge time history is overlaid on every
' view as a series plus a marker at the current step, and its visibility is toggled by name
' lookup.
Imports BaseLyr
Imports dxi
Imports Res3dm
Imports ThemeManagementUI
Imports lang3dm
Imports BelleLio
Imports LicenseUti

Partial Public Class frmSectionNMBehaviour
    Inherits FormBase

    'Iso

#Region "History"

    ''' <summary>
    ''' Overlays the hinge history on the view for the given plane only, so it must be called once
    ''' per plane to fill all views. Any series or marker with the same name is removed first, so
    ''' repeated calls replace the overlay instead of stacking copies.
    ''' </summary>
    Public Sub AddHingeHistoryToGraph(ByVal plane As PMMPlane)
        If Me.HingeHistory Is Nothing Then Exit Sub

        ' Marks every stored entry as valid and puts the write cursor at the end, so the whole
        ' recorded history counts as data before it is plotted.
        Me.HingeHistory.N.SetAllValid()
        Me.HingeHistory.M2.SetAllValid()
        Me.HingeHistory.M3.SetAllValid()
        Me.HingeHistory.N.NextEntry = Me.HingeHistory.N.NumOfData
        Me.HingeHistory.M2.NextEntry = Me.HingeHistory.M2.NumOfData
        Me.HingeHistory.M3.NextEntry = Me.HingeHistory.M3.NumOfData

        'Metto i valori M2', M3' ( M2' = -M2). Questo serve per poter visualizzare il grafico
        'come si farebbe per l'acciaio (nel piano distorto)
        Dim M2p As NumericList = Me.HingeHistory.M2.CopyWithSignInvertion
        Dim M3p As NumericList = Me.HingeHistory.M3.CopyWithSignInvertion

        ' The sign-inverted copies are already made by this point, but nothing is drawn when the
        ' history has no entries.
        If Me.HingeHistory.N.NumOfData = 0 Then Exit Sub
        Dim istep As Integer = Me.CurrentResponseStep
        ' A response step beyond the recorded history falls back to step 0, so the marker indexes
        ' below stay in range.
        If istep > (Me.HingeHistory.N.NumOfData - 1) Then istep = 0

        Dim exMinMaxL As New Vector2F(5, 5, 0, False)
        Select Case plane
            Case PMMPlane.PlaneNM3
                CGraphNM3.RemoveSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg018"))
                CGraphNM3.RemoveMarker(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg019"))
                ' NM3 plot: N on the horizontal axis and the sign-inverted M3 on the vertical
                ' axis.
                CGraphNM3.Add(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg020"), Me.HingeHistory.N, M3p, cGraph.cGraphColor.Green, 1.0F, 1.0F, False, "", Nothing, 0, 10, -1, -1, 0, exMinMaxL, "", Nothing, True)
                ' The marker sits at the current step, and its colour comes from the spring state
                ' recorded at that same step.
                CGraphNM3.AddMarker(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg021"), Me.HingeHistory.N.Data(istep), M3p.Data(istep), 15, cGraphS.GetSpringStateColor(Me.HingeHistory.State.data(istep)), cGraphMarker.ShapeEnum.Sqare, 0, 0, 999, cGraph.cGraphColor.Red, 5)
            Case PMMPlane.PlaneNM2
                CGraphNM2.RemoveSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg022"))
                CGraphNM2.RemoveMarker(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg023"))
                ' NM2 plot: N against the sign-inverted M2, built the same way as the NM3 case.
                CGraphNM2.Add(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg024"), Me.HingeHistory.N, M2p, cGraph.cGraphColor.Green, 1.0F, 1.0F, False, "", Nothing, 0, 10, -1, -1, 0, exMinMaxL, "", Nothing, True)
                CGraphNM2.AddMarker(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg025"), Me.HingeHistory.N.Data(istep), M2p.Data(istep), 15, cGraphS.GetSpringStateColor(Me.HingeHistory.State.data(istep)), cGraphMarker.ShapeEnum.Sqare, 0, 0, 999, cGraph.cGraphColor.Red, 5)
            Case PMMPlane.PlaneM3M2
                CGraphM3M2.RemoveSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg026"))
                CGraphM3M2.RemoveMarker((Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg027")))
                ' M3M2 plot: the inverted M3 is on the horizontal axis and the inverted M2 on the
                ' vertical one, so N does not appear in this view.
                CGraphM3M2.Add((Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg028")), M3p, M2p, cGraph.cGraphColor.Green, 1.0F, 1.0F, False, "", Nothing, 0, 10, -1, -1, 0, exMinMaxL, "", Nothing, True)
                CGraphM3M2.AddMarker((Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg029")), M3p.Data(istep), M2p.Data(istep), 15, cGraphS.GetSpringStateColor(Me.HingeHistory.State.data(istep)), cGraphMarker.ShapeEnum.Sqare, 0, 0, 999, cGraph.cGraphColor.Red, 5)
            Case PMMPlane.ThreeDimensional

                'Show the result in the 3D space
                Me.CGraphNMM.RemoveSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg030"))
                ' Both the old 3D series and the old mesh are removed under the same pair of names
                ' that the time-history visibility toggle later looks up.
                Me.CGraphNMM.RemoveMetaMesh(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg031"))
                Dim radius As Single = 1000 'forced value in order to have the same ratio with the 2D
                ' The 3D axes are x = M3', y = M2', z = N. This mapping is why the NM3 camera uses
                ' SetZX, NM2 uses SetZY and M3M2 uses SetXY.
                Me.CGraphNMM.AddSeries(M3p, M2p, Me.HingeHistory.N, Nothing, Nothing, 1, 1, 1, Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg032"), DXiView.MaterialEnum.Green, radius, -1, Nothing)

                ' Min and Max are refreshed first so the sphere size below is computed from the
                ' current copies.
                M3p.UpdateMinMax()
                M2p.UpdateMinMax()
                ' The sphere size is one twentieth of the largest absolute moment. For example,
                ' M3' in [-400, 300] and M2' in [-100, 200] give 400 / 20 = 20.
                Dim sfera As Single = Math.Max(Math.Max(Math.Abs(M3p.Max), Math.Abs(M3p.Min)), Math.Max(Math.Abs(M2p.Max), Math.Abs(M2p.Min))) / 20.0F
                ' The coordinates are rounded to integers by CInt before the point is placed. Its
                ' colour and material both follow the spring state at the current step.
                Me.CGraphNMM.AddPoint(CInt(M3p.Data(istep)), CInt(M2p.Data(istep)), CInt(Me.HingeHistory.N.Data(istep)), sfera, 25, cGraph.GetColor(cGraphS.GetSpringStateColor(Me.HingeHistory.State.data(istep)), False), UtilModel.SpringStateMaterial(Me.HingeHistory.State.data(istep)), Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg033"))

        End Select

    End Sub
#End Region

    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs)

    End Sub

#Region "Cambi di faccia"

    'passa al piano nm3
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        ' From the 3D view, the plane switch waits for the camera move; CGraphNMM_CameraArrived
        ' calls SwitchToPlaneNM3 when the move ends. From any 2D plane the switch happens at once.
        If Me.CurrentPlane = PMMPlane.ThreeDimensional Then
            Me.CameraArrivedAction = CameraArrivedActionEnum.GoToPlaneNM3
            ' The order matters: prepare the move, set the target orientation, fit the zoom
            ' without moving, then start the move with MoveNow.
            Me.CGraphNMM.Camera.PrepareToMoveG(Me.CGraphNMM)
            Me.CGraphNMM.Camera.SetZX(False)
            Me.CGraphNMM.ZoomAll_nomoving(0.0F)
            Me.CGraphNMM.Camera.MoveNow()
        Else
            SwitchToPlaneNM3()
        End If
    End Sub

    ''' <summary>
    ''' Collapsing Panel2 also expands Panel1, because a SplitContainer cannot collapse both panels.
    ''' Panel2's visibility is what gates the 3D idle loop and the wheel zoom.
    ''' </summary>
    Private Sub SwitchToPlaneNM3()
        Me.CurrentPlane = PMMPlane.PlaneNM3

        Me.SplitContainer1.Panel2Collapsed = True

        ' Exactly one of the four view buttons stays checked. Each Switch method and the 3D button
        ' set all four.
        Me.ToolStripButton1.Checked = True
        Me.ToolStripButton6.Checked = False
        Me.ToolStripButton7.Checked = False
        Me.ToolStripButton8.Checked = False

        ' UpdateButtons is called after CurrentPlane is set, because the buttons and captions it
        ' shows depend on that value.
        Me.UpdateButtons()

        Me.CGraphNM3.Visible = True
        Me.CGraphNM2.Visible = False
        Me.CGraphM3M2.Visible = False
        ' Only the plot for the chosen plane is made visible and docked to fill the panel; the
        ' other two are hidden.
        Me.CGraphNM3.Dock = DockStyle.Fill
    End Sub

    'passa al piano nm2
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' Same deferred camera move as for NM3, but the target looks at the Z (N) and Y (M2')
        ' axes.
        If Me.CurrentPlane = PMMPlane.ThreeDimensional Then
            Me.CameraArrivedAction = CameraArrivedActionEnum.GoToPlaneNM2
            Me.CGraphNMM.Camera.PrepareToMoveG(Me.CGraphNMM)
            Me.CGraphNMM.Camera.SetZY(False)
            Me.CGraphNMM.ZoomAll_nomoving(0.0F)
            Me.CGraphNMM.Camera.MoveNow()
        Else
            SwitchToPlaneNM2()
        End If
    End Sub

    Private Sub SwitchToPlaneNM2()
        Me.CurrentPlane = PMMPlane.PlaneNM2

        Me.SplitContainer1.Panel2Collapsed = True

        Me.ToolStripButton1.Checked = False
        Me.ToolStripButton6.Checked = True
        Me.ToolStripButton7.Checked = False
        Me.ToolStripButton8.Checked = False

        Me.UpdateButtons()

        Me.CGraphNM3.Visible = False
        Me.CGraphNM2.Visible = True
        Me.CGraphM3M2.Visible = False
        Me.CGraphNM2.Dock = DockStyle.Fill
    End Sub

    'passa al piano m3m2
    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        ' Same deferred camera move, aimed at the X (M3') and Y (M2') axes.
        If Me.CurrentPlane = PMMPlane.ThreeDimensional Then
            Me.CameraArrivedAction = CameraArrivedActionEnum.GoToPlaneM3M2
            Me.CGraphNMM.Camera.PrepareToMoveG(Me.CGraphNMM)
            Me.CGraphNMM.Camera.SetXY(False)
            Me.CGraphNMM.ZoomAll_nomoving(0.0F)
            Me.CGraphNMM.Camera.MoveNow()
        Else
            SwitchToPlaneM3M2()
        End If
    End Sub

    Private Sub SwitchToPlaneM3M2()

        Me.CurrentPlane = PMMPlane.PlaneM3M2

        Me.SplitContainer1.Panel2Collapsed = True

        Me.ToolStripButton1.Checked = False
        Me.ToolStripButton6.Checked = False
        Me.ToolStripButton7.Checked = True
        Me.ToolStripButton8.Checked = False

        Me.UpdateButtons()

        Me.CGraphNM3.Visible = False
        Me.CGraphNM2.Visible = False
        Me.CGraphM3M2.Visible = True
        Me.CGraphM3M2.Dock = DockStyle.Fill
    End Sub

    'Chiude il diagramma
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ' When the owner is an edit frame, its previous context is restored first; the 3D graph is
        ' then disposed before the form itself.
        If Me.Owner IsNot Nothing AndAlso TypeOf Me.Owner Is frmEditFrame Then
            CType(Me.Owner, frmEditFrame).SetPreviusContext()
        End If
        Me.CGraphNMM.Dispose()
        ' Disposing the form also ends the Idle loop, which checks IsDisposed on every pass.
        Me.Dispose()
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        ' Rebuilds the 3D domain first. The camera then starts aligned to the 2D plane being left,
        ' so the view keeps the same orientation at the change.
        Me.Generate3DDominium(True)

        ' CurrentPlane is read here, before it is set to ThreeDimensional. If the 3D view is
        ' already active, no case matches and the camera keeps its orientation.
        Select Case Me.CurrentPlane
            Case PMMPlane.PlaneNM3
                Me.CGraphNMM.Camera.SetZX(True)
            Case PMMPlane.PlaneNM2
                Me.CGraphNMM.Camera.SetZY(True)
            Case PMMPlane.PlaneM3M2
                Me.CGraphNMM.Camera.SetXY(True)
        End Select
        Me.CGraphNMM.ZoomAll_nomoving(0.0F)
        Me.CurrentPlane = PMMPlane.ThreeDimensional
        Me.ToolStripButton1.Checked = False
        Me.ToolStripButton6.Checked = False
        Me.ToolStripButton7.Checked = False
        Me.ToolStripButton8.Checked = True

        Me.UpdateButtons()

        ' Collapsing Panel1 expands Panel2 and hides the 2D plots. This visible Panel2 is what
        ' lets Idle and TryMouseWheelZoom drive the 3D graph.
        Me.SplitContainer1.Panel1Collapsed = True
    End Sub

    Private Sub UpdateButtons()
        ' The 3D view shows the iso, plane and value toggles (10–14) and hides the contour and
        ' computed-point toggles. Every 2D plane does the reverse.
        If Me.CurrentPlane = PMMPlane.ThreeDimensional Then
            Me.ToolStripButton10.Visible = True
            Me.ToolStripButton11.Visible = True
            Me.ToolStripButton12.Visible = True
            Me.ToolStripButton13.Visible = True
            Me.ToolStripButton14.Visible = True

            Me.ToolStripButton16.Visible = False
            Me.ToolStripButton15.Visible = False
            Me.ToolStripLabel20.Visible = True
            Me.ToolStripButton17.Visible = False
        Else
            Me.ToolStripButton10.Visible = False
            Me.ToolStripButton11.Visible = False
            Me.ToolStripButton12.Visible = False
            Me.ToolStripButton13.Visible = False
            Me.ToolStripButton14.Visible = False

            Me.ToolStripButton16.Visible = True
            Me.ToolStripButton15.Visible = True
            Me.ToolStripLabel20.Visible = True
            Me.ToolStripButton17.Visible = True

            'Aggiorno il testo dei pulsanti "loaded" e "unloaded"
            If Me.CurrentPlane = PMMPlane.PlaneNM2 Then
                Me.ToolStripButton16.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg034")
                Me.ToolStripButton15.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg035")
            ElseIf Me.CurrentPlane = PMMPlane.ThreeDimensional Then
                Me.ToolStripButton16.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg036")
                Me.ToolStripButton15.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg037")
            Else
                Me.ToolStripButton16.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg038")
                Me.ToolStripButton15.Text = Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg039")
            End If
        End If

        ' The check states are re-synced from the flags on every call, so the contour handlers
        ' only need to flip a flag and call this method.
        Me.ToolStripButton16.Checked = ShowContourPositive
        Me.ToolStripButton15.Checked = ShowContourNegative
        Me.ToolStripButton17.Checked = ShowComputedPoints

        'Time History
        If Not Me.CGraphNM3.FindSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg040")) Is Nothing Then
            Me.ToolStripButton19.Enabled = True
            Me.ToolStripButton19.Checked = Me.ShowTimeHistoryResponse
        Else
            Me.ToolStripButton19.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shown starts the idle loop, so this handler does not return until the loop ends.
    ''' </summary>
    Private Sub frmSectionNMBehaviour_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.Idle()
    End Sub

    ''' <summary>
    ''' Pumps the form in a loop until it is disposed or the 3D graph's Idle returns False. The 3D
    ''' graph is driven only when the first tab is selected and Panel2 is visible; otherwise pending
    ''' messages are processed with DoEvents. Sleep(1) stops the loop from spinning at full CPU.
    ''' </summary>
    Private Sub Idle()
        Dim bCont As Boolean = True
        While bCont AndAlso Not Me.IsDisposed
            If Me.TabControl1.SelectedIndex = 0 And Not Me.SplitContainer1.Panel2Collapsed Then
                bCont = Me.CGraphNMM.Idle()
            Else
                Application.DoEvents()
            End If
            System.Threading.Thread.Sleep(1)
        End While
    End Sub

    'Zoom con mouse
    Public Function TryMouseWheelZoom(delta As Integer) As Boolean
        Dim x As Single = Control.MousePosition.X
        Dim y As Single = Control.MousePosition.Y
        Dim bRet As Boolean

        ' Wheel zoom is handed to the 3D graph only under the same visibility condition the idle
        ' loop uses; in any other case the method returns False.
        If Me.TabControl1.SelectedIndex = 0 AndAlso Not Me.SplitContainer1.Panel2Collapsed Then
            bRet = Me.CGraphNMM.TryMouseWheelZoom(delta)
        End If

        Return bRet
    End Function

    'Mostra i piani
    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        Me.Generate3DDominium(False)
    End Sub

    ''' <summary>
    ''' Each iso toggle flips its flag, mirrors the flag on the button, and rebuilds the 3D domain
    ''' so the change takes effect.
    ''' </summary>
    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        Me.IsoN = Not Me.IsoN
        Me.ToolStripButton10.Checked = Me.IsoN
        Me.Generate3DDominium(False)
    End Sub

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click
        Me.IsoM3 = Not Me.IsoM3
        Me.ToolStripButton11.Checked = Me.IsoM3
        Me.Generate3DDominium(False)
    End Sub

    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click
        Me.IsoM2 = Not Me.IsoM2
        Me.ToolStripButton12.Checked = Me.IsoM2
        Me.Generate3DDominium(False)
    End Sub

    ''' <summary>
    ''' ShowPlanes and ShowValues share one button-sync method; the domain is then rebuilt.
    ''' </summary>
    Private Sub ToolStripButton13_Click(sender As Object, e As EventArgs) Handles ToolStripButton13.Click
        Me.ShowPlanes = Not Me.ShowPlanes
        Me.UpdateShowPlanesButtons()
        Me.Generate3DDominium(False)
    End Sub
    Private Sub ToolStripButton14_Click(sender As Object, e As EventArgs) Handles ToolStripButton14.Click
        Me.ShowValues = Not Me.ShowValues
        Me.UpdateShowPlanesButtons()
        Me.Generate3DDominium(False)
    End Sub

    Private Sub UpdateShowPlanesButtons()
        Me.ToolStripButton13.Checked = Me.ShowPlanes
        Me.ToolStripButton14.Checked = Me.ShowValues
    End Sub

    Private Sub ToolStripButton16_Click(sender As Object, e As EventArgs) Handles ToolStripButton16.Click
        Me.ShowContourPositive = Not Me.ShowContourPositive
        Me.UpdateContourSeries()
        Me.UpdateButtons()
    End Sub
    Private Sub ToolStripButton15_Click(sender As Object, e As EventArgs) Handles ToolStripButton15.Click
        Me.ShowContourNegative = Not Me.ShowContourNegative
        Me.UpdateContourSeries()
        Me.UpdateButtons()
    End Sub

    ''' <summary>
    ''' Series are told apart by their mark: 1 follows the positive-contour flag, 2 the
    ''' negative-contour flag and 3 the computed-points flag. Series with any other mark keep their
    ''' visibility. The same rule is applied to all three 2D plots.
    ''' </summary>
    Private Sub UpdateContourSeries()
        Dim ShowPositive As Boolean = Me.ShowContourPositive
        Dim ShowNegative As Boolean = Me.ShowContourNegative

        For Each serie As OutputPlotSeries In Me.CGraphNM2.Series
            If serie.mark = 1 Then
                serie.Visible = ShowPositive
            ElseIf serie.mark = 2 Then
                serie.Visible = ShowNegative
            ElseIf serie.mark = 3 Then
                serie.Visible = ShowComputedPoints
            End If
        Next
        For Each serie As OutputPlotSeries In Me.CGraphNM3.Series
            If serie.mark = 1 Then
                serie.Visible = ShowPositive
            ElseIf serie.mark = 2 Then
                serie.Visible = ShowNegative
            ElseIf serie.mark = 3 Then
                serie.Visible = ShowComputedPoints
            End If
        Next
        For Each serie As OutputPlotSeries In Me.CGraphM3M2.Series
            If serie.mark = 1 Then
                serie.Visible = ShowPositive
            ElseIf serie.mark = 2 Then
                serie.Visible = ShowNegative
            ElseIf serie.mark = 3 Then
                serie.Visible = ShowComputedPoints
            End If
        Next

        ' The form is repainted once, after all three plots are updated.
        Me.Refresh()

    End Sub

    Private Sub ToolStripButton17_Click(sender As Object, e As EventArgs) Handles ToolStripButton17.Click
        Me.ShowComputedPoints = Not Me.ShowComputedPoints
        Me.UpdateContourSeries()
        Me.UpdateButtons()
    End Sub

#End Region

#Region "Iso"

    ''' <summary>
    ''' One handler serves all three 2D plots; the Graph argument identifies the plot where the drag
    ''' happened.
    ''' </summary>
    Private Sub Graph2D_ThresholdMoved(thr As cGraphThreshold, Graph As cGraphS) Handles CGraphM3M2.ThresholdMoved, CGraphNM2.ThresholdMoved, CGraphNM3.ThresholdMoved
        ReflectThreshold(thr, Graph)
    End Sub

    ''' <summary>
    ''' Nmin and Nmax marks also update SecantNmin and SecantNmax. Every mark, whatever its type, is
    ''' then copied to the thresholds with the same mark in the other two plots.
    ''' </summary>
    Private Sub ReflectThreshold(thr As cGraphThreshold, Graph As cGraphS)
        Dim mark As ThresholdType = CType(thr.mark, ThresholdType)
        Select Case mark
            Case ThresholdType.Nmin : Me.SecantNmin = thr.Threshold
            Case ThresholdType.Nmax : Me.SecantNmax = thr.Threshold
        End Select

        ' The source plot is skipped, since its threshold already holds the new value.
        If Graph IsNot Me.CGraphNM3 Then
            For Each th2 As cGraphThreshold In Me.CGraphNM3.ThresholdAreas
                If th2.mark = thr.mark Then th2.Threshold = thr.Threshold
            Next
        End If
        If Graph IsNot Me.CGraphNM2 Then
            For Each th2 As cGraphThreshold In Me.CGraphNM2.ThresholdAreas
                If th2.mark = thr.mark Then th2.Threshold = thr.Threshold
            Next
        End If
        If Graph IsNot Me.CGraphM3M2 Then
            For Each th2 As cGraphThreshold In Me.CGraphM3M2.ThresholdAreas
                If th2.mark = thr.mark Then th2.Threshold = thr.Threshold
            Next
        End If

    End Sub

    ''' <summary>
    ''' Pushes every threshold of one plot into the other two, applying the same Nmin/Nmax
    ''' bookkeeping as for a single drag.
    ''' </summary>
    Private Sub ReflectThresholds(Graph As cGraphS)
        For Each thr As cGraphThreshold In Graph.ThresholdAreas
            ReflectThreshold(thr, Graph)
        Next
    End Sub

    Private Sub ToolStripButton18_Click(sender As Object, e As EventArgs) Handles ToolStripButton18.Click

        ' In a 2D plane only the visible plot is reset, with argument 8, and then mirrored to the
        ' others. In 3D all three plots are reset, with argument 0, and each is mirrored in turn,
        ' so a later plot overwrites matching marks set by an earlier one.
        Select Case Me.CurrentPlane
            Case PMMPlane.PlaneNM2
                Me.CGraphNM2.ResetThresholdAreas(8)
                ReflectThresholds(Me.CGraphNM2)
            Case PMMPlane.PlaneNM3
                Me.CGraphNM3.ResetThresholdAreas(8)
                ReflectThresholds(Me.CGraphNM3)
            Case PMMPlane.PlaneM3M2
                Me.CGraphM3M2.ResetThresholdAreas(8)
                ReflectThresholds(Me.CGraphM3M2)
            Case PMMPlane.ThreeDimensional
                Me.CGraphNM2.ResetThresholdAreas(0)
                ReflectThresholds(Me.CGraphNM2)
                Me.CGraphNM3.ResetThresholdAreas(0)
                ReflectThresholds(Me.CGraphNM3)
                Me.CGraphM3M2.ResetThresholdAreas(0)
                ReflectThresholds(Me.CGraphM3M2)
        End Select

        'Verifico quali soglie sono state posizionate
        For Each thr As cGraphThreshold In Me.CGraphNM2.ThresholdAreas
            Select Case thr.mark
                Case ThresholdType.Nmin : Me.SecantNmin = thr.Threshold
                Case ThresholdType.Nmax : Me.SecantNmax = thr.Threshold
            End Select
        Next
        For Each thr As cGraphThreshold In Me.CGraphNM3.ThresholdAreas
            Select Case thr.mark
                Case ThresholdType.Nmin : Me.SecantNmin = thr.Threshold
                Case ThresholdType.Nmax : Me.SecantNmax = thr.Threshold
            End Select
        Next
        For Each thr As cGraphThreshold In Me.CGraphM3M2.ThresholdAreas
            Select Case thr.mark
                Case ThresholdType.Nmin : Me.SecantNmin = thr.Threshold
                Case ThresholdType.Nmax : Me.SecantNmax = thr.Threshold
            End Select
        Next

        ' The 3D domain is rebuilt with the new thresholds.
        Me.Generate3DDominium(False)
    End Sub

#End Region

#Region "Camera"
    ''' <summary>
    ''' Fired when a camera move ends. It completes the 2D switch requested by a plane button, then
    ''' clears the action so a later camera move that was not started by a plane button switches
    ''' nothing.
    ''' </summary>
    Private Sub CGraphNMM_CameraArrived() Handles CGraphNMM.CameraArrived
        Select Case Me.CameraArrivedAction
            Case CameraArrivedActionEnum.GoToPlaneNM3
                Me.SwitchToPlaneNM3()
            Case CameraArrivedActionEnum.GoToPlaneNM2
                Me.SwitchToPlaneNM2()
            Case CameraArrivedActionEnum.GoToPlaneM3M2
                Me.SwitchToPlaneM3M2()
        End Select
        Me.CameraArrivedAction = CameraArrivedActionEnum.None
    End Sub
#End Region

#Region "Nmin, Nmax"

    ''' <summary>
    ''' Sets Nmin and Nmax to the section's negative and positive plastic normal forces, then widens
    ''' the range by 5% of its span on each side. For example, -1000 and 500 give a span of 1500 and
    ''' a margin of 75, so the range becomes -1075 and 575.
    ''' </summary>
    Public Sub ResetAllThresholds()
        'Nmin e Nmax
        Me.SecantNmin = Me.Section.GetPlasticNormalNeg
        Me.SecantNmax = Me.Section.GetPlasticNormalPos
        Dim length As Single = Me.SecantNmax - Me.SecantNmin
        Me.SecantNmin -= 0.05 * length
        Me.SecantNmax += 0.05 * length
    End Sub

#End Region

#Region "Time History"

    ''' <summary>
    ''' The flag is flipped and applied before UpdateButtons runs, so the button's check state
    ''' matches the new value.
    ''' </summary>
    Private Sub ToolStripButton19_Click(sender As Object, e As EventArgs) Handles ToolStripButton19.Click
        Me.ShowTimeHistoryResponse = Not Me.ShowTimeHistoryResponse
        Me.ApplyTimeHistoryVisible()
        Me.UpdateButtons()
    End Sub

    ''' <summary>
    ''' Looks up the history series and marker in each 2D plot, and the series and mesh in the 3D
    ''' graph, by the names they were added under. Each lookup is null-checked because the overlay
    ''' may not have been added to every view.
    ''' </summary>
    Private Sub ApplyTimeHistoryVisible()

        Dim serie As OutputPlotSeries = Me.CGraphNM2.FindSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg041"))
        If serie IsNot Nothing Then serie.Visible = Me.ShowTimeHistoryResponse
        Dim markerHist As cGraphMarker = Me.CGraphNM2.FindMarker(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg042"))
        If markerHist IsNot Nothing Then markerHist.Visible = Me.ShowTimeHistoryResponse

        serie = Me.CGraphNM3.FindSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg043"))
        If serie IsNot Nothing Then serie.Visible = Me.ShowTimeHistoryResponse
        markerHist = Me.CGraphNM3.FindMarker(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg044"))
        If markerHist IsNot Nothing Then markerHist.Visible = Me.ShowTimeHistoryResponse

        serie = Me.CGraphM3M2.FindSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg045"))
        If serie IsNot Nothing Then serie.Visible = Me.ShowTimeHistoryResponse
        markerHist = Me.CGraphM3M2.FindMarker(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg046"))
        If markerHist IsNot Nothing Then markerHist.Visible = Me.ShowTimeHistoryResponse

        Dim Serie3D As DXPlotSeries = Me.CGraphNMM.FindSeries(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg047"))
        If Serie3D IsNot Nothing Then Serie3D.Visible = Me.ShowTimeHistoryResponse
        Dim SeriesMesh As DXMetaMesh = Me.CGraphNMM.FindMetaMesh(Language.GetFromDictionary("frmSectionNMBehaviour", "frmSectionNMBehaviour_Msg048"))
        If SeriesMesh IsNot Nothing Then SeriesMesh.Visible = Me.ShowTimeHistoryResponse

        Me.Refresh()

    End Sub
#End Region

End Class
