' Serves the plan builder form with snap confirmation prompts, a kinematics check over walls,
' choice of the current floor level from the selection, moves of selected panels between element
' groups, and a legend of the groups on the selected wall. Group edits share the model's group
' list and switch the model block level: FreezeEditing after a successful add, Generated whenever
' every group ends up empty. The legend reads the ShowMaschi, ShowFasce and ShowLegendaMaschi
' flags together with WallSelected, and writes Legend, VisualizationNotes and ColorCriterion_.
Imports BaseLyr
Imports _3DMCore
Imports _3DMCore.TDB
Imports ModelManagement
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class frmPlanBuilder2Utility

    ''' <summary>
    ''' Returns True only when the user answers No to a warning. A warning is shown for a Parallel
    ''' snap outside MK_SnapOnLine mode, or for a Traces snap outside MK_AddElement mode. Any other
    ''' snap type, or a Yes answer, gives False.
    ''' </summary>
    Private Function SnapWarning() As Boolean
        If ModelDesigner.SnapFounded.SnapType = SnapTypeEnum.Parallel AndAlso modeOfUseCurrent <> ModeOfUseEnum.MK_SnapOnLine Then
            Dim bb As MsgBoxResult = ShowMessage.CustomBoxMsgs("ExPictureBox_snap3", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, "3DMacro")
            If bb = MsgBoxResult.No Then
                Return True
            End If
        ElseIf ModelDesigner.SnapFounded.SnapType = SnapTypeEnum.Traces AndAlso modeOfUseCurrent <> ModeOfUseEnum.MK_AddElement Then
            Dim bb As MsgBoxResult = ShowMessage.CustomBoxMsgs("ExPictureBox_snap1", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.Critical, "3DMacro")
            If bb = MsgBoxResult.No Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Stops at the first wall whose KinematicsCheckers holds at least one entry. A Nothing or
    ''' empty checker list counts as none, and a model with no walls gives False.
    ''' </summary>
    Function SomeKinematicsExist(ByVal model As Model) As Boolean
        For Each w As Surface In model.Elements.Walls
            If w.KinematicsCheckers IsNot Nothing AndAlso w.KinematicsCheckers.Count > 0 Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Sets _level from the current selection and does nothing when the selection is empty. With
    ''' MinLevel it collects distinct levels from the selected traces, regions and beams and takes
    ''' the lowest. For example, a trace whose UpLevel is 3.0 and a region whose MinY maps to level
    ''' 0.0 give {3.0, 0.0}, so _level becomes the floor level for 0.0.
    ''' </summary>
    Sub UpDateCurrentLevel(ByVal model As Model, ByVal MinLevel As Boolean)
        If ModelManagement.ModelSelector.ElementsSelected.Count > 0 Then
            If MinLevel Then
                Dim levels As New List(Of Single)
                Dim trsc As TraceCollection = ModelManagement.ModelSelector.GetSelectedTraces
                If trsc.Count > 0 Then
                    For Each tr As Trace In trsc
                        If Not levels.Contains(tr.UpLevel.Level) Then
                            levels.Add(tr.UpLevel.Level)
                        End If
                    Next
                End If
                Dim ListOfTDBobject As New List(Of Object)
                ' The loop below walks ListOfTDBobject, filled by this call, rather than Regs.
                ' Each entry is cast to TDBGeometryRegion, and its floor is the level FindLevel
                ' returns for the region's MinY.
                Dim Regs As TDBWallRegionCollection = ModelManagement.ModelSelector.GetSelectedAllRegions(ListOfTDBobject)
                If Regs.Count > 0 Then
                    For Each tr As TDBGeometryRegion In ListOfTDBobject
                        Dim foundLevel As Single = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(tr.MinY, False)).Level
                        If Not levels.Contains(foundLevel) Then
                            levels.Add(foundLevel)
                        End If
                    Next
                End If
                Dim ListOfTDBFrame As List(Of TDBGeometryFrame) = Nothing
                ' Here the loop walks the returned Beams collection, and each beam contributes its
                ' own Level directly.
                Dim Beams As TDBGeometryFrameCollection = ModelManagement.ModelSelector.GetSelectedBeams(ListOfTDBFrame)
                If Beams.Count > 0 Then
                    For Each tr As TDBGeometryFrame In Beams
                        Dim foundLevel As Single = tr.Level
                        If Not levels.Contains(foundLevel) Then
                            levels.Add(foundLevel)
                        End If
                    Next
                End If
                ' If none of the three sources produced a level, _level keeps its previous value.
                If levels.Count > 0 Then
                    _level = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(levels.Min, False))
                End If
            Else
                Dim obj As Object
                ' Without MinLevel only the first selected element decides the level. The Select
                ' Case compares exact runtime types, so an element of any other type leaves _level
                ' unchanged.
                obj = (ModelManagement.ModelSelector.ElementsSelected(0))
                Select Case obj.GetType
                    Case GetType(Trace)
                        _level = CType(obj, Trace).UpLevel
                    Case GetType(TDBGeometryRegion)
                        _level = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(CType(obj, TDBGeometryRegion).MinY, False))
                    Case GetType(TDBGeometryFrame)
                        _level = model.Levels.TDBFloorLevelCollection(model.Levels.FindLevel(CType(obj, TDBGeometryFrame).Level, False))
                End Select
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' The target group travels in the menu item's Tag. Senders that are not ToolStripMenuItem are
    ''' ignored.
    ''' </summary>
    Public Sub ElementGroupMenuItemClickHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ma As ToolStripMenuItem
        ma = TryCast(sender, ToolStripMenuItem)
        If ma IsNot Nothing Then
            Dim g As ElementGroup
            g = CType(ma.Tag, ElementGroup)
            AddSelectedPanelToGroup(g)
        End If
    End Sub
    ''' <summary>
    ''' For each selected panel, the group it belonged to is remembered and the panel is detached
    ''' from it, added to g, and then validated. A rejected panel is taken out of g and put back
    ''' into its old group. The model goes back to Generated with block mode on only if every group
    ''' is then empty.
    ''' </summary>
    Public Sub AddSelectedPanelToGroup(ByRef g As ElementGroup)
        For Each p As Panel In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Panel), False, False)
            Dim oldgroup As ElementGroup = Nothing
            PanelOperations.BelowToGroup(oldgroup, p)
            If oldgroup IsNot Nothing Then
                oldgroup.RemoveFromGroup(p)
            End If
            _frm.model.Elements.AddElementToGroup(g, p)
            ' Here Nothing is passed as the third argument with a tolerance of 0.1, whereas
            ' ClickOnGroupNone passes the panel being removed.
            If _3DMCore.ElementGroup.IsRectangol(g, 0.1F, Nothing) = False Then
                ShowMessage.ShowMsg("Impossibile aggiungere il pannello " _
                & p.Id.ToString & " al " & g.Name & _
                ", per violazione della rettangolarità del maschio.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                g.RemoveFromGroup(p)
                If oldgroup IsNot Nothing Then _frm.model.Elements.AddElementToGroup(oldgroup, p)
                If AllGroupEmpty() Then
                    _frm.model.BlockLevel = _3DMCore.Model.BlockLevels.Generated
                    _frm.SetModelBlockMode(True)
                End If
            ElseIf PanelOperations.CheckLevelGroup(g, p) = False Then
                ShowMessage.ShowMsg("Impossibile aggiungere il pannello " _
                & p.Id.ToString & " al " & g.Name & _
                ", perché non appartiene allo stesso livello del maschio.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                g.RemoveFromGroup(p)
                If oldgroup IsNot Nothing Then _frm.model.Elements.AddElementToGroup(oldgroup, p)
                If AllGroupEmpty() Then
                    _frm.model.BlockLevel = _3DMCore.Model.BlockLevels.Generated
                    _frm.SetModelBlockMode(True)
                End If
            Else
                ' A successful add switches the block level to FreezeEditing.
                _frm.model.BlockLevel = _3DMCore.Model.BlockLevels.FreezeEditing
                _frm.SetModelBlockMode(False)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reports through ByRef arguments. CheckNone and CheckItem hold the first selected panel's
    ''' state: not grouped, and its group. notHomogeneous is set True, and the loop stops, as soon
    ''' as a later panel differs in either respect. For example, panels in A, A and B give CheckNone
    ''' False, CheckItem A and notHomogeneous True at the third panel. This method never sets
    ''' notHomogeneous False, and an empty selection leaves all three arguments untouched.
    ''' </summary>
    Public Sub CheckGroupElementItem(ByRef CheckNone As Boolean, ByRef CheckItem As ElementGroup, ByRef notHomogeneous As Boolean)
        Dim notInGroup As Boolean = True
        Dim groupItem As ElementGroup = Nothing
        Dim notFirst As Boolean = True
        For Each item As Panel In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Panel), False, False)
            Dim group As ElementGroup = Nothing
            If PanelOperations.BelowToGroup(group, item) Then
                notInGroup = False
                ' groupItem is not cleared when a panel has no group. A panel that follows a
                ' grouped one still differs through notInGroup, so the mismatch is still detected.
                groupItem = group
            Else
                notInGroup = True
            End If
            If notFirst Then
                CheckNone = notInGroup
                CheckItem = groupItem
                notFirst = False
            ElseIf Not ((CheckNone = notInGroup) And (CheckItem Is groupItem)) Then
                notHomogeneous = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes each selected panel from its group unless IsRectangol rejects the group for that
    ''' panel. Panels that belong to no group are skipped.
    ''' </summary>
    Public Sub ClickOnGroupNone(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each p As Panel In ModelManagement.ModelSelector.GetListOfElementsSelected(GetType(Panel), False, False)
            Dim g As ElementGroup = Nothing
            PanelOperations.BelowToGroup(g, p)
            If g Is Nothing Then Continue For
            If _3DMCore.ElementGroup.IsRectangol(g, 0.1F, p) = False Then
                ShowMessage.ShowMsg("Impossibile eliminare il pannello " _
                & p.Id.ToString & " dal " & g.Name & _
                ", per violazione della rettangolarità del maschio.", MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Else
                g.RemoveFromGroup(p)
                ' The emptiness check runs after every single removal, so the block level can
                ' switch to Generated partway through the loop.
                If AllGroupEmpty() Then
                    _frm.model.BlockLevel = _3DMCore.Model.BlockLevels.Generated
                    _frm.SetModelBlockMode(True)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Also returns True when the model has no groups at all.
    ''' </summary>
    Private Function AllGroupEmpty() As Boolean
        For Each gro As ElementGroup In _frm.model.Elements.ElementGroups
            If Not gro.GroupIsEmpty Then
                Return False
            End If
        Next
        Return True
    End Function
    Public Sub ShowPiersLegend(ByVal m As Model)
        Dim fasceExist As Boolean
        Dim maschiExist As Boolean
        ' Unless all three conditions hold, the method leaves Legend, VisualizationNotes and
        ' ColorCriterion_ as they were.
        If m.ShowLegendaMaschi AndAlso m.ShowComputationalModel AndAlso PreFilterContext = BaseMain.PreFilterContextEnum.ModelOnWalls Then
            maschiExist = m.Elements.ElementGroups.AtLeastOneGroupType(ElementGroup.TypeGroupEnum.MaschioMurario, WallSelected)
            fasceExist = m.Elements.ElementGroups.AtLeastOneGroupType(ElementGroup.TypeGroupEnum.FasciaMuraria, WallSelected)
            ' A legend is built only if a requested kind (maschi or fasce) is shown and at least
            ' one group of either type exists for WallSelected.
            If ((m.ShowMaschi) Or (m.ShowFasce)) AndAlso ((maschiExist) Or (fasceExist)) Then
                Legend = New VLegend
                Legend.SetTitle(Language.GetFromDictionary("frmPlanBuilder", "Legend_Gruppi", "Text", "Messages"))
                ' The note text depends on whether the selected wall uses automatic groups.
                VisualizationNotes = If(WallSelected.AutomaticGroups, Language.GetFromDictionary("frmPlanBuilder", "Legend_AutoColor", "Text", "Messages"), Language.GetFromDictionary("frmPlanBuilder", "Legend_ManualColor", "Text", "Messages"))
                If _PreFilterContext = BaseMain.PreFilterContextEnum.ModelOnWalls Then
                    If m.ShowMaschi Then
                        If maschiExist Then
                            Legend.AddSubTitle(Language.GetFromDictionary("frmPlanBuilder", "Legend_Maschi", "Text", "Messages"))
                            For Each gro As ElementGroup In _frm.model.Elements.ElementGroups
                                ' Only groups whose parent wall is the selected one, and which
                                ' hold at least one panel, get a hatched entry in the group's
                                ' colour.
                                If gro.GetWallParent Is WallSelected Then
                                    If gro.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario AndAlso gro.Panels.Count > 0 Then
                                        Legend.Add(
                                            gro.MyColor,
                                            gro.GetName,
                                            Nothing,
                                            VLegendBaseItem.LegendItemType.Hatching,
                                            Nothing,
                                            1,
                                            True,
                                            System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal
                                        )
                                    End If
                                End If
                            Next
                        End If
                    End If
                    If m.ShowFasce Then
                        If fasceExist Then
                            Legend.AddSubTitle(Language.GetFromDictionary("frmPlanBuilder", "Legend_Fasce", "Text", "Messages"))
                            For Each gro As ElementGroup In _frm.model.Elements.ElementGroups
                                If gro.GetWallParent Is WallSelected Then
                                    If gro.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria AndAlso gro.Panels.Count > 0 Then
                                        Legend.Add(
                                        gro.MyColor,
                                        gro.GetName,
                                        Nothing,
                                        VLegendBaseItem.LegendItemType.Hatching,
                                        Nothing,
                                        1,
                                        True,
                                        System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal
                                    )
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
                ' A legend with a single item is dropped, and the notes and colour criterion are
                ' reset, the same way as when no groups exist.
                If Legend.Items.Count = 1 Then
                    Legend = Nothing
                    VisualizationNotes = ""
                    ColorCriterion_ = 0
                End If
            Else
                ' Reached when neither show flag is set or the selected wall has no group of
                ' either type.
                Legend = Nothing
                VisualizationNotes = ""
                ColorCriterion_ = 0
            End If
        End If
    End Sub
End Class
