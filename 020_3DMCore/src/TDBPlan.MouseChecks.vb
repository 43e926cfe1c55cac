' Handles mouse interaction in the plan view: hover highlighting, click selection, paste-format,
' window selection, context-menu visibility, view extent and temporary snap points.
' MouseMoveChecks runs on each move and fills the Highlighted* fields. The click handlers
' ClickSelectionChecks and ClickPasteFormatChecks then act on whatever those fields hold, so a
' click acts on the state left by the last move. Behaviour branches on GetMyPurpose: WallNavigator
' highlights lines whatever the mouse mode and selects whole navigator walls, while the context
' menu is only adjusted for CommonElements. Each override also calls its MyBase counterpart,
' either first or last, and that order decides which side's work comes first.
Imports BaseLyr
Imports lang3dm
Imports System.Windows.Forms

Partial Public Class TDBPlan
    Inherits TDB

    ''' <summary>
    ''' Looks for the exact instance c by reference, not by value, in the collection from
    ''' GetIntersections. It marks the instance removed and drops it by index. Only the first match
    ''' is removed; if c is absent nothing happens and SetModified is not called.
    ''' </summary>
    Public Sub RemoveIntersection(ByVal c As TDBIntersectionInfo, Optional ByVal InACycle As Boolean = False)
        Dim cnt, i As Integer
        Dim intcol As TDBIntersectionInfoCollection
        intcol = GetIntersections()
        ' cnt is the last valid index, so an empty collection gives -1 and the loop body never
        ' runs. The loop exits right after Remove, so the shrunken collection never meets the
        ' stale bound.
        cnt = intcol.Count - 1
        For i = 0 To cnt
            If intcol(i) Is c Then
                c.ModifiedState.SetRemoved()
                intcol.Remove(i)
                If Not InACycle Then
                    ' When InACycle is True this is skipped, and the caller must flag the plan as
                    ' modified itself.
                    Call SetModified(False, False, False)
                End If
                Exit For
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Recomputes hover state from the snapped point p. pUnsnapped is only forwarded to the base
    ''' class.
    ''' </summary>
    Public Overrides Sub MouseMoveChecks(ByVal p As Vector2F, ByVal pUnsnapped As TDBPoint)
        MyBase.MouseMoveChecks(p, pUnsnapped)
        Dim pV As TDBPoint = New TDBPoint(p)
        Dim found As Boolean = False

        ' found is True only for the WallNavigator purpose, and it then lets line highlighting run
        ' in any mouse mode.
        If GetMyPurpose() = PlanPurpose.WallNavigator Then found = True

        ' Cleared on every move so no stale highlight survives. HighlightedOpening is not assigned
        ' again anywhere in this method.
        HighlightedOpening = Nothing
        HighlightedLine = Nothing
        ' Plan lines are hit-tested in navigator mode, in Selection, in MoveAndStretch, or in
        ' PasteFormat when the format is MasonryPanel, RCWall, Foundation, or Frame that is not a
        ' column. In every case PlanLinesShowed() must also be true. When the condition fails, the
        ' lines' own Highlighted flags are left as they were.
        If (found Or MouseMode = TDBMouseMode.Selection Or MouseMode = TDBMouseMode.MoveAndStretch Or (MouseMode = TDBMouseMode.PasteFormat And (GetCurrentFormatType() = formatType.MasonryPanel Or GetCurrentFormatType() = formatType.RCWall)) Or (MouseMode = TDBMouseMode.PasteFormat And (GetCurrentFormatType() = formatType.Frame AndAlso Not CurrentFormatIsColumn())) Or (MouseMode = TDBMouseMode.PasteFormat And GetCurrentFormatType() = formatType.Foundation)) AndAlso PlanLinesShowed() Then

            Dim lin As TDBPlanLine
            Dim b As Boolean
            ' b is always True, so the block always runs.
            b = True
            If b Then
                For Each lin In Lines
                    ' Only the first line hit wins. Once HighlightedLine is set, every later line
                    ' in the loop is forced off, so overlapping lines resolve by collection order.
                    If HighlightedLine Is Nothing Then
                        ' In Frame paste mode, only lines that already have frames or whose
                        ' FrameOperation is Remove are candidates. In Foundation paste mode, only
                        ' lines with a Foundation are candidates. In any other mode every line
                        ' passes, and lines that fail the filter are unhighlighted.
                        If (Not (MouseMode = TDBMouseMode.PasteFormat And GetCurrentFormatType() = formatType.Frame) Or (lin.Frames.Count() > 0 Or lin.FrameOperation = FrameOperationType.Remove)) And (Not (MouseMode = TDBMouseMode.PasteFormat And GetCurrentFormatType() = formatType.Foundation) Or lin.Foundation IsNot Nothing) Then
                            If found Then
                                lin.Highlighted = lin.IsOn(pV)
                            Else
                                ' With thickness displayed, the hit test uses IsInterior on the
                                ' drawn band instead of IsOn. The navigator branch above always
                                ' uses IsOn.
                                If ShowPlanLineThickness Then
                                    lin.Highlighted = lin.IsInterior(pV)
                                Else
                                    lin.Highlighted = lin.IsOn(pV)
                                End If
                            End If
                            If lin.Highlighted Then HighlightedLine = lin
                        Else
                            lin.Highlighted = False
                        End If
                    Else
                        lin.Highlighted = False
                    End If
                Next
            End If
        End If

        HighlightedRefLine = Nothing
        ' Reference lines are hovered only when they are shown and not locked. Otherwise
        ' HighlightedRefLine stays Nothing and their flags are untouched.
        If Not model.LockRefLines And model.ShowRefLines Then
            found = False
            If GetMyPurpose() = PlanPurpose.WallNavigator Then found = True
            If found Or MouseMode = TDBMouseMode.Selection Or MouseMode = TDBMouseMode.MoveAndStretch Then
                Dim lin As TDBReferenceLine
                For Each lin In RefLines
                    ' Same first-hit rule as for plan lines.
                    If HighlightedRefLine Is Nothing Then
                        lin.Highlighted = lin.IsOn(pV)
                        If lin.Highlighted Then HighlightedRefLine = lin
                    Else
                        lin.Highlighted = False
                    End If
                Next
            End If
        End If

        ExtendState = ExtendStateType.OtherMode

        ' These are reset after the base call has run, and none of them is assigned again in this
        ' method.
        HighlightedFloor = Nothing
        HighlightedVault = Nothing
        HighlightedColumn = Nothing
        HighlightedIntersection = Nothing
        ' In navigator mode the hovered line appends one tooltip entry: Msg009 when it has no
        ' NaviWall, otherwise Msg010 plus the wall Id. Str puts a leading space before a positive
        ' number and Trim removes it, so Id 12 gives " 12" and then "12". Each entry ends with
        ' vbCr, and TTcounter counts the appended entries.
        If GetMyPurpose() = PlanPurpose.WallNavigator AndAlso Not (HighlightedLine Is Nothing) Then
            If HighlightedLine.NaviWall Is Nothing Then
                PictureBox.TTtext = PictureBox.TTtext & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg009") & vbCr
            Else
                PictureBox.TTtext = PictureBox.TTtext & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg010") & Trim(Str(HighlightedLine.NaviWall.Id)) & vbCr
            End If
            PictureBox.TTcounter += 1
        End If

    End Sub

    ''' <summary>
    ''' Applies CurrentFormat.Format to the highlighted object that fits the current format type.
    ''' MasonryPanel, RCWall and Foundation go to the line, and Floor goes to the floor. Frame goes
    ''' to both the line and the column when both are highlighted. Other types do nothing here
    ''' before the base call.
    ''' </summary>
    Public Overrides Sub ClickPasteFormatChecks()
        Select Case GetCurrentFormatType()
            Case formatType.MasonryPanel
                If Not (HighlightedLine Is Nothing) Then
                    HighlightedLine.PasteFormat(CurrentFormat.Format)
                End If
            Case formatType.RCWall
                If Not (HighlightedLine Is Nothing) Then
                    HighlightedLine.PasteFormat(CurrentFormat.Format)
                End If
            Case formatType.Floor
                If Not (HighlightedFloor Is Nothing) Then
                    HighlightedFloor.PasteFormat(CurrentFormat.Format)
                End If
            Case formatType.Frame
                If Not (HighlightedLine Is Nothing) Then
                    HighlightedLine.PasteFormat(CurrentFormat.Format)
                End If
                If Not (HighlightedColumn Is Nothing) Then
                    HighlightedColumn.PasteFormat(CurrentFormat.Format)
                End If
            Case formatType.Foundation
                If Not (HighlightedLine Is Nothing) Then
                    HighlightedLine.PasteFormat(CurrentFormat.Format)
                End If
        End Select
        MyBase.ClickPasteFormatChecks()
    End Sub

    ''' <summary>
    ''' The base class handles its own objects first, then this method adds the plan's objects.
    ''' </summary>
    Public Overrides Sub ClickSelectionChecks(ByVal RightButton As Boolean)
        MyBase.ClickSelectionChecks(RightButton)

        ' A click on a line that belongs to a NaviWall replaces the selection with all lines of
        ' that wall and marks the clicked line selected. A line without a NaviWall changes
        ' nothing.
        If GetMyPurpose() = PlanPurpose.WallNavigator Then
            If Not (HighlightedLine Is Nothing) AndAlso Not (HighlightedLine.NaviWall Is Nothing) Then
                UnselectAll()
                SelectedLines.AddNaviWallLines(Lines, HighlightedLine.NaviWall, True)
                HighlightedLine.Selected = True
            End If
        Else 'will need to filter the selection based on lock options

            ' Outside navigator mode, the selection changes only when BlockLevel is None.
            If model.BlockLevel = Model.BlockLevels.None Then

                ' Priority order is column, then intersection, then the rest. A highlighted column
                ' or intersection shuts out all later branches.
                If Not (HighlightedColumn Is Nothing) Then
                    If MouseMode = TDBMouseMode.MoveAndStretch Then UnselectAll()
                    ' A left click toggles the object. On a right click, if the toggle just
                    ' deselected it, it is toggled back, so a right click never deselects. In
                    ' MoveAndStretch the selection is first replaced by this object and then
                    ' SetMoveAndStretchMode is called.
                    SelectedColumns.Toggle(HighlightedColumn)
                    If RightButton Then
                        If HighlightedColumn.Selected = False Then SelectedColumns.Toggle(HighlightedColumn)
                    End If
                    If MouseMode = TDBMouseMode.MoveAndStretch Then SetMoveAndStretchMode()
                ElseIf Not (HighlightedIntersection Is Nothing) Then
                    If MouseMode = TDBMouseMode.MoveAndStretch Then UnselectAll()
                    SelectedIntersections.Toggle(HighlightedIntersection)
                    If RightButton Then
                        If HighlightedIntersection.Selected = False Then SelectedIntersections.Toggle(HighlightedIntersection)
                    End If
                    If MouseMode = TDBMouseMode.MoveAndStretch Then SetMoveAndStretchMode()
                Else
                    ' Lines, openings, reference lines and floor/vault are tested in sequence, not
                    ' as alternatives. Outside MoveAndStretch one click can toggle several kinds
                    ' at once. In MoveAndStretch the first object found ends the Sub, so only it
                    ' stays selected.
                    If Not (HighlightedLine Is Nothing) Then
                        If MouseMode = TDBMouseMode.MoveAndStretch Then UnselectAll()
                        SelectedLines.Toggle(HighlightedLine)
                        If RightButton Then
                            If HighlightedLine.Selected = False Then SelectedLines.Toggle(HighlightedLine)
                        End If
                        If MouseMode = TDBMouseMode.MoveAndStretch Then
                            SetMoveAndStretchMode()
                            Exit Sub
                        End If
                    End If
                    If Not (HighlightedOpening Is Nothing) Then
                        If MouseMode = TDBMouseMode.MoveAndStretch Then UnselectAll()
                        SelectedOpenings.Toggle(HighlightedOpening)
                        If RightButton Then
                            If HighlightedOpening.Selected = False Then SelectedOpenings.Toggle(HighlightedOpening)
                        End If
                        If MouseMode = TDBMouseMode.MoveAndStretch Then
                            SetMoveAndStretchMode()
                            Exit Sub
                        End If
                    End If
                    If Not (HighlightedRefLine Is Nothing) Then
                        If MouseMode = TDBMouseMode.MoveAndStretch Then UnselectAll()
                        SelectedRefLines.Toggle(HighlightedRefLine)
                        If RightButton Then
                            If HighlightedRefLine.Selected = False Then SelectedRefLines.Toggle(HighlightedRefLine)
                        End If
                        If MouseMode = TDBMouseMode.MoveAndStretch Then
                            SetMoveAndStretchMode()
                            Exit Sub
                        End If
                    End If
                    If Not (HighlightedFloor Is Nothing) Then
                        If MouseMode = TDBMouseMode.MoveAndStretch Then UnselectAll()
                        ' The second argument is True on the click toggle and False on the
                        ' right-click re-toggle.
                        SelectedFloors.Toggle(HighlightedFloor, True)
                        If RightButton Then
                            If HighlightedFloor.Selected = False Then SelectedFloors.Toggle(HighlightedFloor, False)
                        End If
                        If MouseMode = TDBMouseMode.MoveAndStretch Then SetMoveAndStretchMode()
                    ElseIf Not (HighlightedVault Is Nothing) Then
                        If MouseMode = TDBMouseMode.MoveAndStretch Then UnselectAll()
                        SelectedVaults.Toggle(HighlightedVault, True)
                        If RightButton Then
                            If HighlightedVault.Selected = False Then SelectedVaults.Toggle(HighlightedVault, False)
                        End If
                        If MouseMode = TDBMouseMode.MoveAndStretch Then SetMoveAndStretchMode()
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears the selection unless AddToSelection is True. Reference lines are window-selected only
    ''' when shown and unlocked, then vaults, then the base types. The three-argument calls are a
    ''' different overload, not recursion.
    ''' </summary>
    Public Overrides Sub DoWindowSelection(ByVal AddToSelection As Boolean)
        If Not AddToSelection Then UnselectAll()
        If model.ShowRefLines And Not model.LockRefLines Then DoWindowSelection(RefLines, SelectedRefLines, AddToSelection)
        DoWindowSelection(Vaults, SelectedVaults, AddToSelection)
        MyBase.DoWindowSelection(AddToSelection)
    End Sub

    Public Overrides Sub ContextMenuEditChecks(ByVal CMEdit As ContextMenuStrip, ByRef show As Boolean)
        ' For any other purpose the method returns without touching the menu and without calling
        ' the base.
        If GetMyPurpose() <> PlanPurpose.CommonElements Then
            Exit Sub
        End If
        If Not HighlightedSelectableObject Is Nothing Then ShowMenuItem(CMEdit, "ToolStripMenuItem15", True, show) Else ShowMenuItem(CMEdit, "ToolStripMenuItem15", False, show)
        ShowMenuItem(CMEdit, "OffsetToolStripMenuItem1", SelectedHGuideLines.Count = 1, show)
        ShowMenuItem(CMEdit, "OffsetToolStripMenuItem2", SelectedVGuideLines.Count = 1, show)
        ' Shown only for a highlighted snap point when no intersection is highlighted or selected.
        ShowMenuItem(CMEdit, "ToolStripMenuItem47", (HighlightedSnapPoint IsNot Nothing) And (HighlightedIntersection Is Nothing) And (SelectedIntersections.Count = 0), show)
        ShowMenuItem(CMEdit, "CreaLineeGuidaToolStripMenuItem1", HighlightedSnapPoint IsNot Nothing, show)
        ShowMenuItemCount(CMEdit, "ToolStripMenuItem49", SelectedOpenings.Count(), show, 0, "")
        ' err becomes True if any selected opening is in an error state or has no PlanLine. With
        ' no openings selected it stays False.
        Dim err As Boolean = False
        For Each o As TDBPlanOpening In SelectedOpenings
            If o.ErrorState Or o.PlanLine Is Nothing Then
                err = True
                Exit For
            End If
        Next
        ' Editing needs exactly one valid opening. ToolStripMenuItem50 appears on error or for a
        ' single opening, and its text is set below.
        ShowMenuItem(CMEdit, "ModificaToolStripMenuItem", Not err And SelectedOpenings.Count() = 1, show)
        ShowMenuItem(CMEdit, "ToolStripMenuItem50", err Or SelectedOpenings.Count() = 1, show)
        ' With several valid openings this is always shown. With one, it is shown only if that
        ' opening has an architrave, an arch on top or a surrounding.
        ShowMenuItem(CMEdit, "EliminaOggettoAssociatoToolStripMenuItem", Not err And (SelectedOpenings.Count() > 1 OrElse (SelectedOpenings.Count() = 1 AndAlso (SelectedOpenings(0).HasArchitrave = True Or SelectedOpenings(0).HasArchOnTop = True Or SelectedOpenings(0).HasSurrounding = True))), show)
        ShowMenuItem(CMEdit, "CreaArchitraveToolStripMenuItem", Not err And SelectedOpenings.Count() > 0, show)
        ShowMenuItem(CMEdit, "CreaCerchiaturaToolStripMenuItem", Not err And SelectedOpenings.Count() > 0, show)
        ShowMenuItem(CMEdit, "CreaArcoToolStripMenuItem", Not err And SelectedOpenings.Count() > 0, show)

        ' Items.Find searches submenus too, and indexing (0) needs the named item to exist in
        ' CMEdit. The error text takes priority over the single-opening texts.
        If err Then
            CMEdit.Items.Find("ToolStripMenuItem50", True)(0).Text = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg044")
        ElseIf SelectedOpenings.Count() = 1 Then
            CMEdit.Items.Find("ToolStripMenuItem50", True)(0).Text = SelectedOpenings(0).GetFinishmentText() & ":"
            Dim M() As System.Windows.Forms.ToolStripItem = CMEdit.Items.Find("CreaArchitraveToolStripMenuItem", True)
            Dim M1() As System.Windows.Forms.ToolStripItem = CMEdit.Items.Find("CreaCerchiaturaToolStripMenuItem", True)
            Dim M2() As System.Windows.Forms.ToolStripItem = CMEdit.Items.Find("CreaArcoToolStripMenuItem", True)
            M(0).Text = SelectedOpenings(0).GetArchitraveMenuText()
            M1(0).Text = SelectedOpenings(0).GetSurroundingMenuText()
            M2(0).Text = SelectedOpenings(0).GetArchOnTopMenuText()
            CMEdit.Items.Find("EliminaOggettoAssociatoToolStripMenuItem", True)(0).Text = SelectedOpenings(0).GetRemoveMenuText()
        ElseIf SelectedOpenings.Count() > 1 Then
            CMEdit.Items.Find("EliminaOggettoAssociatoToolStripMenuItem", True)(0).Text = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg045")
        End If
        ShowMenuItemCount(CMEdit, "ToolStripMenuItem21", SelectedRefLines.Count(), show, 0, "")
        ShowMenuItemCount(CMEdit, "LineeDiPianta0ToolStripMenuItem", SelectedLines.Count, show, 0, "")
        ShowMenuItem(CMEdit, "ToolStripMenuItem12", SelectedLines.Count() = 1, show)
        ' These item names come from dictionary lookups instead of literals, so Msg046 and Msg047
        ' must match item names in CMEdit.
        ShowMenuItem(CMEdit, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg046"), SelectedLines.Count = 1, show)
        ShowMenuItem(CMEdit, Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg047"), SelectedLines.Count > 1, show)
        ShowMenuItem(CMEdit, "ToolStripMenuItem39", SelectedLines.Count = 1, show)
        ShowMenuItem(CMEdit, "SpintaToolStripMenuItem", (SelectedLines.Count() = 1) And Not model.UserInfo.HideWindAndStress, show)
        ' True only when at least one line is selected and none of them has FramePlane set.
        Dim showEdgeInOut As Boolean = False
        If SelectedLines.Count > 0 Then
            showEdgeInOut = True
            For Each lin As TDBPlanLine In SelectedLines
                If lin.FramePlane Then showEdgeInOut = False : Exit For
            Next
        End If
        ShowMenuItem(CMEdit, "EditaCateneAmmorsamentoSolaiToolStripMenuItem", showEdgeInOut And model.UserInfo.OutOfPlaneAddOn, show)
        ShowMenuItem(CMEdit, "UnisciseparaFasceToolStripMenuItem", ((SelectedLines.Count > 0) And model.UserInfo.OutOfPlaneAddOn), show)
        ShowMenuItem(CMEdit, "ToolStripMenuItem12", SelectedLines.Count = 1 And SelectedPoints.Count = 1, show)

        ShowMenuItem(CMEdit, "InLineaTelaioToolStripMenuItem", model.UserInfo.MixedStructuresAddOn AndAlso SelectedLines.SomeWall, show)
        ShowMenuItem(CMEdit, "InLineaPienaToolStripMenuItem", SelectedLines.Count() > 0, show)
        ShowMenuItem(CMEdit, "InLineaVuotaToolStripMenuItem", SelectedLines.Count() > 0, show)

        ' True if any selected line has FrameOperation WindBracing, Remove or InsideMasonry. The
        ' item on the following lines also needs exactly one selected line.
        Dim showremovefromwall As Boolean = False
        If SelectedLines.Count > 0 Then
            For Each lin As TDBPlanLine In SelectedLines
                If lin.FrameOperation = FrameOperationType.WindBracing Or lin.FrameOperation = FrameOperationType.Remove Or lin.FrameOperation = FrameOperationType.InsideMasonry Then
                    showremovefromwall = True
                    Exit For
                End If
            Next
        End If
        ' True if any selected line has a Foundation. The column loop below does the same for
        ' columns.
        Dim showremovefoundation As Boolean = False
        If SelectedLines.Count > 0 Then
            For Each lin As TDBPlanLine In SelectedLines
                If lin.Foundation IsNot Nothing Then showremovefoundation = True : Exit For
            Next
        End If
        ShowMenuItem(CMEdit, "EliminaTravecordoloToolStripMenuItem", showremovefromwall, show)
        ShowMenuItem(CMEdit, "VincoliInterniAllaTraveattachToolStripMenuItem", (SelectedLines.Count = 1) And showremovefromwall, show)
        ShowMenuItem(CMEdit, "EliminaFondazioneAllaBaseToolStripMenuItem", showremovefoundation, show)

        ShowMenuItemCount(CMEdit, "ElementiDiSolaioToolStripMenuItem", SelectedFloors.Count, show, 0, "")
        ShowMenuItem(CMEdit, "ImpostamodificaSolaioInclinatoToolStripMenuItem", SelectedFloors.Count = 1, show)
        ShowMenuItemCount(CMEdit, "ToolStripMenuItem46", SelectedVaults.Count, show, 0, "")

        ShowMenuItemCount(CMEdit, "Pilastri0ToolStripMenuItem", SelectedColumns.Count, show, 0, "")
        Dim showremovecolumnfoundation As Boolean = False
        If SelectedColumns.Count > 0 Then
            For Each lin As TDBColumn In SelectedColumns
                If lin.Foundation IsNot Nothing Then showremovecolumnfoundation = True : Exit For
            Next
        End If
        ShowMenuItem(CMEdit, "DisassamentoToolStripMenuItem", SelectedColumns.Count > 0, show)
        ShowMenuItem(CMEdit, "EliminaFondazioneAllaBaseToolStripMenuItem1", showremovecolumnfoundation, show)


        ShowMenuItemCount(CMEdit, "tdmiCorners", SelectedIntersections.Count, show, 0, "")
        ShowMenuItem(CMEdit, "ToolStripSeparator51", (SelectedIntersections.Count = 1), show)
        ShowMenuItem(CMEdit, "ModificaToolStripMenuItem1", (SelectedIntersections.Count = 1), show)
        ' Delete and its separator depend on SomethingSelected across all kinds of object.
        ShowMenuItem(CMEdit, "EliminaOggettiSelezionatiToolStripMenuItem", SomethingSelected(), show)
        ShowMenuItem(CMEdit, "ToolStripSeparator10", SomethingSelected(), show)

        ' The base adds its own items after this method's, using the same show flag.
        MyBase.ContextMenuEditChecks(CMEdit, show)

    End Sub

    ''' <summary>
    ''' The base computes its part first, then each plan line is included in view.Extension.
    ''' OnlyStructure and NoOffsets are only forwarded to the base; lines are included either way.
    ''' </summary>
    Public Overrides Sub ComputeExtension(ByVal view As TDBView, ByVal OnlyStructure As Boolean, ByVal NoOffsets As Boolean)
        MyBase.ComputeExtension(view, OnlyStructure, NoOffsets)
        Dim lin As TDBPlanLine
        For Each lin In Lines
            view.Extension.Include(lin)
        Next
    End Sub

    ''' <summary>
    ''' Adds a Temp snap point, tagged with its source line, wherever the guide line crosses a plan
    ''' line or a reference line. Intersects gives Nothing when there is no crossing. Reference
    ''' lines count here even when hidden or locked.
    ''' </summary>
    Public Overrides Sub AddTempSnapPoints(ByVal gl As TDBGuideLine)
        Dim pInt As TDBPoint
        For Each pl As TDBPlanLine In Lines
            pInt = pl.Intersects(gl)
            If pInt IsNot Nothing Then SnapPoints.Add(New TDBSnapPoint(Me, pInt, TDBSnapPoint.SnapPointTypes.Temp, pl))
        Next
        For Each ref As TDBReferenceLine In RefLines
            pInt = ref.Intersects(gl)
            If pInt IsNot Nothing Then SnapPoints.Add(New TDBSnapPoint(Me, pInt, TDBSnapPoint.SnapPointTypes.Temp, ref))
        Next
    End Sub

    ''' <summary>
    ''' IntersectionCase fills c on each call. A point is added only for Intersect or
    ''' IntersectAndOverlap, and only when pInt is not Nothing.
    ''' </summary>
    Public Overrides Sub AddTempSnapPoints(ByVal dl As TDBDirectionLine)
        Dim pInt As TDBPoint
        Dim c As UtilBase.IntersectionCaseEnum
        For Each pl As TDBPlanLine In Lines
            pInt = pl.IntersectionCase(dl, c)
            If c = UtilBase.IntersectionCaseEnum.IntersectAndOverlap Or c = UtilBase.IntersectionCaseEnum.Intersect Then If pInt IsNot Nothing Then SnapPoints.Add(New TDBSnapPoint(Me, pInt, TDBSnapPoint.SnapPointTypes.Temp, pl))
        Next
        For Each ref As TDBReferenceLine In RefLines
            pInt = ref.IntersectionCase(dl, c)
            If c = UtilBase.IntersectionCaseEnum.IntersectAndOverlap Or c = UtilBase.IntersectionCaseEnum.Intersect Then If pInt IsNot Nothing Then SnapPoints.Add(New TDBSnapPoint(Me, pInt, TDBSnapPoint.SnapPointTypes.Temp, ref))
        Next
    End Sub

End Class
