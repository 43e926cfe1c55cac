' Adds rectangular openings and reinforcement/damage areas to wall traces from two picked snap
' points taken as opposite corners. Each public entry resolves the trace that holds both points,
' builds a four-corner TDBGeometryRegion, and rejects it if it overlaps a region already on that
' trace. An accepted region is added to the trace and gets automatic guide lines. It is then
' recorded for undo and its wall is flagged for update. Every rejection path and every success
' that is not a copy calls ClearTempNodes, so the shared picked nodes are reset. The private
' overloads feed those shared _nodes into the public versions.
Imports BaseLyr.BaseMain
Imports ModelManagement.DrawFunctions
Imports ModelManagement.frmArchMap
Imports ModelManagement.ModelDesigner
Imports ModelManagement.ModelDesignerGUI
Imports ModelManagement.Operations
Imports ThemeManagementUI

Imports _3DMCore
Imports BaseLyr
Imports System.Drawing
Imports System.Windows.Forms
Imports lang3dm
Imports LicenseUti

Partial Public Class ModelDesigner

#Region "TryAddOpening"
    ''' <summary>
    ''' Returns True only when an opening region was built, passed the overlap check and was added
    ''' to the resolved trace; addedOpening then receives it. When trace is given, point-to-trace
    ''' lookup and the contiguity check are skipped. In LevelContext the shared Hbot and Htop
    ''' heights set the opening's vertical extent.
    ''' </summary>
    Public Overloads Shared Function TryAddOpening(ByRef model As Model, ByRef uplev As TDBFloorLevel, ByRef wall As Wall, ByVal _PreFilterContext As PreFilterContextEnum, ByVal nodes As List(Of SnapPoint), Optional ByVal ExcludeUndo As Boolean = False,
                                                   Optional ByRef addedOpening As TDBGeometryRegion = Nothing, Optional ByVal fromCopy As Boolean = False, Optional ByVal trace As Trace = Nothing, Optional ByVal regToEdit As TDBGeometryRegion = Nothing, Optional ByVal silent As Boolean = True) As Boolean
        ret = False

        ' Exactly two nodes are required. Nothing returned from a Boolean function converts to
        ' False, and ClearTempNodes is not called here.
        If nodes.Count <> 2 Then
            Return Nothing
        End If

        Dim finalPoint As Vector3F, initialPoint As Vector3F
        Dim region As TDBGeometryRegion, up As Trace

        Dim tcltop As List(Of Trace) = Nothing, tclbot As List(Of Trace) = Nothing
        'trover le tracce su cui cadono i vertici
        If trace Is Nothing Then
            ' In LevelContext every trace on the level is searched. Otherwise only the traces of
            ' the given wall are tested against each point.
            If _PreFilterContext = PreFilterContextEnum.LevelContext Then
                tcltop = FindTraceAtPoint(model, nodes(0).Point, uplev, _PreFilterContext, ModeOfUseEnum.DesignOpening)
                tclbot = FindTraceAtPoint(model, nodes(1).Point, uplev, _PreFilterContext, ModeOfUseEnum.DesignOpening)
            Else
                tcltop = New List(Of Trace)
                tclbot = New List(Of Trace)
                For Each t As Trace In wall.Traces
                    If isTraceAtPoint(t, nodes(0).Point, _PreFilterContext) Then
                        tcltop.Add(t)
                    End If
                    If isTraceAtPoint(t, nodes(1).Point, _PreFilterContext) Then
                        tclbot.Add(t)
                    End If
                Next
            End If
            ' If exactly one trace holds both points it is used. Otherwise the first trace under
            ' the first point wins, then the first under the second point, and up stays Nothing if
            ' neither point hit a trace.
            Dim sel = From x In tcltop Where tclbot.Contains(x)
            Dim temp = From x In sel Select x
            If temp.Count() = 1 Then
                up = temp.First
            Else
                If tcltop.Count > 0 Then
                    up = tcltop.First
                ElseIf tclbot.Count > 0 Then
                    up = tclbot.First
                End If

            End If
            ' These warnings ignore the silent flag, unlike the overlap warnings further down.
            If TraceOperations.AreContiguos(tcltop, tclbot) = False Then
                If tcltop.Count = 0 Then
                    ShowMsg(Language.GetFromDictionary("Messages", "ModelDesigner_WarningFirstPoint"), MsgBoxStyle.Exclamation)
                ElseIf tclbot.Count = 0 Then
                    ShowMsg(Language.GetFromDictionary("Messages", "ModelDesigner_WarningSecondPoint"), MsgBoxStyle.Exclamation)
                ElseIf tcltop.Count * tclbot.Count > 0 Then
                    ShowMsg(Language.GetFromDictionary("Messages", "ModelDesigner_WarningCrossTrace"), MsgBoxStyle.Exclamation)
                End If
                ClearTempNodes()
                Return False
            End If
        Else
            up = trace
        End If

        If up Is Nothing Then
            ClearTempNodes()
            Return ret
        End If
        'Questi punti sono SEMPRE normalizzati allo 0.
        If _PreFilterContext = PreFilterContextEnum.LevelContext Then
            Dim levDown As TDBFloorLevel = uplev.LevelDown
            Dim hDown As Single = If(levDown Is Nothing, model.BaseLevel, levDown.Level)
            Dim dh As Single = uplev.Level - hDown                 'ATTENZIONE: dH è l'altezza della parete, solo se il pavimento inferiore è fermo!

            ' Hbot and Htop are overwritten with their clamped values, so the stored heights
            ' change for later calls.
            Hbot = Math.Max(0, Hbot) : Hbot = Math.Min(dh, Hbot)      'Hbot è clampato da zero a 'dH'.
            Htop = Math.Max(0, Htop) : Htop = Math.Min(dh, Htop)
            Dim z1 As Single = hDown + Hbot
            Dim z2 As Single = hDown + Htop

            initialPoint = nodes(0).Point.GetAsVector3F
            finalPoint = nodes(1).Point.GetAsVector3F

            initialPoint.z = z1
            finalPoint.z = z2
            ' The corners are moved into the wall's own reference system and z is then dropped, so
            ' the local rectangle lies in the wall plane.
            initialPoint = up.wall.MainReferenceSystem.ConvertFromGlobal(initialPoint)
            finalPoint = up.wall.MainReferenceSystem.ConvertFromGlobal(finalPoint)
            initialPoint.z = 0
            finalPoint.z = 0

            ' The four local corners go around the box spanned by the two points. Example: (1,2)
            ' and (3,5) give (1,2), (3,2), (3,5), (1,5).
            region = New TDBGeometryRegion(model, up, "Opening", Nothing, False, False)
            region.Points.Clear()
            region.Points.Add(New TDBPoint(initialPoint.x, initialPoint.y))
            region.Points.Add(New TDBPoint(finalPoint.x, initialPoint.y))
            region.Points.Add(New TDBPoint(finalPoint.x, finalPoint.y))
            region.Points.Add(New TDBPoint(initialPoint.x, finalPoint.y))
            ' Back in global space, corners 0 and 3 share the first point and corners 1 and 2
            ' share the second. The z values are then forced to z1 for the bottom pair and z2 for
            ' the top pair.
            initialPoint = up.wall.MainReferenceSystem.ConvertToGlobal(initialPoint)
            finalPoint = up.wall.MainReferenceSystem.ConvertToGlobal(finalPoint)
            region.GlobalPoints(0) = New Vector3F(initialPoint)
            region.GlobalPoints(1) = New Vector3F(finalPoint)
            region.GlobalPoints(2) = New Vector3F(finalPoint)
            region.GlobalPoints(3) = New Vector3F(initialPoint)
            region.GlobalPoints(0).z = z1
            region.GlobalPoints(1).z = z1
            region.GlobalPoints(2).z = z2
            region.GlobalPoints(3).z = z2
        ElseIf _PreFilterContext = PreFilterContextEnum.WallContext Then
            ' In WallContext the node coordinates are used directly as local corners, and
            ' OpeningOperations.SetGlobalPoint derives the global corners.
            initialPoint = nodes(0).Point.GetAsVector3F
            finalPoint = nodes(1).Point.GetAsVector3F
            region = New TDBGeometryRegion(model, up, "Opening", Nothing, False, False)
            region.Points.Clear()
            region.Points.Add(New TDBPoint(initialPoint.x, initialPoint.y))
            region.Points.Add(New TDBPoint(finalPoint.x, initialPoint.y))
            region.Points.Add(New TDBPoint(finalPoint.x, finalPoint.y))
            region.Points.Add(New TDBPoint(initialPoint.x, finalPoint.y))

            OpeningOperations.SetGlobalPoint(region, initialPoint, finalPoint)
        End If

        Dim newRegionOverlapType = False
        ' regToEdit is handed to the overlap test. newRegionOverlapType selects the message: an
        ' overlap with another opening, or otherwise with a reinforcement/damage area.
        If RegionOperations.IsRegionSuperposition(region, up, regToEdit, newRegionOverlapType) Then
            If silent = False Then
                If newRegionOverlapType Then
                    ShowMsg("Impossibile definire l'apertura perché sovrappsta ad una già esistente.", MsgBoxStyle.Exclamation)
                Else
                    ShowMsg("Impossibile definire l'apertura perché sovrappsta ad un'area di rinforzo/ammaloramento.", MsgBoxStyle.Exclamation)
                End If
            End If
            ClearTempNodes()
            Return False
        End If

        ' Derived data is updated only once the region has passed the overlap check.
        region.UpdateAfterPoints()

        ' Trace must be set before AddGuideLineFromRegion, which reads region.Trace.wall.
        region.Trace = up
        region.Format = up.Format
        up.Regions.Add(region)

        addedOpening = region
        AddGuideLineFromRegion(model, region)

        'Se lo ritrovo in più tracce setto other traces per la copia
        If Not tcltop Is Nothing AndAlso Not tclbot Is Nothing Then
            If tcltop.First IsNot up Or tclbot.First IsNot up Then
                region.OtherTraces = New TraceCollection
            End If
        End If

        ' When copying, the temporary nodes are kept so the caller can go on using them.
        If fromCopy Then
        Else
            'Resetto i nodi
            ClearTempNodes()
        End If
        ' The region joins UndoAddedObj unless the caller excludes it, for example when batching
        ' several additions.
        If ExcludeUndo = False Then UndoAndRedoOperations.UndoAddedObj.Add(region)
        up.wall.IsToUpdate = True
        ret = True
        Return ret
    End Function
    ''' <summary>
    ''' Uses the shared _nodes with all optional defaults, so undo is recorded and overlap warnings
    ''' stay silent.
    ''' </summary>
    Private Overloads Shared Function TryAddOpening(ByRef model As Model, ByRef uplev As TDBFloorLevel, ByRef wall As Wall, ByVal _PreFilterContext As PreFilterContextEnum) As Boolean
        Return TryAddOpening(model, uplev, wall, _PreFilterContext, _nodes)
    End Function

    ''' <summary>
    ''' Only acts when the model's AutoGuideLines is on. It adds four non-cutting guide lines bound
    ''' to the region's wall: two at y values (flag True) and two at x values (flag False).
    ''' </summary>
    Public Shared Sub AddGuideLineFromRegion(ByRef model As Model, ByVal region As TDBGeometryRegion)
        Dim gl As TDBGuideLine, guiLin As TDB
        If model.AutoGuideLines Then
            ' Local corners 0 and 2 are opposite, so their x and y values give all four edges of
            ' the rectangle.
            Dim p1 As TDBPoint = region.Points.TDBPointCollection(0)
            Dim p2 As TDBPoint = region.Points.TDBPointCollection(2)

            gl = New TDBGuideLine(guiLin, True, p1.y, Language.GetFromDictionary("TDBWall", "TDBWall_Msg001")) : gl.Cutter = False : gl.Wall = region.Trace.wall : gl.model = model : model.Elements.WBGuidelines.AddAlways(gl)
            gl = New TDBGuideLine(guiLin, True, p2.y, Language.GetFromDictionary("TDBWall", "TDBWall_Msg001")) : gl.Cutter = False : gl.Wall = region.Trace.wall : gl.model = model : model.Elements.WBGuidelines.AddAlways(gl)
            gl = New TDBGuideLine(guiLin, False, p1.x, Language.GetFromDictionary("TDBWall", "TDBWall_Msg001")) : gl.Cutter = False : gl.Wall = region.Trace.wall : gl.model = model : model.Elements.WBGuidelines.AddAlways(gl)
            gl = New TDBGuideLine(guiLin, False, p2.x, Language.GetFromDictionary("TDBWall", "TDBWall_Msg001")) : gl.Cutter = False : gl.Wall = region.Trace.wall : gl.model = model : model.Elements.WBGuidelines.AddAlways(gl)
        End If
    End Sub

