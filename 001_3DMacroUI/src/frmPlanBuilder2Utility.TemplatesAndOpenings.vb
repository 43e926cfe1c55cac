' Handles the plan builder's menu commands: finishing input, offsetting a trace or guide line,
' lateral loads, template menu items, corners on the whole model, foundations, top heights,
' openings, and the origin and notes overlays. Most commands read the current selection through
' ModelSelector and check how many items are selected. They then open a dialog or call an
' operations class, and redraw the main form _frm. Commands that change geometry call
' ModelMesher.UpdateDeltaModelAndArretramenti afterwards. The commands share _frm, _level,
' _PreFilterContext and the shared ModelDesigner node and trace lists, so those lists must be
' cleared once a command has used them.
Imports _3DMCore
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Windows.Forms.DialogResult
Imports BaseLyr
Imports ModelManagement
Imports _3DMGeo
Imports System.Reflection
Imports ThemeManagementUI
Imports LicenseUti
Imports System.Math
Imports TriStateTreeView
Imports System.Collections.Generic
Imports lang3dm

Partial Public Class frmPlanBuilder2Utility

    'Property for other forms

    Public Sub TerminaToolStripMenuItem()
        EndInput = True 'Se REALMENTE inserito con terminaInput

        ' The finishing step depends on the active mode. Template-selection modes commit the
        ' pending node and the clicked element. Copy modes re-mesh only if something was added,
        ' and every other mode runs UpdateModel under the same condition.
        Select Case modeOfUseCurrent
            Case ModeOfUseEnum.WallSelectTemplate, ModeOfUseEnum.LoadSpanSelectTemplate
                ' The main form's suspendEvent flag is True only while the two ModelDesigner
                ' insert calls run, and is reset right after them.
                _frm.suspendEvent = True
                ModelMesher._frm = _frm
                ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)
                ModelDesigner.TryAddElementByClick(_frm.model, _level, WallSelected, modeOfUseCurrent, _PreFilterContext, CoordinateContainerControl.GetProperties)
                _frm.suspendEvent = False

            Case ModeOfUseEnum.CopyObject, ModeOfUseEnum.CreateCopy
                If AddedElement Then
                    ModelMesher.UpdateDeltaModelAndArretramenti(_frm.model, , True)
                End If
                ' AddedElement is reset in both branches, so the next command starts with no
                ' pending addition.
                AddedElement = False

            Case Else

                If AddedElement Then
                    UpdateModel(True, False, False, True)
                End If

                AddedElement = False
        End Select

        ' Every mode reaches this point, so finishing input always clears the selection and
        ' re-enables the toolbar.
        Deselect()
        _frm.SetToolBarEnabled(True, False)

    End Sub

    ''' <summary>
    ''' IsGuideLine picks the offset target, and exactly one selected element of that kind is
    ''' required. If no trace and no guide line is selected, the "no selection" message is shown;
    ''' any other mix gives the "only one selection" message. A False from Prepare ends the command
    ''' before the dialog opens.
    ''' </summary>
    Friend Sub OffsetToolStripMenuItem(ByVal IsGuideLine As Boolean)
        Dim frmGuideLineOffset As New frmGuideLineOffset2
        Dim ChangeTrace As Boolean = False
        If Not IsGuideLine AndAlso ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.Trace)).Count = 1 Then
            Dim OperatingTrace As Trace = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.Trace))(0)
            If Not frmGuideLineOffset.Prepare(OperatingTrace, Nothing, WallSelected, _level, _PreFilterContext,
                                          _frm.model, _frm.ExPictureBox1) Then Exit Sub
            ' Only a trace offset sets ChangeTrace, so the re-mesh and crossing check below run
            ' for traces and not for guide lines.
            ChangeTrace = True
        ElseIf IsGuideLine AndAlso ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBGuideLine)).Count = 1 Then
            Dim OperatingTrace As TDBGuideLine = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBGuideLine))(0)
            If Not frmGuideLineOffset.Prepare(Nothing, OperatingTrace, WallSelected, _level, _PreFilterContext,
                                          _frm.model, _frm.ExPictureBox1) Then Exit Sub
        ElseIf ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.Trace)).Count = 0 AndAlso
            ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBGuideLine)).Count = 0 Then
            ShowMessage.CustomBoxMsgs("frmPlanBuilder_noselected", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        Else
            ShowMessage.CustomBoxMsgs("frmPlanBuilder_needonlyoneselection", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        frmGuideLineOffset.ShowDialog(_frm)

        If ChangeTrace Then

            ModelMesher.UpdateDeltaModelAndArretramenti(_frm.model, , True)
            ' CheckElementCrossing receives the AddedTrs and AddedGFs lists collected by
            ' ModelDesigner, with -1 cast to WhereToCopyEnum. If it returns True, the model is
            ' re-meshed a second time and the form redrawn.
            If CheckElementCrossing(ModelDesigner.AddedTrs, ModelDesigner.AddedGFs, CType(-1, frmCopyToLevels2.WhereToCopyEnum)) Then
                ModelMesher.UpdateDeltaModelAndArretramenti(_frm.model, , True)
                _frm.Refresh()
            End If

        End If

        ' The shared ModelDesigner lists are emptied on every path that reached the dialog, so
        ' later commands do not see this offset's traces or nodes.
        ModelDesigner.AddedTrs.Clear()
        ModelDesigner.Nodes.Clear()

    End Sub

    Friend Sub SpintaToolStripMenuItem()
        ' Runs only when exactly one region is selected; any other count returns silently. The
        ' load dialog edits that region's trace.
        If ModelManagement.ModelSelector.GetListOfElementsSelected(Of TDBGeometryRegion).Count <> 1 Then Exit Sub

        Dim trace As Trace = ModelManagement.ModelSelector.GetListOfElementsSelected(Of TDBGeometryRegion)()(0).Trace
        ' Lateral loads are switched on and drawn before the profile check below, so they stay
        ' visible even when the dialog is refused.
        _frm.ShowPlanLineUserLateralLoads = True
        _frm.Refresh()

        ' When the user profile hides wind and stress, an information message is shown instead of
        ' the load dialog.
        If _frm.UserInfo.HideWindAndStress Then
            ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg169"), MsgBoxStyle.Information, "3DMacro")
        Else

            Dim frmRL As New frmRegionLoad2

            If frmRL.Prepare(trace) Then
                frmRL.ShowDialog(_frm)
            End If
            _frm.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Each template handler takes its template from the clicked item's Tag. The item must
    ''' therefore carry a Tag of the matching type, or the implicit conversion fails at run time.
    ''' </summary>
    Public Sub ApplyWallTemplate(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = sender
        Dim template As WallTemplate = tsmi.Tag
        TraceOperations.ApplyTemplate(template)
    End Sub


    ''' <summary>
    ''' The item is checked before the template is applied. The frame operation gets the model and
    ''' _level.Level, and the plan is then redrawn.
    ''' </summary>
    Public Sub ApplyFrameTemplate(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = sender
        tsmi.Checked = True
        Dim template As FrameTemplate = tsmi.Tag
        GFrameOperations.AddGFrameOnHeadTraceSelected(_frm.model, _level.Level, template)
        _frm.Refresh()
    End Sub

    Public Sub ApplyLoadPointTemplate(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = sender
        tsmi.Checked = True
        Dim template As LoadPoint = tsmi.Tag
        PointLoadOperations.ApplyTemplate(template)
        _frm.Refresh()
    End Sub

    Public Sub [ApplyLoadSpanTemplate](ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = sender
        Dim template As LoadSpan = tsmi.Tag
    End Sub


    Public Sub ApplyLineFoundationTemplate(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = sender
        tsmi.Checked = True
        Dim template As FoundationTemplate = tsmi.Tag
        ' The line foundation handlers pass the _level object itself, while the frame and point
        ' foundation handlers pass _level.Level.
        LineFoundationOperations.AddOrModify(_frm.model, _level, template, False)
        _frm.Refresh()
    End Sub
    Public Sub ApplyLineToAllFoundationTemplate(ByVal sender As Object, ByVal e As EventArgs)
        Dim tsmi As ToolStripMenuItem = sender
        tsmi.Checked = True
        Dim template As FoundationTemplate = tsmi.Tag
        LineFoundationOperations.AddToAll(_frm.model, _level, template)
        _frm.Refresh()
    End Sub

    ''' <summary>
    ''' Walls whose Id is not greater than zero are skipped. For each trace of the other walls, a
    ''' corner is tried at end point cs1 and then at cs2. Each try clears the temporary nodes, adds
    ''' one node at that point in DesignCorner mode with no level, and calls TryAddCorner from it.
    ''' </summary>
    Public Sub ApplyCornerInAllModel()
        For Each currentWall As Wall In _frm.model.Elements.Walls
            If currentWall.Id > 0 Then
                ' Walking the traces from last to first keeps the lower indices still to visit
                ' valid if the collection changes at or after the current index.
                For i As Integer = currentWall.Traces.Count - 1 To 0 Step -1
                    Dim tr As Trace = currentWall.Traces.TraceCollection(i)
                    ModelDesigner.ClearTempNodes()
                    ModelDesigner.TryAddNode(_frm.model, Nothing, ModeOfUseEnum.DesignCorner, True, tr.cs1.Point, 0, Nothing)
                    ModelDesigner.TryAddCorner(_frm.model, _PreFilterContext, False, True, False)
                    ModelDesigner.ClearTempNodes()
                    ModelDesigner.TryAddNode(_frm.model, Nothing, ModeOfUseEnum.DesignCorner, True, tr.cs2.Point, 0, Nothing)
                    ModelDesigner.TryAddCorner(_frm.model, _PreFilterContext, False, True, False)
                    ' The wall's model is flagged with SomeToUpdate for each processed trace; the
                    ' plan is redrawn once, after all walls.
                    currentWall.model.SomeToUpdate = True
                Next
            End If
        Next
        _frm.Refresh()
    End Sub

    Public Sub ApplyPointFoundationTemplate(ByVal sender As Object, ByVal e As EventArgs)
        Dim template As FoundationTemplate = DirectCast(sender, ToolStripMenuItem).Tag
        PointFoundationOperations.AddOrModifyColonnaBase(_frm.model, _level.Level, template)
    End Sub
    ''' <summary>
    ''' The two Trave handlers differ only in the Boolean passed on: True here, False in the next
    ''' handler. Neither of them, nor the colonna handler, redraws the form.
    ''' </summary>
    Public Sub ApplyPointFoundationTemplateTraveNodo1(ByVal sender As Object, ByVal e As EventArgs)
        Dim template As FoundationTemplate = DirectCast(sender, ToolStripMenuItem).Tag
        PointFoundationOperations.AddOrModifyTrave(_frm.model, _level.Level, template, True)
    End Sub
    Public Sub ApplyPointFoundationTemplateTraveNodo2(ByVal sender As Object, ByVal e As EventArgs)
        Dim template As FoundationTemplate = DirectCast(sender, ToolStripMenuItem).Tag
        PointFoundationOperations.AddOrModifyTrave(_frm.model, _level.Level, template, False)
    End Sub
    Public Sub [ApplyPlumbingWall](ByVal plumbing As TDBDrawingTool.PlumbingType)
        TraceOperations.ApplyPlumbing(plumbing)
    End Sub

    ''' <summary>
    ''' The prospect window is modeless and owned by the main form, and it is filled at once from
    ''' the current trace selection.
    ''' </summary>
    Public Sub OpenProspect()
        Dim frmPL As New frmPlanLineWall2
        frmPL.Show(_frm)
        UpdateFrmPlanLineWall(frmPL)
    End Sub

    ''' <summary>
    ''' A window that is Nothing, disposed or hidden is left alone. With no trace selected the
    ''' window is cleared; otherwise it shows the first selected trace, whether one or several are
    ''' selected.
    ''' </summary>
    Public Sub UpdateFrmPlanLineWall(frmPlanLineWall As frmPlanLineWall2)
        If Not frmPlanLineWall Is Nothing Then
            If Not frmPlanLineWall.IsDisposed AndAlso frmPlanLineWall.Visible Then
                If ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace)).Count = 0 Then
                    frmPlanLineWall.ShowNone()
                Else
                    If ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace)).Count = 1 Then
                        frmPlanLineWall.ShowPlanLine(DirectCast(ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace))(0), Trace))
                    Else
                        frmPlanLineWall.ShowPlanLine(DirectCast(ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace))(0), Trace))
                    End If
                End If
            End If
        End If

    End Sub


    Public Sub ImpostaQuoteDiSommità()
        ' Needs exactly one selected trace whose IsTympanumEditable is True, with a separate
        ' message for each failed check.
        If ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace)).Count <> 1 Then
            ShowMessage.CustomBoxMsgs("frmPlanBuilder_needselection2", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If
        If Not ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace))(0).IsTympanumEditable Then
            ShowMessage.CustomBoxMsgs("frmPlanBuilder_noupperlevel", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        ' Only regions with FillRegular set are marked as tympanum. The others keep their current
        ' flag before the tympanum line is recomputed with 0.1 at the current level.
        For Each reg As TDBGeometryRegion In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace))(0).Regions
            If reg.FillRegular Then
                reg.IsTympanum = True
            End If
        Next

        TraceOperations.UpdateTympanumLine(ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace))(0), 0.1F, _level.Level)

        _frm.ShowLevels = True
        _frm.Refresh()

        Dim frmTymp As New frmPlanLineTympanum2
        ' The dialog uses Init in the plan-line context and InitWB in the wall-by-floor context.
        If PreFilterContext = BaseMain.PreFilterContextEnum.planline Then
            frmTymp.Init(ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace))(0), Me)

        ElseIf PreFilterContext = BaseMain.PreFilterContextEnum.planlineWallByFloor Then
            frmTymp.InitWB(ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Trace))(0), Me)

        End If
        frmTymp.ShowDialog(_frm)
    End Sub
    Public Sub ImpostaQuoteDiSommitàFloor()

        ' The floor variant needs exactly one selected SimpleBody. Outside the plan-line context,
        ' Error 101 raises a run-time error before the dialog opens.
        If ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(SimpleBody)).Count <> 1 Then
            ShowMessage.CustomBoxMsgs("frmPlanBuilder_needselection1", MsgBoxStyle.Exclamation, "3DMacro")
            Exit Sub
        End If

        _frm.ShowLevels = True
        _frm.Refresh()

        Dim frmTymp As New frmPlanLineTympanum2

        If PreFilterContext = BaseMain.PreFilterContextEnum.planline Then
            frmTymp.InitFloor(ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(SimpleBody))(0), Me)
        Else
            Error 101
        End If

        frmTymp.ShowDialog(_frm)
    End Sub

    Public Sub SetOpening()
        Dim trs As New List(Of Object)
        ' The True argument goes to the selector along with the region type. Exactly one region
        ' must come back, or an information message ends the command.
        trs = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryRegion), True)

        If trs.Count <> 1 Then
            ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder_Msg178"), MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        End If

        Dim CurrentRegion As TDBGeometryRegion = trs(0)
        Dim frmSO As New frmSetOpening2
        frmSO.Prepare(CurrentRegion)
        frmSO.ShowDialog(_frm)

        ' Geometry changes only if the dialog reports save. The wall is flagged for update, and
        ' the chosen bottom and top heights are also stored in ModelDesigner's shared Hbot and
        ' Htop. The region is then reshaped from the four dialog values and the model re-meshed.
        If frmSO.save Then
            CurrentRegion.Trace.wall.IsToUpdate = True
            ModelDesigner.Hbot = frmSO.GetHbot()
            ModelDesigner.Htop = frmSO.GetHtop()
            RegionOperations.ModifyRegionGeometry(CurrentRegion, frmSO.GetHbot(), frmSO.GetHtop(), frmSO.GetDist(), frmSO.GetB())
            ModelMesher.UpdateDeltaModelAndArretramenti(_frm.model, , True)
            _frm.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Draws the origin marker in model coordinates: a red X bar with an arrowhead, a blue Y bar
    ''' with an arrowhead, and a square at the origin. Every size is a percentage of the visible
    ''' width, multiplied by Scale and divided by 10.
    ''' </summary>
    Public Sub DrawAxis(ByVal gr As System.Drawing.Graphics, ByVal Scale As Single, Optional ByVal OtherAxes As Boolean = False, Optional ByVal HighlightedOrigin As Boolean = False)

        Dim largTot As Single = Abs(_pb.ViewingXMax - _pb.ViewingXMin)

        Dim DimLenX As Single = 10 ' in percentuale del totale
        Dim DimWidX As Single = 2 ' in percentuale del totale
        Dim DimLenY As Single = 3 ' in percentuale del totale
        Dim DimWidY As Single = 3 ' in percentuale del totale

        Dim v0 As Vector2F = New Vector2F(0, 0, 0)

        Dim DisegnaPositivo As Boolean = True

        Dim PlanColorX As Brush = New SolidBrush(Color.FromArgb(50, Color.Red))
        Dim PlanColorY As Brush = New SolidBrush(Color.FromArgb(50, Color.Blue))

        Dim ModelCenter As Brush = New SolidBrush(Color.FromArgb(100, Color.Green))
        Dim col As Brush = New SolidBrush(Color.FromArgb(100, Color.Gray))
        Dim PlanColor As Brush = New SolidBrush(Color.FromArgb(100, Color.Gray))

        Dim OtherCenter As Brush = New SolidBrush(Color.FromArgb(100, Color.DarkGray))
        Dim PlanOrigin As Brush = New SolidBrush(Color.FromArgb(100, Color.Yellow))

        Dim pDA As Pen = New Pen(Color.DarkGreen)
        Dim pDC As Pen = New Pen(Color.Black)

        Dim dpDA As Single = pDA.Width
        Dim dpDC As Single = pDC.Width

        ' Example: with a visible width of 200 and Scale 1, DimLX is 10/100*200*1/10 = 2. On the
        ' same basis DimWX is 0.4, and DimLY and DimWY are both 0.6.
        Dim DimLX As Single = DimLenX / 100 * largTot * Scale / 10
        Dim DimWX As Single = DimWidX / 100 * largTot * Scale / 10
        Dim DimLY As Single = DimLenY / 100 * largTot * Scale / 10
        Dim DimWY As Single = DimWidY / 100 * largTot * Scale / 10

        Dim d(2) As PointF

        d(0) = New PointF(v0.x + DimWX / 2, v0.y)
        d(1) = New PointF(v0.x + DimLX, v0.y)

        Dim brx As Brush
        If DisegnaPositivo Then
            brx = PlanColorX
        Else
            brx = col
        End If
        ' The X bar starts half a bar width right of the origin, so it meets the centre square
        ' without overlapping it, and it ends at DimLX. With the numbers above it runs from 0.2 to
        ' 2 and is 0.4 tall.
        gr.FillRectangle(brx, d(0).X, d(0).Y - DimWX / 2, DimLX - DimWX / 2, DimWX)

        ' The arrowhead's tip is at DimLX + DimLY and its base at DimLX, spanning DimWY. With the
        ' numbers above the tip is at 2.6 and the base spans y from -0.3 to 0.3.
        d(0).X = v0.x + DimLX + DimLY
        d(0).Y = v0.y
        d(1).X = d(0).X - DimLY
        d(1).Y = d(0).Y + DimWY / 2
        d(2).X = d(0).X - DimLY
        d(2).Y = d(0).Y - DimWY / 2
        gr.FillPolygon(brx, d)

        d(0) = New PointF(v0.x, v0.y + DimWX / 2)
        d(1) = New PointF(v0.x, v0.y + DimLX)

        Dim brY As Brush
        If DisegnaPositivo Then
            brY = PlanColorY
        Else
            brY = PlanColor
        End If

        ' The Y bar mirrors the X bar along the Y axis, using the X sizes for the bar and the Y
        ' sizes for its head.
        gr.FillRectangle(brY, d(0).X - DimWX / 2, d(0).Y, DimWX, DimLX - DimWX / 2)

        d(0).X = v0.x
        d(0).Y = v0.y + DimLX + DimLY
        d(1).X = d(0).X + DimWY / 2
        d(1).Y = d(0).Y - DimLY
        d(2).X = d(0).X - DimWY / 2
        d(2).Y = d(0).Y - DimLY

        gr.FillPolygon(brY, d)
        Dim brXY As Brush
        ' HighlightedOrigin overrides the centre colour with yellow.
        If HighlightedOrigin Then
            brXY = PlanOrigin
        Else
            If DisegnaPositivo Then
                brXY = ModelCenter
            Else
                brXY = OtherCenter
            End If
        End If

        d(0) = New PointF(v0.x, v0.y)
        gr.FillRectangle(brXY, d(0).X - DimWX / 2, d(0).Y - DimWX / 2, DimWX, DimWX)

        If DisegnaPositivo Then

            ' The dark green outline is scaled to the view and drawn only when OtherAxes is False.
            If Not OtherAxes Then
                UtilDrawing.Adopt(pDA, dpDA, False, _pb.View.ScaleFactor)
                gr.DrawRectangle(pDA, d(0).X - DimWX / 2, d(0).Y - DimWX / 2, DimWX, DimWX)
            End If
        Else
            UtilDrawing.Adopt(pDC, dpDC, False, 1)
            gr.DrawRectangle(pDC, d(0).X - DimWX / 2, d(0).Y - DimWX / 2, DimWX, DimWX)
        End If
    End Sub


    ''' <summary>
    ''' Draws in screen space, without the view transform: a notes box at (15, 15) with the legend
    ''' beneath it.
    ''' </summary>
    Public Overridable Sub DrawUntransformed(ByVal gr As Drawing.Graphics)

        Dim Y As Single = 0
        Dim X As Single = 15
        Dim _Y As Single = 15

        ' The box is as wide as the text plus the optional image and as tall as the larger of the
        ' two. Text starts after the image and is centred vertically, and highlighted notes use
        ' the highlight fill and text brushes.
        If VisualizationNotes <> "" And Not HideLegendAndNotes Then
            Dim s As SizeF = gr.MeasureString(VisualizationNotes, VNFont)

            Dim VNImageWidth As Single = 0
            Dim VNImageHeight As Single = 0
            If VNImage IsNot Nothing Then
                VNImageWidth = VNImage.Width
                VNImageHeight = VNImage.Height
            End If
            s.Height = UtilBase.Max(s.Height, VNImageHeight)
            If VNHighlighted Then
                gr.FillRectangle(VNHighlightBrush, X, _Y, s.Width + VNImageWidth, s.Height)
                gr.DrawString(VisualizationNotes, VNFont, VNHighlightTextBrush, X + VNImageWidth, _Y + s.Height / 2, BaseMain.sfLeftCenter)
            Else
                gr.FillRectangle(VNBackgroundBrush, X, _Y, s.Width + VNImageWidth, s.Height)
                gr.DrawString(VisualizationNotes, VNFont, VNTextBrush, X + VNImageWidth, _Y + s.Height / 2, BaseMain.sfLeftCenter)
            End If
            If VNImage IsNot Nothing Then
                gr.DrawImage(VNImage, X, _Y)
            End If
            gr.DrawRectangle(VNBorderPen, X, _Y, s.Width + VNImageWidth, s.Height)
            ' Y holds the box's bottom edge. The legend is drawn at 15 + Y, so a 20-high box
            ' spanning 15 to 35 puts the legend at 50; without notes Y stays 0 and the legend
            ' starts at 15.
            Y = _Y + s.Height

            ' VNShow and VNRectangle record whether and where the notes box was drawn, so other
            ' members can read them.
            VNShow = True
            VNRectangle = New RectangleF(X, _Y, s.Width + VNImageWidth, s.Height)
        Else
            VNShow = False
        End If

        ' And and AndAlso are applied left to right, so Items.Count is read only when Legend is
        ' not Nothing and the legend is not hidden.
        If Not Legend Is Nothing And Not HideLegendAndNotes AndAlso Legend.Items.Count > 0 Then
            Legend.Draw(gr, X, _Y + Y, 0, BaseLyr.VLegendBase.Alignment.UpLeft, False, False, -1)
        End If


    End Sub

End Class
