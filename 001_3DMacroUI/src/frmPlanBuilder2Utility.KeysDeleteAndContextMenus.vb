' Works out how much of the plan a view must cover, and handles keys, deletion, deselection and
' context menus for the plan builder form. ComputeExtension resets the view's extension and then
' grows it with guide lines, reference lines, walls, frames and compound bodies, chosen by the
' prefilter context. In CurrentLevel it works in global plan x,y for the current level; in
' PBCurrentSurface it works in the selected wall's local reference system. The Back key goes to
' ButtonCancAndDelete, then Delete, which asks AskBeforeDelete for confirmation before removing
' the selection through ModelSelector. KeyDown and KeyUp share _addInSelection to track whether
' Shift is held, and ShowContextMenuObject shows only the menu entries whose selected element
' counts are positive.
#Region " Imports "

Imports BaseLyr
Imports BaseLyr.BaseMain
Imports _3DMCore.Model
Imports ModelManagement.RendererFunctions
Imports _3DMCore.Panel
Imports _3DMCore.TDBGeometryRegion
Imports _3DMCore
Imports _3DMCore.TDB
Imports TriStateTreeView
Imports ModelManagement
Imports _3DMCore.LineFoundation
Imports _3DMCore.SimpleBody
Imports _3DMCore.CompoundBody
Imports BaseLyr.BaseMain.PreFilterContextEnum
Imports _3DMCore.TDBMeshDividerLine
Imports _3DMCore.TDBMeshLink
Imports _3DMCore.TDBIntersectionInfo
Imports lang3dm
Imports ThemeManagementUI

#End Region

Partial Public Class frmPlanBuilder2Utility

#Region " Variables "

    '--------
#End Region