#End Region

#Region "TryAddReinforceDamage"

    ''' <summary>
    ''' Adds a reinforcement or damage region carrying OverridingFeatures and typegroup to a wall
    ''' trace. It only works in WallContext and honours silent for every warning. It refuses CAM or
    ''' fiber reinforcement on non-masonry formats and any stacking of CAM or fiber reinforcements.
    ''' dsa is passed on to the masonry material check, and addedReinfDamage receives the region on
    ''' success.
    ''' </summary>
    Public Overloads Shared Function TryAddReinforceDamage(ByRef model As Model, ByRef uplev As TDBFloorLevel, ByRef wall As Wall, ByVal _PreFilterContext As PreFilterContextEnum,
                                                           ByVal OverridingFeatures As PanelOverridingFeatures, ByVal nodes As List(Of SnapPoint), Optional ByVal ExcludeUndo As Boolean = False,
                                                           Optional ByVal trace As Trace = Nothing, Optional ByVal fromCopy As Boolean = False, Optional ByVal silent As Boolean = False, Optional ByVal typegroup As ElementGroup.TypeGroupEnum = ElementGroup.TypeGroupEnum.NotSpecified,
                                                           Optional ByRef dsa As Boolean = False,
                                                           Optional ByRef addedReinfDamage As TDBGeometryRegion = Nothing,
                                                           Optional ByVal regToEdit As TDBGeometryRegion = Nothing) As Boolean
        ret = False
        'caso di ammaloramento su una parete
        'Setto l ammaloramento su una parete scegliendo il suo formato
        If _PreFilterContext <> PreFilterContextEnum.WallContext Then Return False
        Dim finalPoint As Vector3F, initialPoint As Vector3F
        Dim region As TDBGeometryRegion, up As Trace

        If nodes.Count <> 2 Then
            Return Nothing
        End If


        Dim tcltop As List(Of Trace) = Nothing, tclbot As List(Of Trace) = Nothing
        'trover le tracce su cui cadono i vertici
        If trace Is Nothing Then
            ' The search is limited to the given wall and uses the reinforcement/damage mode.
            tcltop = FindTraceAtPoint(model, nodes(0).Point, uplev, _PreFilterContext, ModeOfUseEnum.DesignReinforcementDamage, False, False, wall)
            tclbot = FindTraceAtPoint(model, nodes(1).Point, uplev, _PreFilterContext, ModeOfUseEnum.DesignReinforcementDamage, False, False, wall)

            ' Same trace choice as for openings: the single common trace, else the first trace
            ' under either point.
            Dim sel = From x In tcltop Where tclbot.Contains(x)
            Dim temp = From x In sel Select x
            If temp.Count() = 1 Then
                up = temp.First
            Else
                If tcltop.Count > 0 Then
                    up = tcltop.First
                ElseIf tclbot.Count > 0 Then
                    up = tclbot.First
                End If

            End If

            ' Unlike TryAddOpening, an unresolved trace ends the call here without a warning,
            ' before the contiguity check.
            If up Is Nothing Then
                ClearTempNodes()
                Return ret
            End If

            If TraceOperations.AreContiguos(tcltop, tclbot) = False Then
                If silent = False Then
                    If tcltop.Count = 0 Then
                        ShowMsg(Language.GetFromDictionary("Messages", "ModelDesigner_WarningFirstPoint2"), MsgBoxStyle.Exclamation)
                    ElseIf tclbot.Count = 0 Then
                        ShowMsg(Language.GetFromDictionary("Messages", "ModelDesigner_WarningSecondPoint2"), MsgBoxStyle.Exclamation)
                    ElseIf tcltop.Count * tclbot.Count > 0 Then
                        ShowMsg(Language.GetFromDictionary("Messages", "ModelDesigner_WarningCrossTrace2"), MsgBoxStyle.Exclamation)
                    End If
                End If
                ClearTempNodes()
                Return False
            End If
        Else
            up = trace
        End If
        'in caso di muri in pietra e muri rinforzati da materiali compositi, vanno rinforzati solo fibre
        'se sono setti in CA fibre e CAM, se stiamo andando ad inserire il CAM su settii in CA va bene. viceversa no
        If up.Format.FormatType <> formatType.Masonry Then
            If OverridingFeatures.OverrideCAM OrElse OverridingFeatures.OverrideFibers Then
                If silent = False Then
                    If OverridingFeatures.OverrideCAM Then ShowMsg("Impossibile applicare il rinforzo CAM ai Setti in CA.", MsgBoxStyle.Exclamation)
                    If OverridingFeatures.OverrideFibers Then ShowMsg("Impossibile applicare il rinforzo a Fibre ai Setti in CA.", MsgBoxStyle.Exclamation)
                End If
                ClearTempNodes()
                Return False
            End If
        End If


        initialPoint = nodes(0).Point.GetAsVector3F
        finalPoint = nodes(1).Point.GetAsVector3F
        region = New TDBGeometryRegion(model, up, "ReinforceDamage", Nothing, False, True)

        region.Format = up.Format 'IMPORTANTE per i conti 3D

        region.OverridingFeatures = New PanelOverridingFeatures(OverridingFeatures)
        region.TypeGroup = typegroup


        region.Points.Clear()
        ' Corners come straight from the node coordinates, in the same order as for openings:
        ' (x0,y0), (x1,y0), (x1,y1), (x0,y1).
        region.Points.Add(New TDBPoint(nodes(0).Point.x, nodes(0).Point.y))
        region.Points.Add(New TDBPoint(nodes(1).Point.x, nodes(0).Point.y))
        region.Points.Add(New TDBPoint(nodes(1).Point.x, nodes(1).Point.y))
        region.Points.Add(New TDBPoint(nodes(0).Point.x, nodes(1).Point.y))

        Dim newRegionOverlapType = False
        ' Here a True newRegionOverlapType means the new area overlaps an opening. False means it
        ' overlaps another reinforcement/damage area.
        If RegionOperations.IsRegionSuperposition(region, up, regToEdit, newRegionOverlapType) Then
            If silent = False Then
                If newRegionOverlapType Then
                    ShowMsg("Impossibile definire l'area di rinforzo/ammaloramento perché sovrappsta ad un'apertura.", MsgBoxStyle.Exclamation)
                Else
                    ShowMsg("Impossibile definire l'area di rinforzo/ammaloramento perché sovrappsta ad una già esistente.", MsgBoxStyle.Exclamation)
                End If
            End If
            ClearTempNodes()
            Return False
        End If


        ' A second pass looks at filled regions that carry overriding features. If an overlapping
        ' one already has CAM or fibers and the new area also asks for CAM or fibers, the new area
        ' is rejected.
        For Each reg As TDBGeometryRegion In up.Regions
            If reg.FillRegular AndAlso reg.OverridingFeatures IsNot Nothing Then
                If RegionOperations.IsRegionSuperposition(region, reg) Then
                    If reg.OverridingFeatures.OverrideFibers OrElse reg.OverridingFeatures.OverrideCAM Then
                        If OverridingFeatures.OverrideCAM OrElse OverridingFeatures.OverrideFibers Then
                            If silent = False Then
                                Dim MaterialName As String
                                ' If the existing region carries both, the CAM name wins because
                                ' it is assigned last.
                                If reg.OverridingFeatures.OverrideFibers Then MaterialName = reg.OverridingFeatures.Fibers.ToString
                                If reg.OverridingFeatures.OverrideCAM Then MaterialName = reg.OverridingFeatures.CAM.ToString
                                If OverridingFeatures.OverrideCAM Then ShowMsg(Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg042") & MaterialName & Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg043") & OverridingFeatures.CAM.ToString & ".", MsgBoxStyle.Exclamation)
                                If OverridingFeatures.OverrideFibers Then ShowMsg(Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg042") & MaterialName & Language.GetFromDictionary("frmAddMeshConditionerFeature", "frmAddMeshConditionerFeature_Msg043") & OverridingFeatures.Fibers.ToString & ".", MsgBoxStyle.Exclamation)
                            End If
                            ClearTempNodes()
                            Return False
                        End If
                    End If
                End If
            End If
        Next

        ' A False result from the masonry material check rejects the area with no message of its
        ' own here.
        If RegionOperations.CheckMasonryMaterialDalteRen(region, False, dsa) = False Then
            ClearTempNodes()
            Return False
        End If

        'metto le guide solo dell'ammaloramento
        AddGuideLineFromRegion(model, region)
        ' Guide lines are built from the local Points, so they do not depend on the global corners
        ' set here.
        ReinforceDamageOperations.SetGlobalPoint(region, initialPoint, finalPoint)

        region.UpdateAfterPoints()
        up.Regions.Add(region)

        addedReinfDamage = region

        ' A trace under either corner that is not the chosen one records the region in its
        ' OtherTracesRegions.
        If tcltop IsNot Nothing AndAlso tcltop.First IsNot up Then
            tcltop.First.OtherTracesRegions.Add(region)
        End If

        If tclbot IsNot Nothing AndAlso tclbot.First IsNot up Then
            tclbot.First.OtherTracesRegions.Add(region)
        End If

        If fromCopy Then
        Else
            'Resetto i nodi
            ClearTempNodes()
        End If
        If ExcludeUndo = False Then UndoAndRedoOperations.UndoAddedObj.Add(region)
        ' The wall passed in is flagged, rather than up.wall as in TryAddOpening.
        wall.IsToUpdate = True
        ret = True
        Return ret
    End Function
    ''' <summary>
    ''' Feeds the shared _nodes with default options, so warnings are shown and undo is recorded.
    ''' </summary>
    Private Overloads Shared Function TryAddReinforceDamage(ByRef model As Model, uplev As TDBFloorLevel, wall As Wall, _PreFilterContext As PreFilterContextEnum,
                                                  OverridingFeatures As PanelOverridingFeatures) As Boolean
        Return TryAddReinforceDamage(model, uplev, wall, _PreFilterContext, OverridingFeatures, _nodes)
    End Function

#End Region


End Class
