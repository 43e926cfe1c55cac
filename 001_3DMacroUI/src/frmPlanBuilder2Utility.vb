' Links a plan picture box to the model: it keeps the current mode of use, the pre-filter context,
' the floor level and the selected wall, and turns paint and mouse events into calls on
' ModelDrawer, ModelSelector and ModelDesigner. One constructor binds it to the plan-builder form
' (_frm) and the other to the wall panel (_frmWN); the drawing and mouse handlers take the model
' from whichever is set and return early when neither is. MouseMove refreshes the selectable
' elements and the snap found under the cursor, and the left- and right-click handlers then act on
' that state. Design clicks add a node, then try to build an element, then check crossings and
' update the mesh.
Imports _3DMCore
Imports _3DMGeoCore
Imports _3DMGeoUI
Imports BaseLyr
Imports BaseLyr.BaseMain.PreFilterContextEnum
Imports BaseLyr.ModeOfUseEnum
Imports BaseLyr.SnapTypeEnum
Imports System.Drawing.Drawing2D
Imports ThemeManagementUI.ShowMessage

Partial Public Class frmPlanBuilder2Utility
    ''' <summary>
    ''' Each constructor sets only one of _frm and _frmWN, and the branches below use that to pick
    ''' the model and to skip form-only UI work.
    ''' </summary>
    Public _frm As frmPlanBuilder2
    Public _frmWN As SelectWallPanel2
    Private _pb As ExPictureBox2
    Public _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum
    Friend MouseMode As TDB.TDBMouseMode = TDB.TDBMouseMode.Normal
    ''' <summary>
    ''' The floor level being edited and drawn; both constructors start at the first entry of the
    ''' level collection, and SetLevel replaces it.
    ''' </summary>
    Friend _level As TDBFloorLevel = Nothing
    Friend _modeOfUseCurrent = BaseLyr.ModeOfUseEnum.SelectByClick
    ''' <summary>
    ''' Restored by a right click that hits nothing; its enum name is tested for "Design" to decide
    ''' how the command is repeated.
    ''' </summary>
    Friend _modeOfUsePrevious = BaseLyr.ModeOfUseEnum.SelectByClick
    Private _wallSelected As Wall = Nothing
    Private CoordinateLabelX As System.Windows.Forms.ToolStripStatusLabel
    Private CoordinateLabelY As System.Windows.Forms.ToolStripStatusLabel
    Private CoordinateLabelUnits As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Filled by FindSnap during MouseMove and passed on to ShowCoordinate to show which axes
    ''' snapped.
    ''' </summary>
    Private SnappedX As Boolean = False
    Private SnappedY As Boolean = False
    ''' <summary>
    ''' When False, each left click clears the current selection before anything else runs; it is
    ''' also passed to every SelectByClick call.
    ''' </summary>
    Private _addInSelection As Boolean = False
    Public Plumbing As BaseLyr.PlumbingType
    Public MoveAndStretchPolylines As Boolean
    Public CoordinateContainerControl As CoordinateContainerControl2
    Public FormatContainerControl As FormatContainerControl2
    Public CurrentFormat As formatDescriptor2
    ''' <summary>
    ''' Seeded in the plan-builder constructor as the negation of the model's
    ''' ShowLinesInWallEditingWarnings setting.
    ''' </summary>
    Private dontshowagain As Boolean
    Private res As ThemeManagementUI.ShowMessage.myMsgBoxResult = myMsgBoxResult.ok
    Public traceSelected As List(Of Object)
    Public floorSelected As List(Of Object)
    Public GframeSelected As List(Of Object)
    Public TDBRegionSelected As List(Of Object)
    Public PointLoadSelected As List(Of Object)
    Public Legend As VLegend
    Public HideLegendAndNotes As Boolean = False
    Public VisualizationNotes As String
    Public ColorCriterion_ As TDB.ColorCriteria
    Private VNBackgroundBrush As New SolidBrush(Color.LightGray)
    Private VNHighlightBrush As New SolidBrush(Color.Yellow)
    Private VNTextBrush As New SolidBrush(Color.Black)
    Private VNHighlightTextBrush As New SolidBrush(Color.Blue)
    Private VNBorderPen As New Pen(Color.Black)
    Private VNFont As New Font("Segoe UI", 10, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
    Public VNImage As Image
    Public VNShow As Boolean
    Public VNHighlighted As Boolean
    Public VNRectangle As RectangleF
    Public InvertedX As Boolean = False
    Private AddedElement As Boolean = False
    Private EndInput As Boolean

    Public Property PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum
        Get
            Return _PreFilterContext
        End Get
        Set(ByVal value As BaseLyr.BaseMain.PreFilterContextEnum)
            _PreFilterContext = value
        End Set
    End Property
    Public Property WallSelected As Wall
        Get
            Return _wallSelected
        End Get

        Set(ByVal value As Wall)
            _wallSelected = value
        End Set
    End Property
    ''' <summary>
    ''' The setter checks the old value, so the selection filter is reset to formatType.None
    ''' whenever the mode leaves Filter (or Filter is set again), before the new mode is stored.
    ''' </summary>
    Public Property modeOfUseCurrent As BaseLyr.ModeOfUseEnum
        Get
            Return _modeOfUseCurrent
        End Get
        Set(ByVal value As BaseLyr.ModeOfUseEnum)
            If _modeOfUseCurrent = ModeOfUseEnum.Filter Then
                FormatContainerControl.SetSelectionFilter(True, formatType.None)
            End If
            _modeOfUseCurrent = value
        End Set
    End Property
    ''' <summary>
    ''' Binds the plan-builder form and picture box, starts in the Background context on the first
    ''' level, runs the version check, and copies the stored setting of each of the five snap types
    ''' into the designer. The model's draw level and the warning flag are set last.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal pb As ExPictureBox2, frm As frmPlanBuilder2, selButton As System.Windows.Forms.ToolStripButton, pforButton As System.Windows.Forms.ToolStripButton, movestrButton As System.Windows.Forms.ToolStripButton, snapbutton_ As System.Windows.Forms.ToolStripDropDownButton)
        _frm = frm
        _PreFilterContext = PreFilterContextEnum.Background
        _level = _frm.model.Levels.TDBFloorLevelCollection(0)
        _pb = pb

        ModelManagement.ModelOperations.CheckVersion()
        ModelManagement.ModelDesigner.SetSnapSetting(BaseLyr.SnapTypeEnum.EndPoint, ModelManagement.ModelDesigner.SnapSetting.EndPoint)
        ModelManagement.ModelDesigner.SetSnapSetting(BaseLyr.SnapTypeEnum.MidlePoint, ModelManagement.ModelDesigner.SnapSetting.MidlePoint)
        ModelManagement.ModelDesigner.SetSnapSetting(BaseLyr.SnapTypeEnum.NearPoint, ModelManagement.ModelDesigner.SnapSetting.NearPoint)
        ModelManagement.ModelDesigner.SetSnapSetting(BaseLyr.SnapTypeEnum.IntersectionPoint, ModelManagement.ModelDesigner.SnapSetting.IntersectionPoint)
        ModelManagement.ModelDesigner.SetSnapSetting(BaseLyr.SnapTypeEnum.PerpendicularPoint, ModelManagement.ModelDesigner.SnapSetting.PerpendicularPoint)

        ' The draw level is set on the model passed in, while _level was read from the form's
        ' model.
        m.DrawLevel = _level.Level

        dontshowagain = Not _frm.model.ShowLinesInWallEditingWarnings
    End Sub
    ''' <summary>
    ''' Lighter constructor for the wall panel: no snap settings or warning flag are set, and _frm
    ''' stays Nothing.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal pb As ExPictureBox2, frmWN As SelectWallPanel2)
        _frmWN = frmWN
        _PreFilterContext = PreFilterContextEnum.Background
        _level = m.Levels.TDBFloorLevelCollection(0)
        _pb = pb
        ModelManagement.ModelOperations.CheckVersion()
        m.DrawLevel = _level.Level
    End Sub
    ''' <summary>
    ''' Indexes at or beyond Levels.Count leave _level unchanged; with 3 levels, SetLevel(2) selects
    ''' the third one and SetLevel(3) does nothing.
    ''' </summary>
    Friend Sub SetLevel(ByVal i As Integer)

        If i < _frm.model.Levels.Count Then
            _level = _frm.model.Levels.TDBFloorLevelCollection(i)

        End If
    End Sub

    ''' <summary>
    ''' Viewing limits are refreshed first so the drawer works with the current bounds. The model
    ''' and the axis are drawn in world coordinates, then the transform is reset for overlays in
    ''' pixel coordinates, and finally the form's view transform is put back. Any exception is
    ''' logged and not rethrown, so a failed paint does not stop the form.
    ''' </summary>
    Public Sub Draw(ByVal gr As Graphics)
        Dim m As Model
        ' Defaults used when drawing for the wall panel, which has no such view options.
        Dim showLevels As Boolean = False, showID As Boolean = True, showReferenceLevel As Boolean = False
        Dim colorCriteria As TDB.ColorCriteria = TDB.ColorCriteria.None

        If _frm IsNot Nothing Then
            m = _frm.model
            showLevels = _frm.ShowLevels
            showID = _frm.ShowWallID
            showReferenceLevel = (_frm.PianteDiRiferimentoToolStripMenuItem.CheckState = CheckState.Checked)
            colorCriteria = _frm.ColorCriterion
        ElseIf _frmWN IsNot Nothing Then
            m = _frmWN.model
        Else
            Return
        End If

        Try

            _pb.UpdateViewingLimits()
            Dim coordinatesParameters As Object() = Nothing
            If CoordinateContainerControl IsNot Nothing Then
                coordinatesParameters = CoordinateContainerControl.GetProperties()
            End If
            ' This test and the next are mutually exclusive: in ImportWallsFromDWG mode only
            ' DrawWN runs, otherwise only the full Draw.
            If modeOfUseCurrent <> modeOfUseEnum.ImportWallsFromDWG Then
                ModelManagement.ModelDrawer.Draw(gr, m, modeOfUseCurrent, _PreFilterContext, _level, _wallSelected, _pb.ViewingXMin, _pb.ViewingXMax, _pb.ViewingYMin, _pb.ViewingYMax, _pb.View.ScaleFactor, showLevels, showID, showReferenceLevel, colorCriteria, coordinatesParameters)

            End If
            If modeOfUseCurrent = modeOfUseEnum.ImportWallsFromDWG Then

                ModelManagement.ModelDrawer.DrawWN(gr, m, _pb.View.ScaleFactor)
            End If
            DrawAxis(gr, 10, False, False)

            ' Everything after this point is placed in picture-box pixels, such as the filter icon
            ' at the control's width and height.
            gr.ResetTransform()
            DrawUntransformed(gr)
            If Not m.FromReport Then
                DrawFilterIcon(gr, m, _pb.Width, _pb.Height)
            End If

            ' The licence text is drawn twice: right-aligned against the top-right corner, then
            ' left- and bottom-aligned against the bottom-left corner. It is a lighter gray in the
            ' Structure context.
            If _frm IsNot Nothing AndAlso _frm.UserInfo.VersionCode = VersionManagement.VersionCodeEnum.Academy Then
                Dim s As String = lang3dm.Language.GetFromDictionary("ModelDrawer", "AcademyLicense")
                Using sf As New StringFormat, f As New Font("Segoe UI", 20, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte)), b As New SolidBrush(If(PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Structure, Color.Gray, Color.DarkGray))
                    sf.Alignment = StringAlignment.Far
                    gr.DrawString(s, f, b, New PointF(_pb.Width, 0), sf)
                    sf.Alignment = StringAlignment.Near
                    sf.LineAlignment = StringAlignment.Far
                    gr.DrawString(s, f, b, New PointF(0, _pb.Height), sf)
                End Using
            End If

            ' Restores the world transform for painting that follows; only the plan-builder form
            ' has this view.
            If _frm IsNot Nothing Then
                _frm.ExPictureBox1.View.SetTransform(gr, False)
            End If

        Catch ex As Exception
            Logger.Log(ex, "", BaseLyr.DebugLevel.Error, False)
        End Try
    End Sub
    Friend Sub MouseDoubleClick()
    End Sub
    ''' <summary>
    ''' Order matters: the selection is cleared (unless additive), then ChangeElementInEdit may
    ''' switch the element being edited, and only then is the click dispatched by mode.
    ''' </summary>
    Friend Sub MouseLeftPressed(p As TDBPoint)
        Dim m As Model
        If _frm IsNot Nothing Then
            m = _frm.model
        ElseIf _frmWN IsNot Nothing Then
            m = _frmWN.model
        Else
            Return
        End If

        If Not _addInSelection Then
            m.Selector.UnselectAll()
        End If
        ChangeElementInEdit(m, p)
        Select Case modeOfUseCurrent
            Case modeOfUseEnum.SelectByClick
                ModelManagement.ModelSelector.SelectByClick(m, p, _level, _pb.ViewingXMin, _pb.ViewingXMax, _pb.ViewingYMin, _pb.ViewingYMax, _pb.View.ScaleFactor, _addInSelection, _PreFilterContext, WallSelected, modeOfUseEnum.SelectByClick)

            ' Most design modes share DesignModeByClick. Solaio4, RectMultiplaFill and the
            ' SolaioRect variants have their own handlers.
            Case modeOfUseEnum.DesignRectangle, modeOfUseEnum.DesignRectMdCentered, modeOfUseEnum.DesignIfcSpace,
                 modeOfUseEnum.DesignOpening, modeOfUseEnum.DesignSolaioPoligonale, modeOfUseEnum.DesignColumn
                DesignModeByClick()
            Case modeOfUseEnum.DesignSolaio4
                DesignModeBy4Click()
            Case modeOfUseEnum.DesignBeam
                DesignModeByClick()
            Case modeOfUseEnum.DesignPoint
                DesignModeByClick()
            Case modeOfUseEnum.DesignBezier
                DesignModeByClick()
            Case modeOfUseEnum.DesignLineaDiPianta
                DesignModeByClick()
            Case modeOfUseEnum.DesignPlineMd
                DesignModeByClick()
            Case modeOfUseEnum.DesignCircle
                DesignModeByClick()
            Case modeOfUseEnum.DesignObject
                DesignModeByClick()
            Case modeOfUseEnum.DesignArrow
                DesignModeByClick()
            Case modeOfUseEnum.DesignRectMultiplaFill
                DesignRectModeByClick()
            Case modeOfUseEnum.DesignSolaioRect, modeOfUseEnum.DesignSolaioRectMultiplaFill
                DesignSolaioRectModeByClick()
            ' Selects with the StretchAndMoveElement mode so the hit element becomes the one in
            ' edit, then enters move-and-stretch on it.
            Case modeOfUseEnum.StretchAndMoveElement
                ModelManagement.ModelSelector.SelectByClick(m, p, _level, _pb.ViewingXMin, _pb.ViewingXMax, _pb.ViewingYMin, _pb.ViewingYMax, _pb.View.ScaleFactor, _addInSelection, _PreFilterContext, WallSelected, modeOfUseEnum.StretchAndMoveElement)
                SetMoveAndStretchMode()
            Case modeOfUseEnum.DesignPlanes
                DesignModeByClick()
            Case modeOfUseEnum.StrechModeByweb
                DesignModeByClick()
            Case modeOfUseEnum.StrechObject
                StrechModeByClick()
            Case modeOfUseEnum.StrechObjectRect
                StrechModeByRect()
            Case modeOfUseEnum.StrechPolyObject
                StrechModePoly()
            Case modeOfUseEnum.MoveLine
                MoveLine()
            Case modeOfUseEnum.BreakObject
                BreakObject()
            Case modeOfUseEnum.designByrectangularSelection, modeOfUseEnum.designSolaioRectBRS, modeOfUseEnum.MeasureArea
                DesignModeByClick()
            Case modeOfUseEnum.PointLoadEdition
                DesignModeByClick()
            Case modeOfUseEnum.FloorSelect
                DesignModeByClick()
            ' Runs on the wall panel: the click selects as in SelectByClick. A hit trace or beam
            ' is pushed as the plan builder's selected wall, the plan builder switches to the wall
            ' builder, and the panel is notified. A click on neither restores the earlier wall.
            Case modeOfUseEnum.ImportWallsFromDWG
                ' Kept so the plan builder's selection can be restored when the click selects no
                ' trace and no beam.
                Dim wallselected_old As Wall = _frmWN.frmPlanBuilder.utility.WallSelected
                ModelManagement.ModelSelector.SelectByClick(m, p, _level, _pb.ViewingXMin, _pb.ViewingXMax, _pb.ViewingYMin, _pb.ViewingYMax, _pb.View.ScaleFactor, _addInSelection, _PreFilterContext, WallSelected, modeOfUseEnum.SelectByClick)
                If ModelManagement.ModelSelector.GetSelectedTraces().Count > 0 Then
                    _frmWN.frmPlanBuilder.utility.WallSelected = WallSelected
                    _frmWN.frmPlanBuilder.PassaAWallBuilder()
                    ' Re-marks the wall of the first selected trace, or else of the first selected
                    ' fill region that has a trace, after the switch to the wall builder.
                    If ModelManagement.ModelSelector.GetSelectedTraces().Count > 0 Then
                        ModelManagement.ModelSelector.GetSelectedTraces().TraceCollection(0).Wall.Selected = True
                    ElseIf ModelManagement.ModelSelector.GetSelectedFillRegion(False).Count > 0 Then
                        If CType(ModelManagement.ModelSelector.GetSelectedFillRegion(False).WBRegionCollection(0), TDBGeometryRegion).Trace IsNot Nothing Then
                            CType(ModelManagement.ModelSelector.GetSelectedFillRegion(False).WBRegionCollection(0), TDBGeometryRegion).Trace.Wall.Selected = True
                        End If
                    End If
                    _frmWN.WallChanged(WallSelected)
                Else
                    Dim frames As List(Of TDBGeometryFrame) = Nothing
                    Dim trCollection As TDBObjectLineCollection = ModelManagement.ModelSelector.GetSelectedBeams(frames)
                    If trCollection.Count > 0 Then
                        _frmWN.frmPlanBuilder.utility.WallSelected = WallSelected
                        _frmWN.frmPlanBuilder.PassaAWallBuilder()
                        _frmWN.WallChanged(WallSelected)
                    Else
                        _frmWN.frmPlanBuilder.utility.WallSelected = wallselected_old
                        If wallselected_old IsNot Nothing Then
                            _frmWN.frmPlanBuilder.utility.WallSelected.Selected = True
                        End If
                    End If
                End If
            Case modeOfUseEnum.copyObject
                CopyObject()
            ' Left clicks in these modes do nothing here.
            Case modeOfUseEnum.XRefObject, modeOfUseEnum.ImportEntityDrawing, modeOfUseEnum.WithdrawEntityDrawing
        End Select
    End Sub


    ''' <summary>
    ''' Acts only when the designer holds no pending nodes, an edit mode is active, and the mode is
    ''' not StretchAndMoveElement. A click within tolerance 10 of any hot point of the element in
    ''' edit returns at once, so that point's drag goes on. Otherwise the click selects, and
    ''' move-and-stretch starts if the first selected element differs from the one in edit.
    ''' </summary>
    Private Sub ChangeElementInEdit(m As Model, p As TDBPoint)
        Dim hotPoint As List(Of PointF)
        If ModelManagement.ModelDesigner.Nodes.Count <= 0 AndAlso SomeEditModeActiveted() AndAlso modeOfUseCurrent <> modeOfUseEnum.StretchAndMoveElement Then
            hotPoint = ModelManagement.ModelOperations.GetEditHotPoint(ModelManagement.ModelSelector.ElementInEdit, WallSelected, _PreFilterContext)
            If hotPoint IsNot Nothing Then
                For Each hp As PointF In hotPoint
                    If p.IsCoincidentWith(hp, 10) Then
                        Return
                    End If
                Next
            End If

            ModelManagement.ModelSelector.SelectByClick(m, p, _level, _pb.ViewingXMin, _pb.ViewingXMax, _pb.ViewingYMin, _pb.ViewingYMax, _pb.View.ScaleFactor, _addInSelection, _PreFilterContext, WallSelected, modeOfUseEnum.StretchAndMoveElement)
            If ModelManagement.ModelSelector.ElementsSelected.Count > 0 AndAlso ModelManagement.ModelSelector.ElementInEdit IsNot ModelManagement.ModelSelector.ElementsSelected(0) Then
                SetMoveAndStretchMode()
            End If
        End If
    End Sub
    ''' <summary>
    ''' In SelectByClick and CopyAndMove a right click may open the object menu or repeat the last
    ''' command; every other mode shows the general context menu.
    ''' </summary>
    Friend Sub MouseRightPressed(p As Point)
        Select Case modeOfUseCurrent
            Case modeOfUseEnum.SelectByClick
                Me.RepeatLastCommandOrShowContextMenuObject(p)



            Case modeOfUseEnum.CopyAndMove
                Me.RepeatLastCommandOrShowContextMenuObject(p)



            Case Else
                ShowContextMenuStrip(p)
        End Select
    End Sub
    ''' <summary>
    ''' Checked in order: a selection with nothing under the cursor opens the object menu for that
    ''' selection. An element under the cursor is first selected at the current point, then the menu
    ''' opens. A found snap also opens the menu. Otherwise the previous mode comes back and is
    ''' repeated. The element list is the one filled by MouseMove.
    ''' </summary>
    Private Sub RepeatLastCommandOrShowContextMenuObject(p As Point)

        If ModelManagement.ModelSelector.ElementsSelected.Count > 0 AndAlso ModelManagement.ModelSelector.ElementsSelectable.Count = 0 Then
            ShowContextMenuObject(p)
        ElseIf ModelManagement.ModelSelector.ElementsSelectable.Count > 0 Then
            ModelManagement.ModelSelector.SelectByClick(_frm.model, _pb.CurrentPoint, _level, _pb.ViewingXMin, _pb.ViewingXMax, _pb.ViewingYMin, _pb.ViewingYMax, _pb.View.ScaleFactor, _addInSelection, _PreFilterContext, WallSelected, modeOfUseEnum.SelectByClick)
            ShowContextMenuObject(p)
        ElseIf ModelManagement.ModelDesigner.SnapFounded.SnapType <> BaseLyr.SnapTypeEnum.None Then
            ShowContextMenuObject(p)
        ElseIf Not String.IsNullOrEmpty(_modeOfUsePrevious.ToString) Then
            ' Set through the property so that leaving Filter still resets the selection filter.
            modeOfUseCurrent = _modeOfUsePrevious
            RepeatLastCommand(_modeOfUsePrevious.ToString.Contains("Design"))
        End If
    End Sub
    ''' <summary>
    ''' FloorSelect and PointLoadEdition re-click their own menu item and button. Any other mode
    ''' whose name contains "Design" clicks the split button's default item, and the rest do
    ''' nothing.
    ''' </summary>
    Private Sub RepeatLastCommand(IsDesign As Boolean)
        If modeOfUseCurrent = modeOfUseEnum.FloorSelect Then
            _frm.ToolStripMenuItem19.PerformClick()
        ElseIf modeOfUseCurrent = modeOfUseEnum.PointLoadEdition Then
            _frm.ToolStripButton16.PerformClick()
        ElseIf IsDesign Then
            _frm.ToolStripSplitButton1.DefaultItem.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' The highlight and the selectable list are cleared and rebuilt on each move, using a 15-pixel
    ''' pick radius converted to model units. Snap search uses 5 pixels, so at ScaleFactor 3 the
    ''' radii are 5 and about 1.67 units. Returns False only when no form is bound.
    ''' </summary>
    Friend Function MouseMove(ByVal p As TDBPoint) As Boolean
        Dim m As Model
        If _frm IsNot Nothing Then
            m = _frm.model
        ElseIf _frmWN IsNot Nothing Then
            m = _frmWN.model
        Else
            Return False
        End If

        ModelManagement.ModelSelector.UnHighlighted()
        ModelManagement.ModelSelector.ElementsSelectable.Clear()

        ModelManagement.ModelSelector.FindElementsSelectable(m, p, WallSelected, _level, ModelManagement.ModelSelector.ElementsSelectable, _pb.ViewingXMin, _pb.ViewingXMax, _pb.ViewingYMin, _pb.ViewingYMax, 15 / _pb.View.ScaleFactor, _PreFilterContext, modeOfUseCurrent)

        ' No snapping while importing walls from DWG, so the last snap found is left as it was.
        If modeOfUseCurrent <> modeOfUseEnum.ImportWallsFromDWG Then
            ModelManagement.ModelOperations.FindSnap(m, p, _level, WallSelected, SnappedX, SnappedY, 5 / _pb.View.ScaleFactor, _PreFilterContext)
        End If
        If _frm IsNot Nothing Then
            _frm.ShowCoordinate(p, SnappedX, SnappedY)

            _frm.ShowFormat()
        End If

        Return True
    End Function

    ''' <summary>
    ''' A snap warning can cancel the click. The node is added before OpenForm, and a refused form
    ''' discards the temporary nodes so no half-built element stays. This method reads the model
    ''' only from _frm.
    ''' </summary>
    Private Sub DesignModeByClick()
        If SnapWarning() Then
            Exit Sub
        End If

        ModelManagement.ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent, False, Nothing, 0, Nothing)

        If Not OpenForm() Then
            ModelManagement.ModelDesigner.ClearTempNodes()
            Exit Sub
        End If

        Dim coordinatesParameters As Object() = Nothing
        If CoordinateContainerControl IsNot Nothing Then
            coordinatesParameters = CoordinateContainerControl.GetProperties()
        End If

        ' A selected wall with Id -1 has not been created yet; if the add gives it a positive Id,
        ' the wall UI is refreshed below.
        Dim wallNotCreated As Boolean = False
        If WallSelected IsNot Nothing Then
            wallNotCreated = WallSelected.Id = -1
        End If

        AddedElement = ModelManagement.ModelDesigner.TryAddElement(_frm.model, _level, WallSelected, modeOfUseCurrent, False, Nothing, _PreFilterContext, coordinatesParameters)

        If AddedElement Then
            ' The crossing check and mesh update run only when traces or geometry frames were
            ' added. Example: one added frame and no traces updates the mesh only if the crossing
            ' check reports a mesh change.
            If ModelManagement.ModelDesigner.AddedTrs.Count + ModelManagement.ModelDesigner.AddedGFs.Count > 0 Then

                Dim meshUpdated As Boolean = CheckElementCrossing(ModelManagement.ModelDesigner.AddedTrs, ModelManagement.ModelDesigner.AddedGFs, frmCopyToLevels2.WhereToCopyEnum.Undefined)

                If ModelManagement.ModelDesigner.AddedTrs.Count > 0 OrElse meshUpdated Then
                    ModelManagement.ModelMesher.UpdateDeltaModelAndArretramenti(_frm.model, False, True)
                    ' Reset after the mesh update, so the flag stays True only for an added
                    ' element that did not lead to a mesh update.
                    AddedElement = False
                End If

                ' Emptied so the next element starts with empty added lists and these items are
                ' not checked again.
                ModelManagement.ModelDesigner.AddedTrs.Clear()
                ModelManagement.ModelDesigner.AddedGFs.Clear()

                If wallNotCreated AndAlso WallSelected.Id > 0 Then
                    _frm.UpdateInterfaceWallBuilder()
                    _frm.updateComboBoxWall()
                End If
            End If
        End If
    End Sub

End Class