#Region " Functions "

    ''' <summary>
    ''' Rebuilds the view's extension from scratch. The model comes from _frm if present, otherwise
    ''' from _frmWN. minimumX, maximumX, minimumY and maximumY are reused as scratch values for each
    ''' wall or frame.
    ''' </summary>
    Public Sub ComputeExtension(ByVal view As TDBView, ByVal OnlyStructure As Boolean, ByVal NoOffsets As Boolean)

        ' _frmWN is only consulted when _frm is Nothing, so _frm's model takes priority when both
        ' exist.
        Dim mod0 As Model
        If Not _frm Is Nothing Then
            mod0 = _frm.model
        ElseIf Not _frmWN Is Nothing Then
            mod0 = _frmWN.model
        End If
        ' Resetting first means repeated calls do not keep bounds left over from a previous level
        ' or wall.
        view.Extension.Reset()
        Dim minimumX, maximumX, minimumY, maximumY As Single

        ' In CurrentLevel, a guide line counts only when it is global or its PlanLevel equals the
        ' current level. The same filter is applied to plan builder, X and Y guide lines.
        If _PreFilterContext = CurrentLevel Then
            ' OnlyStructure suppresses only the plan builder guidelines; the X and Y guide lines
            ' below are still included.
            If Not OnlyStructure Then
                For Each guideLine As TDBGuideLine In mod0.Elements.PBGuidelines
                    'far si che compaiano nel piano solo linee guida del piano corrente
                    If guideLine.GlobalLine Or guideLine.PlanLevel = _level.Level Then view.Extension.Include(guideLine)
                Next
            End If
            For Each guideLine As TDBGuideLine In mod0.XGuideLines
                'far si che compaiano nel piano solo linee guida del piano corrente
                If guideLine.GlobalLine Or guideLine.PlanLevel = _level.Level Then view.Extension.Include(guideLine)
            Next
            For Each guideLine As TDBGuideLine In mod0.YGuideLines
                'far si che compaiano nel piano solo linee guida del piano corrente
                If guideLine.GlobalLine Or guideLine.PlanLevel = _level.Level Then view.Extension.Include(guideLine)
            Next
            'far si che compaiano nel piano solo linee guida del piano inferiore
            For Each RefLine As TDBReferenceLine In _level.ReferenceLines
                ' Level reference lines count only when ShowRefLines is on and the line belongs to
                ' the level returned by GetLevelDown.
                If mod0.ShowRefLines AndAlso RefLine.Level = _level.GetLevelDown Then view.Extension.Include(RefLine, True)
            Next
        ElseIf _PreFilterContext = PBCurrentSurface Then
            ' In the surface context, reference lines come from the selected wall, with no level
            ' filter, so WallSelected must be set here.
            For Each RefLine As TDBReferenceLine In WallSelected.ReferenceLines
                If mod0.ShowRefLines Then view.Extension.Include(RefLine, True)
            Next
        End If

        ' A wall with a nonzero Id is measured as a whole. The wall with Id 0 is not; instead its
        ' frames and compound bodies are included one by one.
        For Each wall As Wall In mod0.Elements.Walls
            If wall.Id <> 0 Then
                If _PreFilterContext = CurrentLevel Then
                    ' GetWallPlanExtension fills the four bounds with zero offsets. Including the
                    ' two opposite corners then grows the view to cover that box.
                    wall.GetWallPlanExtension(minimumX, maximumX, minimumY, maximumY, 0.0F, 0.0F, 0.0F, 0.0F)
                    view.Extension.Include(minimumX, minimumY)
                    view.Extension.Include(maximumX, maximumY)
                ElseIf _PreFilterContext = PBCurrentSurface Then
                    ' In the surface context only the selected wall contributes its own extension.
                    ' An extension whose Minimum is Nothing is skipped as empty.
                    If wall.Id = WallSelected.Id Then
                        Dim ext As TDBExtension = wall.GetExtension()
                        If Not ext.Minimum Is Nothing Then
                            minimumX = ext.Minimum.x
                            minimumY = ext.Minimum.y
                            maximumX = ext.Maximum.x
                            maximumY = ext.Maximum.y
                            view.Extension.Include(minimumX, minimumY)
                            view.Extension.Include(maximumX, maximumY)
                        End If
                    End If
                End If
            Else
                For Each Frame As _3DMCore.Frame In wall.Elements.Frames
                    If _PreFilterContext = CurrentLevel Then
                        ' A frame counts when its level lies between the level below and the
                        ' current level, both inclusive. For example, with the current level 2 and
                        ' the level below 1, frames on levels 1 and 2 are included and frames on
                        ' level 3 are not.
                        If Frame.GetLevel <= _level.Level AndAlso Frame.GetLevel >= _level.GetLevelDown() Then
                            view.Extension.Include(Frame.Node(0).x, Frame.Node(0).y)
                            view.Extension.Include(Frame.Node(1).x, Frame.Node(1).y)
                        End If
                    Else
                        ' Each end node is converted from global coordinates into the selected
                        ' wall's reference system. Only the local x and y are kept, so the frame
                        ' is measured on the wall's plane.
                        Dim p3d1 As Vector3F = Frame.Node(0).GetAsVector3F()
                        ' Without a selected wall there is no reference system to convert into, so
                        ' frames add nothing in this context.
                        If WallSelected IsNot Nothing Then
                            p3d1 = WallSelected.GetReferenceSystem.ConvertFromGlobal(p3d1)
                            view.Extension.Include(p3d1.x, p3d1.y)
                            p3d1 = Frame.Node(1).GetAsVector3F()
                            p3d1 = WallSelected.GetReferenceSystem.ConvertFromGlobal(p3d1)
                            view.Extension.Include(p3d1.x, p3d1.y)
                        End If
                    End If
                Next
                ' Compound bodies count only in CurrentLevel. FloorLevel is compared with Is, so
                ' it must be the same level object as _level, not just an equal one.
                If _PreFilterContext = CurrentLevel Then
                    For Each cb As _3DMCore.CompoundBody In wall.Elements.CBodies
                        'far vedere i pilastri solo nel piano di appartenenza
                        If cb.FloorLevel Is _level Then
                            ' CompoundBodyOperations.GetExtension receives view.Extension and
                            ' grows it directly, instead of returning bounds.
                            CompoundBodyOperations.GetExtension(cb, view.Extension)
                        End If
                    Next
                End If

            End If
        Next
        ' A negative WallSelected Id triggers an extra pass over the frames of the first wall in
        ' the collection. Only frames that GFrameIsInPlane places in the selected wall's plane are
        ' kept. A frame already included above just adds the same points again, which leaves the
        ' bounds unchanged.
        If Not WallSelected Is Nothing AndAlso WallSelected.Id < 0 Then
            For Each frame As _3DMCore.Frame In mod0.Elements.Walls.WallCollection(0).Elements.Frames
                If GFrameOperations.GFrameIsInPlane(mod0, frame.GeometryFrame, WallSelected) Then
                    If _PreFilterContext = CurrentLevel Then
                        view.Extension.Include(frame.Node(0).x, frame.Node(0).y)
                        view.Extension.Include(frame.Node(1).x, frame.Node(1).y)
                    Else
                        ' Same global-to-local conversion as in the frame loop above, for the
                        ' surface context.
                        Dim p3d1 As Vector3F = frame.Node(0).GetAsVector3F()
                        If WallSelected IsNot Nothing Then
                            p3d1 = WallSelected.GetReferenceSystem.ConvertFromGlobal(p3d1)
                            view.Extension.Include(p3d1.x, p3d1.y)
                            p3d1 = frame.Node(1).GetAsVector3F()
                            p3d1 = WallSelected.GetReferenceSystem.ConvertFromGlobal(p3d1)
                            view.Extension.Include(p3d1.x, p3d1.y)
                        End If
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Releasing Shift ends additive selection, which KeyDown started; other released keys are
    ''' ignored.
    ''' </summary>
    Friend Sub KeyUp(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.ShiftKey
                _addInSelection = False
        End Select
    End Sub

    ''' <summary>
    ''' Dispatches the plan builder's key presses. Back deletes, Shift starts additive selection, F3
    ''' zooms all, and Escape ends the current tool.
    ''' </summary>
    Friend Sub KeyDown(sender As Object, e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Back
                ' Backspace uses _frm's model. ButtonCancAndDelete acts only in SelectByClick
                ' mode, so in other modes the key does nothing.
                ButtonCancAndDelete(_frm.model)
            Case Keys.Enter, Keys.Space
                ' If Enter or Space is pressed while a caption button has focus, focus moves to
                ' the grid, away from those buttons.
                If Me._frm.CloseButton.Focused OrElse _
                Me._frm.MinimizeButton.Focused OrElse _
                Me._frm.MaximizeButton.Focused Then
                    Me._frm.Grid.Focus()
                End If
            Case Keys.ShiftKey
                ' _addInSelection stays True until the matching KeyUp for Shift clears it.
                _addInSelection = True
            Case Keys.Delete
            Case Keys.F3
                If Not _frm.SelectWallPanel Is Nothing Then
                    ' F3 zooms the wall panel's picture box to show everything, but only when a
                    ' wall panel is open.
                    _frm.SelectWallPanel.ExPictureBox1.ZoomAll(False, False)
                End If
            Case Keys.Escape
                TerminaToolStripMenuItem()

        End Select
    End Sub

#Region " Delete "

    ''' <summary>
    ''' Deletes selected elements only when the model's BlockLevel is None, the mode is not CheckOut
    ''' and the user confirms. A type of Nothing means the whole mixed selection, for which
    ''' AskBeforeDelete lists counts per kind.
    ''' </summary>
    Friend Sub Delete(ByVal type As System.Type, _
               Optional ByVal IsColumn As Boolean = False, _
            Optional ByVal WhatRegionIs As Integer = 0, Optional ByVal IsLineFoundation As Boolean = False)
        ' AndAlso short-circuits, so the confirmation dialog appears only after the block level
        ' and mode checks pass.
        If _frm.model.BlockLevel = _3DMCore.Model.BlockLevels.None AndAlso modeOfUseCurrent <> ModeOfUseEnum.CheckOut AndAlso AskBeforeDelete(type) Then

            ModelManagement.ModelSelector.Delete(_frm.model, type, _PreFilterContext, WallSelected, IsColumn, WhatRegionIs, IsLineFoundation)

            ' After deletion the selection and temporary nodes are cleared, and the tool returns
            ' to selection by click.
            ModelManagement.ModelSelector.Unselect()
            ModelDesigner.ClearTempNodes()
            SetSelectionByClick()

            ' The selected wall is dropped only in CurrentLevel; in the surface context it is
            ' kept, so the view stays on the same wall.
            If _PreFilterContext = CurrentLevel Then WallSelected = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the user answers Yes. With a specific type only the generic delete
    ''' question is shown; with Nothing, a summary of selected counts per kind comes before it.
    ''' </summary>
    Friend Function AskBeforeDelete(ByVal type As System.Type) As Boolean
        Dim msg As String = ""
        If type Is Nothing Then
            ' Each count queries ModelSelector for one kind of selected element. Kinds with a
            ' count of zero add nothing to the message.
            Dim nLines As Integer = ModelManagement.ModelSelector.GetSelectedTraces.Count
            Dim nRegions As Integer = ModelManagement.ModelSelector.GetSelectedFillRegion(False).Count
            Dim nOpenings As Integer = ModelManagement.ModelSelector.GetSelectedOpenings(False).Count
            Dim nMesh As Integer = ModelManagement.ModelSelector.GetSelectedMeshConditioner(False).Count
            Dim nBeam As Integer = ModelManagement.ModelSelector.GetSelectedBeams(Nothing).Count
            Dim nColumns As Integer = ModelManagement.ModelSelector.GetSelectedColumns(Nothing).Count
            Dim nFloors As Integer = ModelManagement.ModelSelector.GetSelectedSimpleBody.Count
            Dim nLineGuidelines As Integer = ModelManagement.ModelSelector.GetSelectedLines.Count
            Dim nLineFoundation As Integer = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(LineFoundation), False, False).Count
            Dim nPointFoundation As Integer = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.PointFoundation), False, False).Count
            Dim nDividerLine As Integer = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(TDBMeshDividerLine), False, False).Count
            Dim nLink As Integer = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBMeshLink), False, False).Count
            Dim nCorner As Integer = ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(_3DMCore.TDBIntersectionInfo), False, False).Count
            ' Builds the message as the header, then every kind with exactly one element (count
            ' plus singular text), then every kind with more than one (count plus plural text).
            ' For example, 1 beam and 3 columns gives header, "1" with SingleBeam, then "3" with
            ' MultiColumn; singulars always come before plurals.
            msg = Language.GetFromDictionary("frmPlanBuilder", "SelectedObj", "Text", "Messages")
            If nLines = 1 Then msg = msg & nLines.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleLine", "Text", "Messages")
            If nRegions = 1 Then msg = msg & nRegions.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleRegion", "Text", "Messages")
            If nOpenings = 1 Then msg = msg & nOpenings.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleOpening", "Text", "Messages")
            If nMesh = 1 Then msg = msg & nMesh.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleMashConditioner", "Text", "Messages")
            If nBeam = 1 Then msg = msg & nBeam.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleBeam", "Text", "Messages")
            If nColumns = 1 Then msg = msg & nColumns.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleColumn", "Text", "Messages")
            If nFloors = 1 Then msg = msg & nFloors.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleFloor", "Text", "Messages")
            If nLineGuidelines = 1 Then msg = msg & nLineGuidelines.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleGuideline", "Text", "Messages")
            If nLineFoundation = 1 Then msg = msg & nLineFoundation.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleLineFoundation", "Text", "Messages")
            If nPointFoundation = 1 Then msg = msg & nPointFoundation.ToString & Language.GetFromDictionary("frmPlanBuilder", "SinglePointFoundation", "Text", "Messages")
            If nDividerLine = 1 Then msg = msg & nDividerLine.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleDividerLine", "Text", "Messages")
            If nLink = 1 Then msg = msg & nLink.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleLink", "Text", "Messages")
            If nCorner = 1 Then msg = msg & nCorner.ToString & Language.GetFromDictionary("frmPlanBuilder", "SingleCorner", "Text", "Messages")

            If nLines > 1 Then msg = msg & nLines.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiLine", "Text", "Messages")
            If nRegions > 1 Then msg = msg & nRegions.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiRegion", "Text", "Messages")
            If nOpenings > 1 Then msg = msg & nOpenings.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiOpening", "Text", "Messages")
            If nMesh > 1 Then msg = msg & nMesh.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiMashConditioner", "Text", "Messages")
            If nBeam > 1 Then msg = msg & nBeam.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiBeam", "Text", "Messages")
            If nColumns > 1 Then msg = msg & nColumns.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiColumn", "Text", "Messages")
            If nFloors > 1 Then msg = msg & nFloors.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiFloor", "Text", "Messages")
            If nLineGuidelines > 1 Then msg = msg & nLineGuidelines.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiGuideline", "Text", "Messages")
            If nLineFoundation > 1 Then msg = msg & nLineFoundation.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiLineFoundation", "Text", "Messages")
            If nPointFoundation > 1 Then msg = msg & nPointFoundation.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiPointFoundation", "Text", "Messages")
            If nDividerLine > 1 Then msg = msg & nDividerLine.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiDividerLine", "Text", "Messages")
            If nLink > 1 Then msg = msg & nLink.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiLink", "Text", "Messages")
            If nCorner > 1 Then msg = msg & nCorner.ToString & Language.GetFromDictionary("frmPlanBuilder", "MultiCorner", "Text", "Messages")


            ' The last two characters of the joined text are cut and replaced by a period and a
            ' CRLF, so the summary ends before the delete question is appended.
            msg = msg.Remove(msg.Count - 2, 2)
            msg = msg & "." & vbCrLf
        End If

        ' Any answer other than Yes, including No, makes the function return False and cancels the
        ' deletion.
        Return (ShowMessage.ShowMsg(msg & Language.GetFromDictionary("frmPlanBuilder", "DeleteAllObjSelected", "Text", "Messages"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro", False, False, -1) = MsgBoxResult.Yes)
    End Function
#End Region

#Region " Deselect "

    ''' <summary>
    ''' Clears the selection and temporary nodes. In Visual mode it also turns the colour criterion
    ''' off, then returns to selection by click.
    ''' </summary>
    Friend Sub Deselect()
        ModelManagement.ModelSelector.Unselect()
        ModelDesigner.ClearTempNodes()
        If modeOfUseCurrent = ModeOfUseEnum.Visual Then SetColorCriterion(TDB.ColorCriteria.None, False)
        SetSelectionByClick()
    End Sub
#End Region

#Region " UnselectAndUnHightligtElementsAllGuideLine "

    ''' <summary>
    ''' Clears selection and highlight only on the guide lines of _frm's model; other selected
    ''' elements keep their state.
    ''' </summary>
    Friend Sub UnselectAndUnHightligtElementsAllGuideLine()
        ModelManagement.ModelSelector.UnselectElementsAllGuideLine(_frm.model)
        ModelManagement.ModelSelector.UnHighlightedAllGuideLine(_frm.model)
    End Sub

#End Region

#End Region

#Region " ButtonCancAndDelete "

    ''' <summary>
    ''' Deletion is only possible in SelectByClick mode. In the surface context with the
    ''' computational model shown, it is refused with the Undeletable message. Otherwise Delete runs
    ''' with a type of Nothing, so the whole selection is confirmed and removed.
    ''' </summary>
    Public Sub ButtonCancAndDelete(ByVal model As Model)
        If modeOfUseCurrent = ModeOfUseEnum.SelectByClick Then
            If _PreFilterContext = PBCurrentSurface AndAlso _
                model.ShowComputationalModel Then
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmPlanBuilder", "Undeletable"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Else
                Delete(Nothing, False, 0, False)
            End If
        End If
    End Sub


#End Region

#Region " DesignTool "

    ''' <summary>
    ''' Clearing the temporary nodes first drops points picked with the previous tool. The current
    ''' and previous mode both end up equal to the new mode.
    ''' </summary>
    Friend Sub DesignTool(_modeofuse As ModeOfUseEnum)
        ModelDesigner.ClearTempNodes()
        modeOfUseCurrent = _modeofuse
        _modeOfUsePrevious = modeOfUseCurrent

    End Sub

#End Region

    ''' <summary>
    ''' The Annulla entry appears only while a CAD tool is active; the menu opens at point p.
    ''' </summary>
    Private Sub ShowContextMenuStrip(p As Point)
        _frm.AnnullaToolStripMenuItem.Visible = modeOfUseCurrent = ModeOfUseEnum.CADTool
        _frm.ContextMenuStrip1.Show(p)

    End Sub

    ''' <summary>
    ''' Removes only the most recent temporary point; RemoveAllPoint below discards all of them.
    ''' </summary>
    Public Sub RemoveLastPoint()
        ModelDesigner.RemoveLastTempNode()
    End Sub

    Public Sub RemoveAllPoint()
        ModelDesigner.ClearTempNodes()
    End Sub

#Region " ShowContextMenuObject "

    ''' <summary>
    ''' Builds the object menu for the current selection. Every item from index 1 up is reset, then
    ''' each category at its fixed index is re-enabled when its count is positive. The indices are
    ''' tied to the menu's item order.
    ''' </summary>
    Private Sub ShowContextMenuObject(p As Point)
        If Not _frm Is Nothing Then
            ' Starting at 1 leaves item 0 untouched. Resetting the rest stops entries from a
            ' previous opening from staying visible.
            For i As Int32 = 1 To _frm.ContextMenuObject.Items.Count - 1
                _frm.ContextMenuObject.Items(i).Visible = False
                _frm.ContextMenuObject.Items(i).Enabled = False
            Next

            ' With a selection, the last item is always enabled. Indices 1, 10, 12 to 14 and 21
            ' are never re-enabled here, so they stay hidden.
            If ModelManagement.ModelSelector.ElementsSelected.Count > 0 Then
                _frm.ContextMenuObject.Items(_frm.ContextMenuObject.Items.Count - 1).Visible = True
                _frm.ContextMenuObject.Items(_frm.ContextMenuObject.Items.Count - 1).Enabled = True
                Dim i As Int32
                Dim nE As Int32

                'linea
                i = 2
                ' The same type can feed several entries through different integer arguments.
                ' TDBGeometryRegion with 1, 3 and 2 feeds items 3, 4 and 16, and TDBGeometryFrame
                ' with a last argument of 0 or 1 feeds items 6 and 7.
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(_3DMCore.Trace), 0, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    ' Each label is the localized caption followed by the count in parentheses,
                    ' for example the caption then " (3)" when three traces are selected.
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiPiantaToolStripMenuItem", "Text", "Controls") & " (" & nE.ToString & ")"
                End If

                'region
                i = 3
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBGeometryRegion), 1, -1)
                ' The region entry appears only in the surface context, even when regions are
                ' selected in CurrentLevel.
                If nE > 0 And _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PBCurrentSurface Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPasteFilter", "frmPasteFilter_Msg006") & " (" & nE.ToString & ")"
                End If
                'vano
                i = 4
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBGeometryRegion), 3, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPasteFilter", "frmPasteFilter_Msg009") & " (" & nE.ToString & ")"
                End If

                'floor
                i = 5
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(SimpleBody), 0, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPasteFilter", "frmPasteFilter_Msg005") & " (" & nE.ToString & ")"
                End If

                'pin
                i = 6
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBGeometryFrame), 0, 0)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPasteFilter", "frmPasteFilter_Msg007") & " (" & nE.ToString & ")"
                End If

                'tirante
                i = 7
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBGeometryFrame), 0, 1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPasteFilter", "frmPasteFilter_Msg012") & " (" & nE.ToString & ")"
                End If

                'ammorsamento
                i = 8
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBIntersectionInfo), 0, 1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "AmmorsamentiDangoloToolStripMenuItem", "Text", "Controls") & " (" & nE.ToString & ")"
                End If

                'fondazione
                i = 9
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(LineFoundation), 0, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "FondazioniToolStripMenuItem", "Text", "Controls") & " (" & nE.ToString & ")"
                End If


                'linea_guida
                i = 11
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBGuideLine), 0, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "LineeGuidaToolStripMenuItem3", "Text", "Controls") & " (" & nE.ToString & ")"
                End If

                'carico
                i = 15
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBPointLoad), 0, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmWallBuilder", "ToolStripMenuItem5", "Text", "Controls") & " (" & nE.ToString & ")"
                    ' The format entry for point loads depends only on the first selected load
                    ' having a Format; the other selected loads are not checked.
                    _frm.CarichiPuntualiFormatoToolStripMenuItem.Visible = ModelManagement.ModelSelector.GetListOfElementsSelected(Of TDBPointLoad)()(0).Format IsNot Nothing
                End If

                'rinforzo/ammaloramento
                i = 16
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBGeometryRegion), 2, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmWallBuilder", "RinforzoOAmmaloramentoToolStripMenuItem", "Text", "Controls") & " (" & nE.ToString & ")"
                End If

                'linea taglio
                i = 17
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(_3DMCore.TDBMeshDividerLine), 2, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "LineeDiTaglio", "Text", "Controls") & " (" & nE.ToString & ")"
                End If

                'cerotti
                i = 18
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(TDBMeshLink), 2, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "Cerotti", "Text", "Controls") & " (" & nE.ToString & ")"
                End If

                'pannello_facade
                i = 19
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(_3DMCore.Panel), 2, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = False
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "Pannelli", "Text", "Controls") & " (" & nE.ToString & ")"
                    ' Element groups are added to the menu only when panels are part of the
                    ' selection.
                    _frm.AddElementGroupsInContextMenu()
                End If

                'pannello_rigido
                i = 20
                nE = ModelManagement.ModelSelector.GetNumOfElements(GetType(_3DMCore.Body), 2, -1)
                If nE > 0 Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    ' The rigid panel entry is enabled, but shown only when UserInfo.OneOfUs is
                    ' True.
                    _frm.ContextMenuObject.Items(i).Visible = _frm.UserInfo.OneOfUs
                    _frm.ContextMenuObject.Items(i).Text = Language.GetFromDictionary("frmPlanBuilder", "Pannelli_rigidi", "Text", "Controls") & " (" & nE.ToString & ")"
                End If

                'snap
                i = 22
                ' The snap entry at index 22 is offered whenever ModelDesigner found a snap,
                ' whatever is selected.
                If Not ModelDesigner.SnapFounded.SnapType = BaseLyr.SnapTypeEnum.None Then
                    _frm.ContextMenuObject.Items(i).Enabled = True
                    _frm.ContextMenuObject.Items(i).Visible = True
                End If

                ' The menu opens at p only after every item's state and text has been set.
                _frm.ContextMenuObject.Show(p)

            Else
                ' Without a selection the menu opens only when a snap was found. Then the snap
                ' item is the only entry this method enables, apart from item 0, which the reset
                ' loop skips.
                If Not ModelDesigner.SnapFounded.SnapType = BaseLyr.SnapTypeEnum.None Then
                    If Not ModelDesigner.SnapFounded.SnapType = BaseLyr.SnapTypeEnum.None Then
                        _frm.ContextMenuObject.Items(22).Enabled = True
                        _frm.ContextMenuObject.Items(22).Visible = True
                    End If
                    _frm.ContextMenuObject.Show(p)
                End If
            End If
        End If
    End Sub

#End Region

End Class
