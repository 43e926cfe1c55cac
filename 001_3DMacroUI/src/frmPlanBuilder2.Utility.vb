' Supports the plan builder form through five jobs. It draws a strip of icons for the element
' categories the model currently hides, and keeps the toolbar buttons in step with
' modeOfUseCurrent. It shows or hides the coordinate side panel hosted in SplitContainer1.Panel2,
' either for new input (SetDesignMode) or for editing a checked selection (SetMoveAndStretchMode).
' It also grows a trace selection to every trace connected to it. The shared state is _frm,
' modeOfUseCurrent, CoordinateContainerControl and the cached selection lists. Leaving a panel
' always runs through SetSelectionByClick, which hides the panels before resetting the mode and
' refreshing the buttons.
Imports _3DMCore.Utility
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports Res3dm
Imports lang3dm
Imports _3DMCore
Imports ModelManagement
Imports ThemeManagementUI
Imports _3DMGeoCore
Imports _3DMGeoUI.Geom
Imports System.Collections.Generic

Partial Public Class frmPlanBuilder2Utility


    ''' <summary>
    ''' Icons are laid out left to right on the top edge, starting at x = j * width of the icon
    ''' being drawn, where j counts the hidden categories drawn so far. For example, with guide
    ''' lines and beams (Travi) hidden under a custom theme, the guide line icon lands at x = 0 and
    ''' the Travi icon at x = one icon width. The frame size arguments are not read. The two
    ''' branches visit the categories in different orders, so the icon order depends on whether a
    ''' custom theme is active.
    ''' </summary>
    Private Shared Sub DrawFilterIcon(gr As Graphics, ByVal model As _3DMCore.Model, ByVal frameWidth As Integer, ByVal frameHeigth As Integer)
        Dim image As Image
        Dim j As Integer = 0
        ' The themed branch paints a background rectangle under each icon before drawing it. The
        ' resource branch draws the icon only.
        If ColorManagement.ApplyCustomTheme Then
            If model.ShowGuideLines = False Then
                ' The icon comes from the theme, and this branch never disposes it.
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.lineeGuida)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowLineeDiPianta = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.lineeDiPianta)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowTravi = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Travi)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowPilastri = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Pilastri)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowFondazioni = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Fondazioni)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowSolai = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Solai)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If

            If model.ShowAmmorsamenti = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Ammorsamenti)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowOpening = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Opening)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowCatene = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Catene)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowMaschi = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Maschi)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
            If model.ShowFasce = False Then
                image = ColorManagement.GetImageViewFilter(ColorManagement.FilterImageView.Fasce)
                gr.FillRectangle(ColorManagement.Theme.FilterViewBackGroundPen, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                j += 1
            End If
        Else

            ' Each read of a My.Resources image property builds a new Image, so every icon in this
            ' branch is disposed as soon as it has been drawn.
            If model.ShowLineeDiPianta = False Then
                image = My.Resources.dontshowlineedipianta
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowPilastri = False Then
                image = My.Resources.dontshowpilastri
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowFondazioni = False Then
                image = My.Resources.dontshowfoundation
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowGuideLines = False Then
                image = My.Resources.dontshowlineeguida
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowSolai = False Then
                image = My.Resources.dontshowsolai
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowTravi = False Then
                image = My.Resources.dontshowtravi
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowAmmorsamenti = False Then
                image = My.Resources.dontshowcorner
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowOpening = False Then
                image = My.Resources.dontshowopening
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowCatene = False Then
                image = My.Resources.dontshowrod
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If

            If model.ShowMaschi = False Then
                image = My.Resources.dontshowmaschi2
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
            If model.ShowFasce = False Then
                image = My.Resources.dontshowfasce2
                gr.DrawImage(image, New Rectangle(j * image.Width, 0, image.Width, image.Height))
                image.Dispose()
                j += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each button's Checked value comes from comparing modeOfUseCurrent. In VB the first "="
    ''' assigns and the later ones compare, and Or joins the comparison results. Invalidate makes
    ''' each button repaint with its new state. The method does nothing when no form is attached.
    ''' </summary>
    Public Sub UpdateModeOfUseButtons(Optional MenuItem As ToolStripMenuItem = Nothing)
        If _frm Is Nothing Then Return
        _frm.ToolStripButton1.Checked = modeOfUseCurrent = ModeOfUseEnum.SelectByClick Or modeOfUseCurrent = ModeOfUseEnum.MoveObject
        _frm.ToolStripButton1.Invalidate()
        _frm.ToolStripButton9.Checked = modeOfUseCurrent = ModeOfUseEnum.EditObject
        _frm.ToolStripButton9.Invalidate()
        _frm.ToolStripButton2.Checked = modeOfUseCurrent = ModeOfUseEnum.Zoom
        _frm.ToolStripButton2.Invalidate()
        _frm.ToolStripButton16.Checked = modeOfUseCurrent = ModeOfUseEnum.MisureDistance
        _frm.ToolStripButton16.Invalidate()
        ' The split button shows as checked for any of the drawing modes listed here. A new
        ' drawing mode must be added to this list, or the split button will stay unchecked while
        ' that mode is active.
        _frm.ToolStripSplitButton1.isChecked = modeOfUseCurrent = ModeOfUseEnum.DesignTraceWB Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignColumn Or
                                    modeOfUseCurrent = ModeOfUseEnum.PointSupport Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignPointLoad Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignLineLoad Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignOpening Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignSolaioPoligonale Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignBeam Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignFrame Or
                                    modeOfUseCurrent = ModeOfUseEnum.RegionToBox Or
                                    modeOfUseCurrent = ModeOfUseEnum.DesignLineaDiPianta Or
                                    modeOfUseCurrent = ModeOfUseEnum.TDBCatene Or
                                       modeOfUseCurrent = ModeOfUseEnum.FillRegion Or
                                        modeOfUseCurrent = ModeOfUseEnum.DesignReinforcementDamage Or
                                       modeOfUseCurrent = ModeOfUseEnum.DesignGuideLine Or
                                       modeOfUseCurrent = ModeOfUseEnum.Altezza Or
                                       modeOfUseCurrent = ModeOfUseEnum.Multiple
        _frm.ToolStripSplitButton1.Invalidate()
        ' When a menu item is passed in, the split button takes that item's image and text and
        ' makes it the default item. This way the button face shows the drawing tool chosen last.
        If MenuItem IsNot Nothing Then
            Dim mainButton As ToolStripSplitButton
            ' The item's direct owner is tried as the split button first. If that cast fails, as
            ' it does for an item nested one submenu deeper, the error is logged and the
            ' grandparent owner is used instead. A second failure is not caught.
            Try
                mainButton = CType(MenuItem.OwnerItem, ToolStripSplitButton)
            Catch ex As Exception
                BaseLyr.Logger.Log(ex, "", BaseLyr.DebugLevel.Error, False)
                mainButton = CType(MenuItem.OwnerItem.OwnerItem, ToolStripSplitButton)
            End Try
            mainButton.DefaultItem = MenuItem
            mainButton.Image = MenuItem.Image
            ' Magenta pixels of the image are drawn as transparent, and scaling is turned off so
            ' the icon keeps its native size.
            mainButton.ImageTransparentColor = Color.Magenta
            mainButton.ImageScaling = ToolStripItemImageScaling.None
            mainButton.Text = MenuItem.Text
        End If
        _frm.ToolStrip1.Refresh()
        _frm.Refresh()
    End Sub
    ''' <summary>
    ''' Sets up the side panel for creating a new element of the given format, using the menu item's
    ''' text as the title and its image as the icon. A Nothing item leaves everything unchanged.
    ''' </summary>
    Public Sub SetDesignMode(tsmi As ToolStripMenuItem, formatType As _3DMCore.formatType, Optional ByVal formatType2 As _3DMCore.formatType = _3DMCore.formatType.toNotDefined)


        If tsmi Is Nothing Then Exit Sub
        ' The panel is created lazily on first use. It is prepared again when its Purpose is no
        ' longer NewInput, for example after an edit. HideCoordinateContainer resets Purpose to
        ' NewInput, so after a hide this second Prepare is skipped.
        If CoordinateContainerControl Is Nothing Then
            CoordinateContainerControl = New CoordinateContainerControl2
            CoordinateContainerControl.Prepare(Me, _frm.model, PurposeType.NewInput, False, False, False)
        End If

        If CoordinateContainerControl.Purpose <> PurposeType.NewInput Then
            CoordinateContainerControl.Prepare(Me, _frm.model, PurposeType.NewInput, False, False, False)
        End If

        CoordinateContainerControl.SetSize(_frm.SplitContainer1, _frm.SplitContainer1.Panel2, tsmi.Text)

        CoordinateContainerControl.SetIcon(tsmi)
        ' The last argument is True whenever Plumbing differs from -1.
        CoordinateContainerControl.SetFormat(formatType, formatType2, Nothing, Nothing, Plumbing <> -1)
        CoordinateContainerControl.SetCreate()
        CoordinateContainerControl.CheckEnable()
        ' Panel2 is cleared before the add, so the coordinate panel is the only control it hosts.
        _frm.SplitContainer1.Panel2.Controls.Clear()
        _frm.SplitContainer1.Panel2.Controls.Add(CoordinateContainerControl)
        CoordinateContainerControl.Dock = System.Windows.Forms.DockStyle.Fill
        ShowSide()
    End Sub
    Public Sub ShowSide()
        _frm.SplitContainer1.Panel2Collapsed = False
    End Sub
    ''' <summary>
    ''' Called when the coordinate panel goes away. The second toolbar flag is True only when no
    ''' edit mode is active and an element was added. AddedElement is then reset, so the next panel
    ''' starts from False. The form goes back to select-by-click mode afterwards.
    ''' </summary>
    Public Sub CoordinateContainerDisposed()
        _frm.SetToolBarEnabled(True, (Not SomeEditModeActiveted() And AddedElement))
        AddedElement = False
        SetSelectionByClick()
        UpdateModeOfUseButtons()
    End Sub
    ''' <summary>
    ''' The side panel is collapsed only when the coordinate control has a SplitPanel. Purpose is
    ''' reset to NewInput so the next SetDesignMode can reuse the control without preparing it
    ''' again. The element in edit is cleared even when no coordinate control exists.
    ''' </summary>
    Public Sub HideCoordinateContainer()
        If CoordinateContainerControl IsNot Nothing Then
            If CoordinateContainerControl.SplitPanel IsNot Nothing Then
                CollapseSide()
            End If
            CoordinateContainerControl.Purpose = PurposeType.NewInput
        End If
        ModelManagement.ModelSelector.ElementInEdit = Nothing
    End Sub
    Public Sub CollapseSide()
        ' Returns early when there is no form or the panel is already collapsed, so repeated calls
        ' have no effect.
        If _frm Is Nothing Then Exit Sub
        If _frm.SplitContainer1.Panel2Collapsed = True Then Exit Sub
        _frm.SplitContainer1.Panel2Collapsed = True
    End Sub

    ''' <summary>
    ''' The panels are hidden before the mode changes, so UpdateModeOfUseButtons sees SelectByClick
    ''' and unchecks every tool button except the selection one.
    ''' </summary>
    Sub SetSelectionByClick()
        HideCoordinateContainer()
        HideFormatContainer()
        modeOfUseCurrent = ModeOfUseEnum.SelectByClick
        UpdateModeOfUseButtons()
    End Sub
    ''' <summary>
    ''' First trims and checks the current selection. If the selection is rejected, it shows a
    ''' message, clears the selection and falls back to select-by-click. Otherwise it builds a new
    ''' coordinate panel in edit mode and configures it for each selected element kind.
    ''' </summary>
    Sub SetMoveAndStretchMode()
        If _frm Is Nothing Then Exit Sub
        ' Any block level other than None stops editing completely. The selection is cleared and
        ' the mode returns to select-by-click.
        If _frm.model.BlockLevel <> _3DMCore.Model.BlockLevels.None Then
            ModelManagement.ModelSelector.Unselect()
            SetSelectionByClick()
            Exit Sub
        End If
        Dim openingsSelected As _3DMCore.TDBWallRegionCollection
        openingsSelected = ModelManagement.ModelSelector.GetSelectedOpenings
        ' In the small precast walls context, selected openings are quietly deselected,
        ' unhighlighted and dropped from the selection instead of rejecting the whole selection.
        If _PreFilterContext = PreFilterContextEnum.SmallPrecastWalls Then
            If openingsSelected.Count > 0 Then
                'non posso selezionare le aperture
                For Each opening As _3DMCore.TDBGeometryRegion In openingsSelected
                    opening.Selected = False
                    opening.Highlighted = False
                    ModelManagement.ModelSelector.ElementsSelected.Remove(opening)
                Next
            End If
        End If
        ' Guide lines, mesh divider lines, mesh links and line foundations are always removed from
        ' the selection here. They are deselected and unhighlighted before the edit panel is
        ' built.
        For Each guideline As _3DMCore.TDBGuideLine In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBGuideLine), False, )
            guideline.Selected = False
            guideline.Highlighted = False
            ModelManagement.ModelSelector.ElementsSelected.Remove(guideline)
        Next
        For Each mdl As _3DMCore.TDBMeshDividerLine In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBMeshDividerLine), False, )
            mdl.Selected = False
            mdl.Highlighted = False
            ModelManagement.ModelSelector.ElementsSelected.Remove(mdl)
        Next
        For Each ml As _3DMCore.TDBMeshLink In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBMeshLink), False, )
            ml.Selected = False
            ml.Highlighted = False
            ModelManagement.ModelSelector.ElementsSelected.Remove(ml)
        Next
        For Each fnd As _3DMCore.LineFoundation In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.LineFoundation), False, )
            fnd.Selected = False
            fnd.Highlighted = False
            ModelManagement.ModelSelector.ElementsSelected.Remove(fnd)
        Next

        Dim frames As List(Of _3DMCore.TDBGeometryFrame) = Nothing
        ' The message is shown only when at least one beam and at least one column are selected
        ' together.
        If ModelManagement.ModelSelector.GetSelectedBeams(frames).Count > 0 Then
            frames = Nothing : If ModelManagement.ModelSelector.GetSelectedColumns(frames).Count > 0 Then
                Dim message As String = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg003")
                ShowMessage.ShowMsg(message, vbExclamation, "3DMacro")
                ModelManagement.ModelSelector.Unselect()
                SetSelectionByClick()
                Exit Sub
            End If
        End If

        Dim fillRegionSelected As _3DMCore.TDBWallRegionCollection
        fillRegionSelected = ModelManagement.ModelSelector.GetSelectedFillRegion
        ' Openings are queried again because the precast-wall step above may have removed some
        ' from the selection.
        openingsSelected = ModelManagement.ModelSelector.GetSelectedOpenings
        Dim scSelected As _3DMCore.TDBWallRegionCollection
        scSelected = ModelManagement.ModelSelector.GetSelectedMeshConditioner
        ' Any two of these kinds together are rejected: fill regions, openings and mesh
        ' conditioners. For example, one opening plus one mesh conditioner makes the second clause
        ' true, so the message is shown and the selection is cleared.
        If (fillRegionSelected.Count > 0 AndAlso (openingsSelected.Count > 0 Or scSelected.Count > 0)) OrElse (openingsSelected.Count > 0 AndAlso scSelected.Count > 0) Then
            Dim message As String = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg004")
            ShowMessage.ShowMsg(message, vbExclamation, "3DMacro")
            ModelManagement.ModelSelector.Unselect()
            SetSelectionByClick()
            Exit Sub
        End If
        ' Every selected element must have exactly the same runtime type as the first one, so a
        ' subclass counts as a different type. An empty selection skips this loop.
        For Each obj In ModelManagement.ModelSelector.ElementsSelected
            If obj.GetType IsNot ModelManagement.ModelSelector.ElementsSelected.First().GetType Then
                Dim message As String = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg005")
                ShowMessage.ShowMsg(message, vbExclamation, "3DMacro")
                ModelManagement.ModelSelector.Unselect()
                SetSelectionByClick()
                Exit Sub
            End If
        Next
        ' A new coordinate panel replaces the previous reference on every call.
        Me.CoordinateContainerControl = New CoordinateContainerControl2
        CoordinateContainerControl.Prepare(Me, _frm.model, PurposeType.edit, False, False, False)
        CoordinateContainerControl.SetFormat(formatType.notDefined, formatType.notDefined, Nothing, Nothing, False)
        CoordinateContainerControl.SetSize(_frm.SplitContainer1, _frm.SplitContainer1.Panel2, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg049"))
        CoordinateContainerControl.SetIcon(_frm.ToolStripButton9)
        CoordinateContainerControl.SetEdit()
        _frm.SplitContainer1.Panel2.Controls.Clear()
        _frm.SplitContainer1.Panel2.Controls.Add(CoordinateContainerControl)
        CoordinateContainerControl.Dock = System.Windows.Forms.DockStyle.Fill
        ShowSide()
        ' With an empty selection, the edit panel is still shown, but none of the per-kind setup
        ' below runs.
        If ModelManagement.ModelSelector.ElementsSelected.Count = 0 Then Exit Sub
        ' The per-kind lists are stored in fields, so other members can still reach them after
        ' this method returns.
        traceSelected = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.Trace))
        floorSelected = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.SimpleBody))
        ModelManagement.ModelSelector.GetSelectedAllRegions(TDBRegionSelected)
        GframeSelected = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBGeometryFrame))
        PointLoadSelected = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBPointLoad))
        If traceSelected.Count > 0 Then
            CoordinateContainerControl.SetFormatForObjects(traceSelected)
            CoordinateContainerControl.SetControlsForOpenLinePlumbing(Language.GetFromDictionary("TDBDrawingTool", "TDBDrawingTool_Msg003"))
            CoordinateContainerControl.ShowPlumbings(traceSelected)
            ' The edit sub-panel is offered only when exactly one item of that kind is selected.
            ' The same rule applies to the frame, floor-body, reinforcement and region checks
            ' below.
            CoordinateContainerControl.EditPanel.Visible = If(traceSelected.Count = 1, True, False)
        End If
        If floorSelected.Count > 0 Then
            CoordinateContainerControl.SetFormatForObjects(floorSelected)
            CoordinateContainerControl.SetControlsForTexture("Floor")
            CoordinateContainerControl.ShowTextures(floorSelected)
            CoordinateContainerControl.EditPanel.Visible = True
            CoordinateContainerControl.EditSimpleBody.Visible = If(floorSelected.Count = 1, True, False)
            CoordinateContainerControl.ToolStripLabel5.Text = Language.GetFromDictionary("SimpleBody", "SimpleBody_Msg040")
        End If
        If GframeSelected.Count > 0 Then
            CoordinateContainerControl.SetFormatForObjects(GframeSelected)
            ' Whether the column or the beam plumbing controls are shown is decided by the last
            ' selected frame only.
            If CType(GframeSelected.Last, TDBGeometryFrame).Column Then
                CoordinateContainerControl.SetControlsForColumnPlumbing()
            Else
                CoordinateContainerControl.SetControlsForOpenLinePlumbing("Trave")
            End If
            CoordinateContainerControl.ShowPlumbings(GframeSelected)
            CoordinateContainerControl.EditPanel.Visible = If(GframeSelected.Count = 1, True, False)
        End If
        If TDBRegionSelected.Count > 0 Then
            ' Whether the opening, reinforcement or alignment controls are used is decided by the
            ' last region in the list.
            If CType(TDBRegionSelected.Last, TDBGeometryRegion).IsOpening Then
                CoordinateContainerControl.SetControlsForOpening(TDBRegionSelected.Last)
            ElseIf CType(TDBRegionSelected.Last, TDBGeometryRegion).IsMeshConditioner Then
                CoordinateContainerControl.SetControlsForReinforcement(TDBRegionSelected.Last)
                CoordinateContainerControl.EditRinforzi.Visible = If(TDBRegionSelected.Count = 1, True, False)
            Else
                CoordinateContainerControl.SetFormatForObjects(TDBRegionSelected)
                CoordinateContainerControl.ShowEditAllineamenti()
            End If

            ' This line sets EditPanel visibility after whichever of the three region branches
            ' above ran.
            CoordinateContainerControl.EditPanel.Visible = If(TDBRegionSelected.Count = 1, True, False)
        End If
        If PointLoadSelected.Count > 0 Then
            ' Each selected point load is attached to WallSelected before the panel is configured
            ' for point loads.
            For Each pointLoad As TDBPointLoad In PointLoadSelected
                pointLoad.Wall = WallSelected
            Next
            CoordinateContainerControl.SetFormatForObjects(PointLoadSelected)
            CoordinateContainerControl.ShowControlForPointDisp(PointLoadSelected)
            CoordinateContainerControl.ShowEditAllineamenti()
        End If
    End Sub
    ''' <summary>
    ''' Each returns True for an object of its own type and, as a side effect, clears that object's
    ''' Selected flag. Any other object is left untouched and the function returns False.
    ''' </summary>
    Private Shared Function FindTrace(ByVal obj As Object) As Boolean
        If TypeOf obj Is _3DMCore.Trace Then
            CType(obj, _3DMCore.Trace).Selected = False
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same predicate pattern, applied to SimpleBody.
    ''' </summary>
    Private Shared Function FindFloor(ByVal obj As Object) As Boolean
        If TypeOf obj Is _3DMCore.SimpleBody Then
            CType(obj, _3DMCore.SimpleBody).Selected = False
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same predicate pattern, applied to TDBGeometryRegion, which covers openings and other region
    ''' kinds alike.
    ''' </summary>
    Private Shared Function FindTdbRegion(ByVal obj As Object) As Boolean
        If TypeOf obj Is _3DMCore.TDBGeometryRegion Then
            CType(obj, _3DMCore.TDBGeometryRegion).Selected = False
            Return True
        End If
        Return False
    End Function
    Private Shared Function FindFrame(ByVal obj As Object) As Boolean
        If TypeOf obj Is _3DMCore.TDBGeometryFrame Then
            CType(obj, _3DMCore.TDBGeometryFrame).Selected = False
            Return True
        End If
        Return False
    End Function
    Private Shared Function FindPointLoad(ByVal obj As Object) As Boolean
        If TypeOf obj Is _3DMCore.TDBPointLoad Then
            CType(obj, _3DMCore.TDBPointLoad).Selected = False
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Newly found traces are collected in a separate list and appended only after the loop ends.
    ''' Adding them to _traces while iterating over it would throw an exception. Every entry in
    ''' _traces must be a Trace, or the loop's cast fails.
    ''' </summary>
    Public Sub ExtendSelection(ByRef _traces As List(Of Object))
        Dim ts As New List(Of Object)
        For Each tr As _3DMCore.Trace In _traces
            do_extend_selection(tr, ts)
        Next
        _traces.AddRange(ts)
    End Sub


    ''' <summary>
    ''' Depth-first search for traces on the same level whose endpoints lie within 0.01 of an
    ''' endpoint of tr. Each match is marked Selected before the recursion continues from it.
    ''' Because the search skips traces that are already selected, each trace is added at most once
    ''' and the recursion ends. For example, if tr ends at (0,0) and t starts at (0.005,0), the
    ''' distance 0.005 is below 0.01, so t is selected and the search continues from t.
    ''' </summary>
    Private Sub do_extend_selection(ByVal tr As _3DMCore.Trace, ByRef traces As List(Of Object))
        Dim d As Single = 0.01

        For Each w As _3DMCore.Wall In _frm.model.Elements.Walls
            For Each t As _3DMCore.Trace In w.Traces

                ' Only traces whose UpLevel.Level equals that of tr are considered, so connections
                ' across levels are not followed.
                If tr.UpLevel.Level = t.UpLevel.Level AndAlso t.Selected = False Then

                    ' All four endpoint pairings are checked, so two traces join whichever way
                    ' they are oriented. Because Or does not short-circuit, every distance is
                    ' always computed.
                    If BaseLyr.UtilBase.DistanceBetween(t.cs1.Point.Point, tr.cs1.Point.Point) < d Or BaseLyr.UtilBase.DistanceBetween(t.cs2.Point.Point, tr.cs1.Point.Point) < d _
                    Or BaseLyr.UtilBase.DistanceBetween(t.cs1.Point.Point, tr.cs2.Point.Point) < d Or BaseLyr.UtilBase.DistanceBetween(t.cs2.Point.Point, tr.cs2.Point.Point) < d Then
                        t.Selected = True
                        traces.Add(t)
                        do_extend_selection(t, traces)
                    End If
                End If
            Next
        Next
    End Sub

End Class
