' Answers "is this template or element type used?" queries for the current level or the selected
' wall, applies and clears CAM and fibre reinforcement on selected regions, and passes the model
' to ModelMesher for updating. The usage queries share the form state PreFilterContext, _level and
' WallSelected, and they return False in any other context. The reinforcement handlers read
' ModelSelector.ElementsSelected and check each regular-fill region against its neighbours on the
' same trace. They then change its OverridingFeatures, mark its geometry modified, flag its wall
' with IsToUpdate and refresh the form once at the end. UpdateModel and UpdateSingleWall set
' ModelMesher._frm before each call and hold _frm.suspendEvent True while the mesher runs.
Imports System
Imports System.Math
Imports _3DMCore
Imports _3DMCore.TDB
Imports Microsoft.DirectX
Imports BaseLyr
Imports ModelManagement
Imports lang3dm
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing.Imaging
Imports ThemeManagementUI
Imports _3DMCore.Geometry
Imports Microsoft.DirectX.Direct3D

Partial Public Class frmPlanBuilder2Utility

    ''' <summary>
    ''' Ignores PreFilterContext and checks only the level. A simple body counts when its compound
    ''' body's FloorLevel.Level exactly equals _level.Level and its Format is the same object as f,
    ''' so an equal but separate template does not match.
    ''' </summary>
    Public Function FloorTemplateUsed(ByVal f As PastableFormat) As Boolean
        For Each w As Wall In _frm.model.Elements.Walls
            For Each cb As CompoundBody In w.Elements.CBodies
                For Each s As SimpleBody In cb.Elements
                    If cb.FloorLevel.Level = _level.Level AndAlso s.Format Is f Then Return True
                Next
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks whether any column frame with a FrameTemplate format exists on the current level
    ''' (level context) or in WallSelected (wall context).
    ''' </summary>
    Private Function SomeColumnUsed() As Boolean
        For Each w As Wall In _frm.model.Elements.Walls
            For Each f As Frame In w.Elements.Frames
                If Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentLevel Then
                    If f.Column AndAlso TypeOf (f.Format) Is FrameTemplate Then
                        If Not (f.GeometryFrame Is Nothing) Then
                            ' When a geometry frame exists, its Level is turned into an index by
                            ' FindLevel and then into a floor-level object, which must be the same
                            ' object as _level.
                            If f.model.Levels.TDBFloorLevelCollection(f.model.Levels.FindLevel(f.GeometryFrame.Level, False)) Is _level Then
                                Return True
                            End If
                        Else
                            ' Without a geometry frame, the column belongs to the level whose
                            ' value exactly equals the frame's highest Z.
                            If f.MaxZ() = _level.Level Then
                                Return True
                            End If
                        End If
                    End If
                ElseIf Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall Then
                    If f.Column AndAlso f.IsInWall(WallSelected) AndAlso TypeOf (f.Format) Is FrameTemplate Then Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Uses the same level and wall rules as SomeColumnUsed, but only frames whose Format is the
    ''' same object as f count.
    ''' </summary>
    Private Function ColumnUsed(ByVal f As FrameTemplate) As Boolean
        For Each w As Wall In _frm.model.Elements.Walls
            For Each fr As Frame In w.Elements.Frames
                If Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentLevel Then
                    If fr.Format Is f AndAlso fr.Column Then
                        If Not (fr.GeometryFrame Is Nothing) Then
                            If fr.model.Levels.TDBFloorLevelCollection(fr.model.Levels.FindLevel(fr.GeometryFrame.Level, False)) Is _level Then
                                Return True
                            End If
                        Else
                            If fr.MaxZ() = _level.Level Then
                                Return True
                            End If
                        End If
                    End If
                ElseIf Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall Then
                    If fr.Column AndAlso fr.IsInWall(WallSelected) AndAlso fr.Format Is f Then Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks non-column frames. On the current level it compares level indices instead of raw
    ''' heights, so a MaxZ that FindLevel maps to the same index as _level.Level is enough.
    ''' </summary>
    Private Function SomeFrameUsed() As Boolean
        For Each w As Wall In _frm.model.Elements.Walls
            For Each f As Frame In w.Elements.Frames
                If Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentLevel Then
                    If Not f.Column Then
                        ' Both heights go through FindLevel with the same flag. For example, a
                        ' frame whose MaxZ is a little off the level value still matches if both
                        ' resolve to one index.
                        If _frm.model.Levels.FindLevel(f.MaxZ(), False) = _frm.model.Levels.FindLevel(_level.Level, False) Then
                            If TypeOf (f.Format) Is FrameTemplate Then Return True
                        End If
                    End If
                ElseIf Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall Then
                    If (Not f.Column) AndAlso f.IsInWall(WallSelected) AndAlso TypeOf (f.Format) Is FrameTemplate Then Return True
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Uses the non-column filter of SomeFrameUsed and also requires fr.Format to be the same
    ''' object as f.
    ''' </summary>
    Private Function FrameUsed(ByVal f As FrameTemplate) As Boolean
        For Each w As Wall In _frm.model.Elements.Walls
            For Each fr As Frame In w.Elements.Frames
                If Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentLevel Then
                    If Not fr.Column Then
                        If _frm.model.Levels.FindLevel(fr.MaxZ(), False) = _frm.model.Levels.FindLevel(_level.Level, False) Then
                            If fr.Format Is f Then Return True
                        End If
                    End If
                ElseIf Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall Then
                    If (Not fr.Column) AndAlso fr.IsInWall(WallSelected) AndAlso fr.Format Is f Then Return True
                End If
            Next
        Next
        Return False
    End Function


    ''' <summary>
    ''' In level context, a trace counts only if it has an UpLevel whose Level equals _level.Level
    ''' and it carries a Foundation. In wall context, any foundation on WallSelected counts, with no
    ''' level check.
    ''' </summary>
    Public Function SomeFoundationUsed() As Boolean
        If Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentLevel Then
            For Each wll As Wall In _frm.model.Elements.Walls
                For Each t As Trace In wll.Traces
                    ' Guards traces without an UpLevel before their Level is read.
                    If Not (t.UpLevel Is Nothing) Then
                        If t.UpLevel.Level = _level.Level AndAlso Not (t.Foundation Is Nothing) Then Return True
                    End If
                Next
            Next
        ElseIf Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall Then
            For Each t As Trace In WallSelected.Traces
                If Not (t.Foundation Is Nothing) Then Return True
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Uses the same rules as SomeFoundationUsed, but the foundation's Format must also be the same
    ''' object as f.
    ''' </summary>
    Private Function FoundationUsed(ByVal f As FoundationTemplate) As Boolean
        If Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentLevel Then
            For Each w As Wall In _frm.model.Elements.Walls
                For Each t As Trace In w.Traces
                    If Not (t.UpLevel Is Nothing) Then
                        If t.UpLevel.Level = _level.Level AndAlso Not (t.Foundation Is Nothing) Then
                            If t.Foundation.Format Is f Then Return True
                        End If
                    End If
                Next
            Next
        ElseIf Me.PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall Then
            For Each t As Trace In WallSelected.Traces
                If Not (t.Foundation Is Nothing) Then
                    If t.Foundation.Format Is f Then Return True
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' Assigns one shared ColorCriteria object to every trace, simple body and frame in the model.
    ''' For the wall with Id 0, it also assigns it to the geometry frames of that wall's first
    ''' trace.
    ''' </summary>
    Private Sub SetColorCriterionForElement(ByVal colc As TDB.ColorCriteria)
        For Each w As Wall In _frm.model.Elements.Walls
            For Each t As Trace In w.Traces
                t.ColorCriterion = colc
            Next
            For Each cb As CompoundBody In w.Elements.CBodies
                For Each s As SimpleBody In cb.Elements
                    s.ColorCriterion = colc
                Next
            Next
            For Each f As Frame In w.Elements.Frames
                f.ColorCriterion = colc
            Next
            If w.Id = 0 Then
                ' Requires the Id 0 wall to have at least one trace. Otherwise TraceCollection(0)
                ' fails.
                For Each gf As TDBGeometryFrame In w.Traces.TraceCollection(0).gFrames
                    gf.ColorCriterion = colc
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves the y of the tympanum line's p0 and puts p1 back at the midpoint of p0 and p2.
    ''' Example: with p0 = (0, 3) and p2 = (4, 7), a level of 5 gives p0 = (0, 5) and p1 = (2, 6). A
    ''' Nothing trace is ignored.
    ''' </summary>
    Public Shared Sub SetP0Level(ByVal trace As Trace, ByVal level As Single)
        If trace Is Nothing Then Exit Sub
        trace.TympanumLine.p0.y = level
        trace.TympanumLine.p1.x = 0.5 * (trace.TympanumLine.p0.x + trace.TympanumLine.p2.x)
        trace.TympanumLine.p1.y = 0.5 * (trace.TympanumLine.p0.y + trace.TympanumLine.p2.y)
    End Sub

    ''' <summary>
    ''' Moves the y of p2 (not p1) and recenters p1 between p0 and p2, so both setters keep p1 as
    ''' the midpoint.
    ''' </summary>
    Public Shared Sub SetP1Level(ByVal trace As Trace, ByVal level As Single)
        If trace Is Nothing Then Exit Sub
        trace.TympanumLine.p2.y = level
        trace.TympanumLine.p1.x = 0.5 * (trace.TympanumLine.p0.x + trace.TympanumLine.p2.x)
        trace.TympanumLine.p1.y = 0.5 * (trace.TympanumLine.p0.y + trace.TympanumLine.p2.y)
    End Sub
    Public Sub UpdatePictureBox()
        _pb.Refresh()
    End Sub
    ''' <summary>
    ''' Searches menu items by Name depth-first, through the drop-downs of nested
    ''' ToolStripMenuItems. It returns the first match in pre-order, skips other ToolStripItem kinds
    ''' such as separators, and returns Nothing if no item matches.
    ''' </summary>
    Public Function FindMenuItem(ByVal MenuItemName As String, ByVal Items As ToolStripItemCollection) As ToolStripMenuItem
        Dim item As ToolStripMenuItem
        For Each element As ToolStripItem In Items
            If TypeOf element Is ToolStripMenuItem Then
                If element.Name = MenuItemName Then Return DirectCast(element, ToolStripMenuItem)
                If DirectCast(element, ToolStripMenuItem).DropDown IsNot Nothing Then
                    item = FindMenuItem(MenuItemName, DirectCast(element, ToolStripMenuItem).DropDown.Items)
                    If item IsNot Nothing Then Return item
                End If
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds the directions, in degrees, of each afferent wall's PBDir from Atan2 (range -180 to
    ''' 180), plus the same angle turned by 90. Example: PBDir (0, 1) adds 90 and 180, and (1, 0)
    ''' then adds 0 and offers 90 again. The +90 value is not wrapped, so 120 gives 210. If there
    ''' are no afferent walls, the list is empty, but c itself must not be Nothing.
    ''' </summary>
    Public Shared Function ColumnAngleList(c As TDBGeometryFrame) As SingleCollection
        Dim added As Boolean
        Dim alfa As Single
        Dim alfaList As New SingleCollection
        If c.AfferenceWalls Is Nothing OrElse c.AfferenceWalls.Count = 0 Then Return alfaList
        Dim wallsDone As New System.Collections.Generic.List(Of Wall)
        For Each wall As Wall In c.AfferenceWalls
            alfa = CSng(Math.Atan2(wall.PBDir.y, wall.PBDir.x) * 180 / Math.PI)
            alfaList.AddIfNotPresent(alfa, 0.1F)
            alfaList.AddIfNotPresent(alfa + 90.0F, 0.1F)
        Next
        Return alfaList
    End Function
    ''' <summary>
    ''' Removes the CAM override from each selected regular-fill region that already has
    ''' OverridingFeatures. Regions without them are left unchanged.
    ''' </summary>
    Public Sub ClickOnCAMNone(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each O As Object In ModelManagement.ModelSelector.ElementsSelected
            If TypeOf O Is TDBGeometryRegion AndAlso CType(O, TDBGeometryRegion).IsFillRegular Then
                Dim r As TDBGeometryRegion = CType(O, TDBGeometryRegion)
                If r.IsFillRegular Then
                    If Not (r.OverridingFeatures Is Nothing) Then
                        r.OverridingFeatures.OverrideCAM = False
                        r.OverridingFeatures.CAM = Nothing
                        r.ModifiedState.SetModifiedGeometry(0.0F)
                        r.Trace.wall.IsToUpdate = True
                    End If
                End If
            End If
        Next
        _frm.Refresh()
    End Sub
    ''' <summary>
    ''' The sender must be a ToolStripMenuItem whose Tag holds a CAMStripesTemplate. Each selected
    ''' regular-fill region is checked in this order: reject with a message if it already overrides
    ''' fibres (CAM and fibres are exclusive), reject if it overlaps a reinforced mesh conditioner,
    ''' skip it silently if it is not masonry, and otherwise apply the CAM.
    ''' </summary>
    Public Sub ClickOnCAM(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _sott As CAMStripesTemplate = CType(CType(sender, ToolStripMenuItem).Tag, CAMStripesTemplate)
        For Each O As Object In ModelManagement.ModelSelector.ElementsSelected
            If TypeOf O Is TDBGeometryRegion AndAlso CType(O, TDBGeometryRegion).IsFillRegular Then
                Dim r As TDBGeometryRegion = CType(O, TDBGeometryRegion)
                If Not (r.OverridingFeatures Is Nothing) AndAlso r.OverridingFeatures.OverrideFibers Then
                    ShowMessage.ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg088"), MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                    Continue For
                End If
                ' Runs before the masonry test, so a non-masonry region can still show the overlap
                ' message.
                If CheckReinforceSuperposition(r, _sott.ToString()) Then Continue For
                If Not TypeOf (r.Format) Is MasonryWallTemplate Then Continue For
                If Not r.OverridingFeatures Is Nothing Then
                    r.OverridingFeatures.CAM = _sott
                    r.OverridingFeatures.OverrideCAM = True
                    r.ModifiedState.SetModifiedGeometry(0.0F)
                Else
                    ' Creates the override holder for the model when the region has none yet.
                    r.OverridingFeatures = New PanelOverridingFeatures(_frm.model)
                    r.OverridingFeatures.OverrideCAM = True
                    r.OverridingFeatures.CAM = _sott
                    r.ModifiedState.SetModifiedGeometry(0.0F)
                End If
                r.Trace.wall.IsToUpdate = True
            End If
        Next
        _frm.Refresh()
    End Sub
    ''' <summary>
    ''' Mirrors ClickOnCAMNone for fibres: it clears Fibers and OverrideFibers only on regions that
    ''' already have OverridingFeatures.
    ''' </summary>
    Public Sub ClickOnFibersNone(ByVal sender As Object, ByVal e As System.EventArgs)
        For Each O As Object In ModelManagement.ModelSelector.ElementsSelected
            If TypeOf O Is TDBGeometryRegion AndAlso CType(O, TDBGeometryRegion).IsFillRegular Then
                Dim r As TDBGeometryRegion = CType(O, TDBGeometryRegion)
                If Not (r.OverridingFeatures Is Nothing) Then
                    r.OverridingFeatures.OverrideFibers = False
                    r.OverridingFeatures.Fibers = Nothing
                    r.ModifiedState.SetModifiedGeometry(0.0F)
                    r.Trace.wall.IsToUpdate = True
                End If
            End If
        Next
        _frm.Refresh()
    End Sub
    ''' <summary>
    ''' Mirrors ClickOnCAM. The template comes from the menu item's Tag, and the exclusivity check
    ''' rejects regions that already override CAM.
    ''' </summary>
    Public Sub ClickOnFibers(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim _sott As FibersTemplate = CType(CType(sender, ToolStripMenuItem).Tag, FibersTemplate)
        For Each O As Object In ModelManagement.ModelSelector.ElementsSelected
            If TypeOf O Is TDBGeometryRegion AndAlso CType(O, TDBGeometryRegion).IsFillRegular Then
                Dim r As TDBGeometryRegion = CType(O, TDBGeometryRegion)
                If Not (r.OverridingFeatures Is Nothing) AndAlso r.OverridingFeatures.OverrideCAM Then
                    ShowMessage.ShowMsg(Language.GetFromDictionary("frmWallBuilder", "frmWallBuilder_Msg090"), MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                    Continue For
                End If
                If CheckReinforceSuperposition(r, _sott.ToString) Then Continue For
                If Not TypeOf (r.Format) Is MasonryWallTemplate Then Continue For
                ' Runs before the mesh-conditioner test, so a region that fails that test still
                ' keeps the newly created, unset features object.
                If r.OverridingFeatures Is Nothing Then
                    r.OverridingFeatures = New PanelOverridingFeatures(_frm.model)
                End If
                If _sott.ReinforceType = FibersTemplate.ReinforceTypeEnum.MeshConditioner Then
                    ' For a MeshConditioner template, the material check runs on a dummy region
                    ' whose features object is built from r's and carries the new fibres. r itself
                    ' changes only after the check passes.
                    Dim rDummy As New TDBGeometryRegion(Nothing, r)
                    rDummy.OverridingFeatures = New PanelOverridingFeatures(r.OverridingFeatures)
                    rDummy.OverridingFeatures.Fibers = _sott
                    rDummy.OverridingFeatures.OverrideFibers = True
                    ' A failed check skips only this region. The other selected regions are
                    ' still processed, and the form is refreshed at the end.
                    If Not RegionOperations.CheckMasonryMaterialDalteRen(rDummy, False, False) Then Continue For
                End If
                r.OverridingFeatures.OverrideFibers = True
                r.OverridingFeatures.Fibers = _sott
                r.ModifiedState.SetModifiedGeometry(0.0F)
                r.Trace.wall.IsToUpdate = True
            End If
        Next
        _frm.Refresh()
    End Sub
    ''' <summary>
    ''' Scans every region on r's trace for a mesh-conditioner region that has overrides, overlaps r
    ''' according to IsRegionSuperposition, and already carries fibres or CAM. Fibres are checked
    ''' first. The message names rinf and the existing reinforcement, and True stops the caller for
    ''' this region. It returns False if no such region is found.
    ''' </summary>
    Private Function CheckReinforceSuperposition(ByVal r As TDBGeometryRegion, ByVal rinf As String) As Boolean
        For Each r1 As TDBGeometryRegion In r.Trace.regions
            If r1.IsMeshConditioner Then
                If Not (r1.OverridingFeatures Is Nothing) Then
                    If RegionOperations.IsRegionSuperposition(r1, r, False) Then
                        If r1.OverridingFeatures.OverrideFibers Then
                            Dim msg As String = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg006") & rinf & Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg007") & r1.OverridingFeatures.Fibers.ToString() & "."
                            ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                            Return True
                        ElseIf r1.OverridingFeatures.OverrideCAM Then
                            Dim msg As String = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg006") & rinf & Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg007") & r1.OverridingFeatures.CAM.ToString() & "."
                            ShowMessage.ShowMsg(msg, MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Clears cfi.Current when its FrameType does not match the requested kind (column or
    ''' non-column). Current must be a FrameTemplate for the cast. If GetFormat then yields Nothing,
    ''' it shows the message for that kind, closes the coordinate container and clears the
    ''' selection.
    ''' </summary>
    Public Sub CheckcFormatInputFormat(cfi As cFormatInput, IsColumn As Boolean)
        Dim msg As String = ""
        If IsColumn Then
            If Not (cfi.Current Is Nothing) AndAlso CType(cfi.Current, FrameTemplate).FrameType <> FrameTemplate.FrameTypeEnum.Column Then
                cfi.Current = Nothing
            End If
            msg = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg008")
        Else
            If Not (cfi.Current Is Nothing) AndAlso CType(cfi.Current, FrameTemplate).FrameType = FrameTemplate.FrameTypeEnum.Column Then
                cfi.Current = Nothing
            End If
            msg = Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg009")
        End If
        If cfi.GetFormat() Is Nothing Then
            ShowMessage.ShowMsg(msg, MsgBoxStyle.Critical, "3DMacro", False, False, -1)
            CoordinateContainerDisposed()
            HideCoordinateContainer()
            ModelManagement.ModelSelector.Unselect()
        End If
    End Sub
    Public Sub UpdateModel(Optional ByVal suspend As Boolean = True, Optional ByVal UpdateAll As Boolean = False, Optional ByVal FromClosing As Boolean = False, Optional ByVal ShowFrmWait As Boolean = False)
        ' In wall context with no selected wall, nothing is updated.
        If Me._PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall AndAlso Me.wallSelected Is Nothing Then Exit Sub
        ' Softsurface mode always runs with suspend False, whatever the caller passed.
        If modeOfUseCurrent = ModeOfUseEnum.Softsurface Then suspend = False
        _frm.suspendEvent = True
        ' ModelMesher is shared, so the form reference is set before every call.
        ModelMesher._frm = _frm
        ModelMesher.UpdateModel(_frm.model, suspend, UpdateAll, FromClosing, ShowFrmWait, False)
        _frm.suspendEvent = False
    End Sub
    ''' <summary>
    ''' Updates only in wall context, and only for a selected wall with Id 1 or more. In level
    ''' context, or for the Id 0 wall, nothing happens.
    ''' </summary>
    Public Sub UpdateSingleWall()
        If _PreFilterContext = BaseMain.PreFilterContextEnum.CurrentWall AndAlso _
                 Not (WallSelected Is Nothing) AndAlso WallSelected.Id >= 1 Then
            _frm.suspendEvent = True
            ModelMesher._frm = _frm
            ModelMesher.UpdateSingleWall(WallSelected)
            _frm.suspendEvent = False
        End If
    End Sub
    ''' <summary>
    ''' True for exactly seven modes. Cuts, SketchCurtainWall and TabellaF count here but not in
    ''' SomeDesignModeActiveted.
    ''' </summary>
    Public Function SomeEditModeActiveted() As Boolean
        If modeOfUseCurrent = ModeOfUseEnum.Cuts Then Return True
        If modeOfUseCurrent = ModeOfUseEnum.SketchCurtainWall Then Return True
        If modeOfUseCurrent = ModeOfUseEnum.DesignWallsWithMasonry Then Return True
        If modeOfUseCurrent = ModeOfUseEnum.DesignWallsWithSteel Then Return True
        If modeOfUseCurrent = ModeOfUseEnum.DesignWallsWithWood Then Return True
        If modeOfUseCurrent = ModeOfUseEnum.TabellaF Then Return True
        If modeOfUseCurrent = ModeOfUseEnum.DesignWallsWithMasonrynew Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Depends on the enum member's name containing "Design" (case-sensitive). For example,
    ''' DesignWallsWithSteel gives True and Cuts gives False, so renaming an enum member changes the
    ''' result.
    ''' </summary>
    Public Function SomeDesignModeActiveted() As Boolean
        If modeOfUseCurrent.ToString.Contains("Design") Then Return True
        Return False
    End Function
End Class
