' Holds the shared editing state of the designer and the routines that turn clicked snap points
' into edits of the element currently returned by ModelSelector.ElementInEdit. Clicks collect in
' the shared node list. Each Try routine acts only when that list holds the count it expects: two
' for stretch, move and copy, one for break, and four for the four-click add. The routine then
' dispatches on the element's runtime type, and on success marks the affected wall for update.
' Every routine resets the shared ret field to False on entry and returns it, so results come from
' whichever call ran last.
Imports System.ComponentModel
Imports System.Drawing
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports _3DMCore
Imports ThemeManagementUI
Partial Public Class ModelDesigner

    ''' <summary>
    ''' Backing field of EndInput; nothing in this class reads it apart from the property.
    ''' </summary>
    Private Shared _endInput As Boolean

    ''' <summary>
    ''' Backing field of DirInputLine, exposed unchanged through the property.
    ''' </summary>
    Private Shared _dirInputline As Vector2F

    ''' <summary>
    ''' Shared result slot written by every Try routine in this class: each sets it to False first,
    ''' then to the outcome of the operation it dispatches to, and returns it.
    ''' </summary>
    Private Shared ret As Boolean

    ''' <summary>
    ''' Altezza stimata per il muro fittizio
    ''' </summary>
    Public Shared Htop As Single = 200
    ''' <summary>
    ''' Altezza stimata per il muro fittizio
    ''' </summary>
    Public Shared Hbot As Single = 0

    ''' <summary>
    ''' Lista locale per i punti di snap
    ''' Viene utilizzata ad esempio per disegnare una regione o una traccia.
    ''' </summary>
    Public Shared _nodes As New List(Of SnapPoint)

    ''' <summary>
    ''' Descrive lo stato dei setting del snap eseguito nel disegno delle tracce.
    ''' </summary>
    Private Shared _snapSetting As New BaseLyr.SnapSettingStructure
    ''' <summary>
    ''' Descrive lo stato dell'ultimo snap trovato eseguito nel disegno delle tracce.
    ''' </summary>
    Private Shared _snapFounded As New SnapPoint

    ''' <summary>
    ''' Emptied by TryAddElementByClick before every call to TryAddElement; TryAddElementBy4Click
    ''' does not empty it.
    ''' </summary>
    Public Shared AddedTrs As New List(Of Trace)

    ''' <summary>
    ''' Emptied together with AddedTrs by TryAddElementByClick before delegating to TryAddElement.
    ''' </summary>
    Public Shared AddedGFs As New List(Of TDBGeometryFrame)

    Public Shared Property EndInput As Boolean
        Get
            Return _endInput
        End Get
        Set(ByVal value As Boolean)
            _endInput = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same list instance as _nodes, so points added through this property are the ones
    ''' the Try routines count and consume.
    ''' </summary>
    <DisplayName("Lista dei nodi temporanei")>
    Public Shared ReadOnly Property Nodes() As List(Of SnapPoint)
        Get
            Return _nodes
        End Get
    End Property
    ''' <summary>
    ''' Descrive lo stato dell'ultimo snap trovato eseguito nel disegno delle tracce.
    ''' </summary>
    Public Shared Property SnapFounded() As SnapPoint
        Get
            Return _snapFounded
        End Get
        Set(ByVal value As SnapPoint)
            _snapFounded = value
        End Set
    End Property

    ''' <summary>
    ''' Consente di impostare i flag per effetuare gli snap.
    ''' </summary>
    Public Shared Property SnapSetting() As BaseLyr.SnapSettingStructure
        Get
            Return _snapSetting
        End Get
        Set(ByVal value As BaseLyr.SnapSettingStructure)
            _snapSetting = value
        End Set
    End Property

    Public Shared Property DirInputLine As Vector2F
        Get
            Return _dirInputline
        End Get
        Set(ByVal value As Vector2F)
            _dirInputline = value
        End Set
    End Property

    ''' <summary>
    ''' Consente di settare a true o false un flag di uno specifico snap.
    ''' </summary>
    Public Shared Sub SetSnapSetting(type As BaseLyr.SnapTypeEnum, value As Boolean)
        ' Sets one flag of the shared snap settings; an enum value not listed here leaves every
        ' flag unchanged.
        Select Case type
            Case BaseLyr.SnapTypeEnum.EndPoint
                _snapSetting.EndPoint = value
            Case BaseLyr.SnapTypeEnum.MidlePoint
                _snapSetting.MidlePoint = value
            Case BaseLyr.SnapTypeEnum.NearPoint
                _snapSetting.NearPoint = value
            Case BaseLyr.SnapTypeEnum.IntersectionPoint
                _snapSetting.IntersectionPoint = value
            Case BaseLyr.SnapTypeEnum.PerpendicularPoint
                _snapSetting.PerpendicularPoint = value
        End Select
    End Sub

#Region "Programmazione oggetti"
#Region "STIRA"

    ''' <summary>
    ''' Click variant of stretch: calls TryStrechElement with byCoordinate False and no explicit
    ''' point, so the stretch uses only the two collected nodes.
    ''' </summary>
    Public Shared Function TryStrechElementByClick(ByVal model As Model, ByRef level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ret = False
        ret = TryStrechElement(model, level, wall, ModeOfUse, False, Nothing, _PreFilterContext, p)
        If ret Then
            ModeOfUse = ModeOfUseEnum.SelectByClick
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Click variant of rectangular stretch; TryStrechRectElement takes no point argument, so only
    ''' byCoordinate False is passed.
    ''' </summary>
    Public Shared Function TryStrechRectElementByClick(ByVal model As Model, ByRef level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ret = False
        ret = TryStrechRectElement(model, level, wall, ModeOfUse, False, _PreFilterContext, p)
        If ret Then
            ModeOfUse = ModeOfUseEnum.SelectByClick
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Click variant of polygonal stretch, delegating with byCoordinate False and no point.
    ''' </summary>
    Public Shared Function TryStrechPolyElementByClick(ByVal model As Model, ByRef level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ret = False
        ret = TryStrechPolyElement(model, level, wall, ModeOfUse, False, Nothing, _PreFilterContext, p)
        If ret Then
            ModeOfUse = ModeOfUseEnum.SelectByClick
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Modifica la forma di un elemento.
    ''' L'elemento può essere selezionato nello <see cref="ModelSelector.ElementInEdit">otto in editing.</see>
    ''' </summary>
    ''' <param name="model">Modello di riferimento.</param>
    ''' <param name="wall">muro su cui lavora il modificatore</param>
    Public Shared Function TryStrechElement(ByRef model As Model, ByVal level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, ByVal byCoordinate As Boolean, ByVal Point As TDBPoint, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ' Works only once exactly two nodes are collected, the first as start and the second as
        ' end of the stretch; with any other count, or no element in edit, the nodes are kept and
        ' False is returned so more clicks can be gathered.
        ret = False
        Dim elem = ModelSelector.ElementInEdit

        If _nodes.Count = 2 AndAlso elem IsNot Nothing Then


            If TypeOf elem Is TDBGeometryRegion Then
                Dim reg As TDBGeometryRegion = elem
                If reg.FillRegular = False Then
                    If reg.IsOpening Then
                    Else
                        If reg.IsMeshConditioner Then
                        End If
                    End If
                End If

            ElseIf TypeOf elem Is Trace Then
                Dim tr As Trace = elem
                ' A stretched trace marks its own wall for update, which causes that wall to be
                ' rebuilt.
                ret = TraceOperations.Strech(tr, _nodes(0), _nodes(1), _PreFilterContext)
                If ret Then
                    tr.wall.IsToUpdate = True
                End If
            ElseIf TypeOf elem Is TDBGeometryFrame Then
                Dim gf As TDBGeometryFrame = elem
                ' Frames are stretched against the wall passed by the caller; on success every
                ' wall the frame bears on is flagged through SetAfferenceWallToUpdate, not only
                ' the current one.
                ret = GFrameOperations.Strech(gf, wall, _nodes(0), _nodes(1), _PreFilterContext)
                If ret Then
                    GFrameOperations.SetAfferenceWallToUpdate(gf, model)
                End If

            End If
            ' The pair is discarded whether or not the stretch succeeded, so the next stretch
            ' always starts from a fresh first click.
            _nodes.Clear()
        End If

        Return ret
    End Function

    Public Shared Function TryStrechPolyElement(ByRef model As Model, ByVal level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, ByVal byCoordinate As Boolean, ByVal Point As TDBPoint, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ' Same two-node rule as TryStrechElement, but each shape is first stretched on a
        ' throw-away copy so overlap can be checked before the real element changes.
        ret = False
        Dim elem = ModelSelector.ElementInEdit

        If _nodes.Count = 2 AndAlso elem IsNot Nothing Then


            If TypeOf elem Is TDBGeometryRegion Then
                Dim reg As TDBGeometryRegion = elem
                ' The copy is built with no owner, so failures or overlaps found on it leave the
                ' real region untouched.
                Dim RegionTemp = New TDBGeometryRegion(Nothing, reg)

                ' If the trial stretch itself fails, the nodes are dropped and the real region is
                ' never touched.
                If Not RegionOperations.StrechPoly(RegionTemp, _nodes(0), _nodes(1), _PreFilterContext) Then
                    _nodes.Clear()
                    Return False
                End If

                ' Only regular-fill regions are actually stretched, and only when the trial shape
                ' does not overlap the other regions of the same trace; the region then becomes a
                ' tympanum and the trace's tympanum line is recomputed.
                If reg.FillRegular Then
                    If Not RegionOperations.IsRegionSuperposition(RegionTemp, reg.Trace, reg, True) Then
                        ret = RegionOperations.StrechPoly(reg, _nodes(0), _nodes(1), _PreFilterContext)
                        reg.IsTympanum = True
                        TraceOperations.UpdateTympanumLine(reg.Trace, 0.1F, -1.0F)
                        If ret Then
                            reg.Trace.wall.IsToUpdate = True
                        End If
                    End If
                End If
            ElseIf TypeOf elem Is Trace Then

            ElseIf TypeOf elem Is TDBGeometryFrame Then


            ElseIf TypeOf elem Is SimpleBody Then
                Dim body As SimpleBody = elem
                ' Bodies flagged as tympanum are refused with a message, and ret stays False.
                If SimpleBodyOperations.IsTympanum(body) = True Then
                    ShowMessage.ShowMsg("Attenzione: impossibile utilizzare lo strumento su solai inclinati.", MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                Else
                    ' Trial copy of the body; the final argument False on the trial stretch and
                    ' True on the real one separates the test pass from the committing pass.
                    Dim bodyTemp As New SimpleBody(body)

                    If SimpleBodyOperations.StrechPoly(bodyTemp, _nodes(0), _nodes(1), _PreFilterContext, False) Then
                        ' IsFloorSuperposition returns -1 when the trial body overlaps no floor on
                        ' the level; any other value is shown to the user as the overlapping floor
                        ' and the stretch is abandoned.
                        Dim index As Integer = SimpleBodyOperations.IsFloorSuperposition(bodyTemp, level)
                        If index <> -1 Then
                            ShowMessage.ShowMsg("Attenzione: il solaio non sarà modificato perché sovrapposto al solaio " & index.ToString + ".", MsgBoxStyle.Critical, "3DMacro", False, False, -1)

                            ' ClearTempNodes is called here instead of _nodes.Clear because this
                            ' path returns before reaching the shared clear at the end.
                            ClearTempNodes()
                            Return False
                        End If
                        ret = SimpleBodyOperations.StrechPoly(body, _nodes(0), _nodes(1), _PreFilterContext, True)
                        If ret AndAlso body.IsRectangle() = False Then
                            ' A stretched body that is no longer a rectangle gets the Uniform02
                            ' floor texture applied.
                            SimpleBodyOperations.ApplyTexture(FloorTexture.TextureTypes.Uniform02)
                        End If
                    End If
                End If
            End If
            _nodes.Clear()
        End If
        Return ret
    End Function
#End Region
#Region "SPOSTA--COPIA QUOTATURA"

    Public Shared Function TryMoveElementByClick(ByVal model As Model, ByRef level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ret = False
        ' Delegates to TryMoveElement with byCoordinate False and no point, so the move vector is
        ' the one from the first node to the second.
        ret = TryMoveElement(model, level, wall, ModeOfUse, False, Nothing, _PreFilterContext, p)
        If ret Then
            ModeOfUse = ModeOfUseEnum.SelectByClick
        End If
        Return ret
    End Function

    Public Shared Function TryCopyElementByClick(ByVal ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByRef wall As Wall) As Boolean
        ret = False
        ' Copy has a shorter signature: only the context and the current wall are forwarded.
        ret = TryCopyElement(_PreFilterContext, wall)
        If ret Then
            ModeOfUse = ModeOfUseEnum.SelectByClick
        End If
        Return ret
    End Function

    Public Shared Function TryBreakElementByClick(ByVal model As Model, ByRef ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, wallselected As Wall) As Boolean
        ret = False
        ' Unlike the other click wrappers, ModeOfUse is ByRef here, so a successful break returns
        ' the caller to SelectByClick.
        ret = TryBreakElement(model, _PreFilterContext, wallselected)
        If ret Then
            ModeOfUse = ModeOfUseEnum.SelectByClick
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Sposta l'elemento selezionato in editElement.
    ''' </summary>
    ''' <param name="model">Modello di riferimento.</param>
    ''' <param name="level">Piano di riferimento dove è contenuto l'elemento selezionato.</param>
    ''' <param name="wall">Maschiocorrente.</param>
    Public Shared Function TryMoveElement(ByRef model As Model, ByVal level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, ByVal byCoordinate As Boolean, ByVal Point As TDBPoint, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ' Moves by the vector from the first node to the second; needs exactly two nodes and an
        ' element in edit, otherwise it returns False and keeps the nodes.
        ret = False
        Dim elem = ModelSelector.ElementInEdit

        If _nodes.Count = 2 AndAlso elem IsNot Nothing Then

            If TypeOf elem Is TDBGeometryRegion Then
                Dim reg As TDBGeometryRegion = elem
                ' Regular-fill regions are never moved; openings move only when they have no
                ' finishing attached on either side, and mesh conditioners go through
                ' ReinforceDamageOperations.
                If (reg.FillRegular = False) Then
                    If reg.IsOpening Then
                        If reg.Finishment Is Nothing AndAlso reg.Finishment2 Is Nothing Then
                            ret = OpeningOperations.Move(reg, _nodes(0), _nodes(1), _PreFilterContext)
                        End If
                    Else
                        If reg.IsMeshConditioner Then
                            ret = ReinforceDamageOperations.Move(reg, _nodes(0), _nodes(1), _PreFilterContext)
                        End If
                    End If
                End If
                ' The flag is set on the wall of the region's trace, so every region kind that
                ' moved triggers a rebuild of the wall holding it.
                If ret Then
                    reg.Trace.wall.IsToUpdate = True
                End If

            ElseIf TypeOf elem Is Trace Then
                Dim tr As Trace = elem
                ret = TraceOperations.Move(tr, _nodes(0), _nodes(1), _PreFilterContext)
                If ret Then
                    tr.wall.IsToUpdate = True
                End If
            ElseIf TypeOf elem Is TDBGeometryFrame Then
                Dim gf As TDBGeometryFrame = elem
                ' The last argument False makes MoveOrCopy move the frame; TryCopyElement passes
                ' True to the same call.
                ret = GFrameOperations.MoveOrCopy(gf, wall, _nodes(0), _nodes(1), _PreFilterContext, False)
                If ret Then
                    GFrameOperations.SetAfferenceWallToUpdate(gf, model)
                End If

            End If
            ' Both nodes are dropped after a move, so each move needs two new clicks.
            _nodes.Clear()
        End If

        Return ret
    End Function
    ''' <summary>
    ''' Copia l'elemento selezionato in editElement.
    ''' </summary>
    ''' <param name="wall">Maschiocorrente.</param>
    Public Shared Function TryCopyElement(_PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByRef wall As Wall) As Boolean
        ' Copies by the vector from the first node to the second; traces are not copied by this
        ' routine, and openings again need both finishings empty.
        ret = False
        Dim elem = ModelSelector.ElementInEdit

        If _nodes.Count = 2 AndAlso elem IsNot Nothing Then
            If TypeOf elem Is TDBGeometryRegion Then
                Dim reg As TDBGeometryRegion = elem
                If (reg.FillRegular = False) Then
                    If reg.IsOpening Then
                        If reg.Finishment Is Nothing AndAlso reg.Finishment2 Is Nothing Then
                            ret = OpeningOperations.Copy(reg, _nodes(0), _nodes(1), _PreFilterContext, False)
                        End If
                    Else
                        If reg.IsMeshConditioner Then
                            ret = ReinforceDamageOperations.Copy(reg, _nodes(0), _nodes(1), _PreFilterContext, False)
                        End If
                    End If
                End If
                If ret Then
                    reg.Trace.wall.IsToUpdate = True
                End If

            ElseIf TypeOf elem Is TDBGeometryFrame Then
                Dim gf As TDBGeometryFrame = elem
                ret = GFrameOperations.MoveOrCopy(gf, wall, _nodes(0), _nodes(1), _PreFilterContext, True)
                If ret Then
                    ' The frame's own model is used to find the affected walls, because this
                    ' routine receives no model parameter.
                    GFrameOperations.SetAfferenceWallToUpdate(gf, gf.model)
                End If
            End If
            ' Only the end point is removed, so the base point stays. For example, nodes A and B
            ' copy once and leave A; a further click C makes the list A, C and a second copy is
            ' placed at the offset from A to C.
            If _nodes.Count > 0 Then
                _nodes.Remove(_nodes.Last)
            End If
        End If
        Return ret
    End Function

    Public Shared Function TryBreakElement(ByRef model As Model, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, wallselected As Wall) As Boolean
        ' Break needs a single node: the cut point on the element in edit.
        ret = False
        Dim elem = ModelSelector.ElementInEdit

        If _nodes.Count = 1 AndAlso elem IsNot Nothing Then

            If TypeOf elem Is Trace Then
                Dim tr As New List(Of Trace)
                Dim pt As New List(Of TDBPoint)
                tr.Add(elem)
                pt.Add(_nodes(0).Point)
                ' The trace and the point are wrapped in one-item lists because CutFoundedTrace
                ' works on lists of traces and cut points; the closing True is passed as given.
                ret = TraceOperations.CutFoundedTrace(model, tr, pt, True)
                If ret Then
                    tr(0).wall.IsToUpdate = True
                End If
            ElseIf TypeOf elem Is TDBGeometryFrame Then
                Dim gf As New List(Of TDBGeometryFrame)
                Dim pt As New List(Of TDBPoint)
                gf.Add(elem)
                ' In floor context the node is already global and is used as is. In wall context
                ' it is converted from the selected wall's reference system to global coordinates
                ' and flattened to 2D, so wallselected must be set. Any other context passes an
                ' empty point list.
                If _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Floor Then
                    pt.Add(_nodes(0).Point)
                ElseIf _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Wall Then
                    pt.Add(New TDBPoint(wallselected.GetReferenceSystem.ConvertToGlobal(_nodes(0).Point.GetAsVector3F).GetAsVector2F))
                End If

                ret = GFrameOperations.CutFoundedFrame(model, gf, pt)
                If ret Then
                    ' Affected walls are found from the first frame of the list, the one that was
                    ' cut.
                    GFrameOperations.SetAfferenceWallToUpdate(gf(0), model)
                End If
            End If
            _nodes.Clear()
        End If
        Return ret
    End Function
    Public Shared Function TryStrechRectElement(ByRef model As Model, ByVal level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, ByVal byCoordinate As Boolean, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ' Rectangular stretch with the same two-node rule; only one of the regular-fill, opening
        ' and mesh-conditioner branches can act, tracked by done.
        ret = False
        Dim elem = ModelSelector.ElementInEdit

        If _nodes.Count = 2 AndAlso elem IsNot Nothing Then

            If TypeOf elem Is TDBGeometryRegion Then
                Dim reg As TDBGeometryRegion = elem

                ' The second node's y must lie between the model's base level and its highest
                ' level. For example, with base 0 and a top level of 600, a click at y 650 is
                ' rejected and both nodes are cleared.
                Dim ptVect = New PointF(_nodes(1).Point.x, _nodes(1).Point.y)
                If ptVect.Y > reg.model.Levels.GetMaxLevel(reg.model.BaseLevel) OrElse ptVect.Y < reg.model.BaseLevel Then
                    _nodes.Clear()
                    Return False
                End If

                Dim RegionTemp = New TDBGeometryRegion(Nothing, reg)

                ' The trial stretch's result is ignored; only the overlap test below decides
                ' whether the real region is stretched.
                RegionOperations.StrechRectangular(RegionTemp, _nodes(0), _nodes(1), _PreFilterContext)

                ' Set as soon as a branch finds no overlap, so a region that is both regular fill
                ' and an opening is handled only by the regular-fill branch.
                Dim done As Boolean = False

                If reg.FillRegular Then
                    If Not RegionOperations.IsRegionSuperposition(RegionTemp, reg.Trace, reg, True) Then
                        done = True

                        ' controllo che il punto di destra non sia su una traccia
                        If Not TraceOperations.CheckTraceSuperposition(reg.Trace, _nodes(1)) Then
                            ret = RegionOperations.StrechRectangular(reg, _nodes(0), _nodes(1), _PreFilterContext)

                            ' The trace's current vertical and horizontal bounds; the loop below
                            ' widens them whenever a stretched vertex falls outside and no other
                            ' trace sits at that point.
                            Dim maxY = reg.Trace.GetMaximumLevel
                            Dim minY = reg.Trace.GetMinimumLevel
                            Dim maxX = UtilBase.Max(reg.Trace.pt1.x, reg.Trace.pt2.x)
                            Dim minX = UtilBase.Min(reg.Trace.pt1.x, reg.Trace.pt2.x)
                            ' Counts vertices lying within 2 units of the trace's top level; fewer
                            ' than two such vertices on the topmost region means a peaked top,
                            ' which decides tympanum below.
                            Dim CountY As Integer = 0

                            For i = 0 To reg.Points.Count - 1

                                If Math.Abs(maxY - reg.Points(i).y) < 2 Then CountY += 1

                                If reg.Points(i).y < minY Then
                                    If TraceOperations.FindTraceAtPoint(model, reg.Points(i), reg.Trace.UpLevel, _PreFilterContext, , True, False, reg.Trace.wall).Count = 0 Then
                                        ' The level is looked up 2 units above the vertex. An
                                        ' index of 0 drops the trace's lower level to the model
                                        ' base and clears DownLevel; an index of 2, for example,
                                        ' makes Levels(1) the new lower level.
                                        Dim indexoflvl = model.Levels.FindLevel(reg.Points(i).y + 2, False)
                                        Dim level1 As Single
                                        If indexoflvl = 0 Then
                                            level1 = model.BaseLevel
                                            reg.Trace.DownLevel = Nothing
                                        Else
                                            reg.Trace.DownLevel = model.Levels(indexoflvl - 1)
                                            level1 = reg.Trace.DownLevel.Level
                                        End If
                                        reg.Trace.SetMinimumLevel(level1)
                                        minY = reg.Trace.GetMinimumLevel
                                    End If
                                End If
                                If reg.Points(i).y > maxY Then
                                    If TraceOperations.FindTraceAtPoint(model, reg.Points(i), reg.Trace.UpLevel, _PreFilterContext, , True, False, reg.Trace.wall).Count = 0 Then
                                        ' A vertex above the top raises UpLevel to the level found
                                        ' at the vertex's height and moves the trace's maximum to
                                        ' that level.
                                        reg.Trace.UpLevel = model.Levels(model.Levels.FindLevel(reg.Points(i).y, False))
                                        reg.Trace.SetMaximumLevel(reg.Trace.UpLevel.Level)
                                        maxY = reg.Trace.GetMaximumLevel
                                    End If
                                End If
                                If reg.Points(i).x > maxX Then
                                    If TraceOperations.FindTraceAtPoint(model, reg.Points(i), reg.Trace.UpLevel, _PreFilterContext, , True, False, reg.Trace.wall).Count = 0 Then
                                        ' Whichever end currently has the larger x is extended.
                                        ' For example, with pt1.x 0 and pt2.x 300, a vertex at x
                                        ' 350 sets pt2.x to 350; the next block handles the
                                        ' smaller end the same way.
                                        If reg.Trace.pt1.x < reg.Trace.pt2.x Then
                                            reg.Trace.pt2.x = reg.Points(i).x
                                            maxX = reg.Trace.pt2.x
                                        Else
                                            reg.Trace.pt1.x = reg.Points(i).x
                                            maxX = reg.Trace.pt1.x
                                        End If
                                    End If
                                End If
                                If reg.Points(i).x < minX Then
                                    If TraceOperations.FindTraceAtPoint(model, reg.Points(i), reg.Trace.UpLevel, _PreFilterContext, , True, False, reg.Trace.wall).Count = 0 Then
                                        If reg.Trace.pt1.x > reg.Trace.pt2.x Then
                                            reg.Trace.pt2.x = reg.Points(i).x
                                            minX = reg.Trace.pt2.x
                                        Else
                                            reg.Trace.pt1.x = reg.Points(i).x
                                            minX = reg.Trace.pt1.x
                                        End If
                                    End If
                                End If

                            Next

                            ' The possibly moved endpoints are converted from trace-local to
                            ' global coordinates and registered as corner stones at z 0, so the
                            ' trace stays attached to model nodes after widening.
                            Dim localPt1 = reg.Trace.ConvertToGlobal(New TDBPoint(reg.Trace.pt1.x, reg.Trace.pt1.y, 0, False))
                            Dim localPt2 = reg.Trace.ConvertToGlobal(New TDBPoint(reg.Trace.pt2.x, reg.Trace.pt2.y, 0, False))
                            Dim Pt1 = reg.Trace.model.Elements.AddCornerStone(New TDBPoint(localPt1.x, localPt1.y, 0, False))
                            Dim Pt2 = reg.Trace.model.Elements.AddCornerStone(New TDBPoint(localPt2.x, localPt2.y, 0, False))

                            reg.Trace.SetCornerStones(Pt1, Pt2, False)

                            ' Regular-fill regions of the trace are keyed by MaxY; a region whose
                            ' MaxY is already present is skipped, keeping the first one met.
                            Dim RegionsSortedList = New SortedList(Of Single, TDBGeometryRegion)

                            For Each RegionTraceItem As TDBGeometryRegion In reg.Trace.Regions
                                If RegionTraceItem.IsFillRegular AndAlso Not RegionsSortedList.ContainsKey(RegionTraceItem.MaxY) Then
                                    RegionsSortedList.Add(RegionTraceItem.MaxY, RegionTraceItem)
                                End If
                            Next

                            ' The region counts as tympanum only when it is the highest
                            ' regular-fill region of its trace and fewer than two of its vertices
                            ' touch the top; a gable with one apex vertex is one example.
                            If RegionsSortedList.Last.Value Is reg AndAlso CountY < 2 Then
                                reg.IsTympanum = True
                            Else
                                reg.IsTympanum = False
                            End If
                            TraceOperations.UpdateTympanumLine(reg.Trace, 0.1F, -1.0F)
                        End If

                    End If
                End If

                If Not done AndAlso reg.IsOpening Then

                    If Not RegionOperations.IsRegionSuperposition(RegionTemp, reg.Trace, reg, True) Then
                        done = True
                        ' An opening with a finishing attached is stretched only if the user
                        ' answers Yes, since the finishing itself is not reshaped.
                        If reg.Finishment IsNot Nothing OrElse reg.Finishment2 IsNot Nothing Then
                            Dim m = ShowMessage.ShowMsg("Attenzione: all'apertura è associato un oggetto che non verrà modificato dall'operazione di editing. Vuoi editare l'apertura?", MsgBoxStyle.YesNo, "3DMacro", False, False, -1)
                            If m = MsgBoxResult.Yes Then
                                ret = OpeningOperations.StrechRectangular(reg, _nodes(0), _nodes(1), _PreFilterContext)
                            End If
                        Else
                            If reg.Finishment Is Nothing AndAlso reg.Finishment2 Is Nothing Then
                                ret = OpeningOperations.StrechRectangular(reg, _nodes(0), _nodes(1), _PreFilterContext)
                            End If
                        End If
                    End If
                End If

                If Not done AndAlso reg.IsMeshConditioner Then
                    If Not RegionOperations.IsRegionSuperposition(RegionTemp, reg.Trace, reg, True) Then
                        ' Arch-shaped mesh conditioners also get their local mesh rebuilt after
                        ' the stretch.
                        ret = ReinforceDamageOperations.StrechRectangular(reg, _nodes(0), _nodes(1), _PreFilterContext)
                        'verifica e processa tutte le regioni e rinforzi presenti nello stesso trace e modifica se necessario le maglie
                        If reg.IsArch Then
                            ReinforceDamageOperations.UpdateLocalMesh(reg)
                        End If
                    End If
                End If

                If ret Then
                    reg.Trace.wall.IsToUpdate = True
                End If

            ElseIf TypeOf elem Is Trace Then


            ElseIf TypeOf elem Is SimpleBody Then
                Dim body As SimpleBody = elem
                ' Only rectangular, non-tympanum bodies are stretched, using the same trial copy
                ' and floor-overlap check as the polygonal stretch; each rejected case shows its
                ' own message.
                If body.IsRectangle(-1) AndAlso SimpleBodyOperations.IsTympanum(body) = False Then
                    Dim bodyTemp As New SimpleBody(body)
                    SimpleBodyOperations.StrechRectangular(bodyTemp, _nodes(0), _nodes(1), _PreFilterContext, False)
                    Dim index As Integer = SimpleBodyOperations.IsFloorSuperposition(bodyTemp, level)
                    If index <> -1 Then
                        ShowMessage.ShowMsg("Attenzione: il solaio non sarà modificato perché sovrapposto al solaio " & index.ToString + ".", MsgBoxStyle.Critical, "3DMacro", False, False, -1)

                        ClearTempNodes()
                        Return False
                    End If
                    ret = SimpleBodyOperations.StrechRectangular(body, _nodes(0), _nodes(1), _PreFilterContext, True)
                ElseIf body.IsRectangle(-1) = False Then
                    ShowMessage.ShowMsg("Attenzione: impossibile utilizzare lo strumento su solai non rettangolari.", MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                Else
                    ShowMessage.ShowMsg("Attenzione: impossibile utilizzare lo strumento su solai inclinati.", MsgBoxStyle.Critical, "3DMacro", False, False, -1)
                End If
            End If
            ' Reached on every path that does not return early, so the node pair is always
            ' consumed once two nodes exist.
            _nodes.Clear()
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Aggiunge un elemento al modello.
    ''' </summary>
    ''' <param name="model">Modello corrente.</param>
    Public Shared Function TryAddElementByClick(ByVal model As Model, ByRef level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ' The added-element lists are emptied before delegating to TryAddElement, and ret is then
        ' set from its result.
        AddedTrs.Clear()
        AddedGFs.Clear()
        ret = False
        ret = TryAddElement(model, level, wall, ModeOfUse, False, Nothing, _PreFilterContext, p)
        Return ret
    End Function

    Public Shared Function TryAddElementBy4Click(ByVal model As Model, ByRef level As TDBFloorLevel, ByRef wall As Wall, ByVal ModeOfUse As ModeOfUseEnum, _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal ParamArray p() As Object) As Boolean
        ret = False
        ' Waits for exactly four nodes; with fewer or more, nothing is added and the nodes are
        ' kept.
        If Nodes.Count = 4 Then
            ret = TryAddElement(model, level, wall, ModeOfUse, False, Nothing, _PreFilterContext, p)
        End If
        Return ret
    End Function

#Region "Methods"

    Public Shared Function TryAddRefDXFLines(ByRef model As Model, ByRef level As TDBFloorLevel, ByRef Wall As Wall, ByRef refCollection As TDBReferenceLineCollection, ByRef _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum) As Boolean

        ' The target's existing reference lines are cleared first, so the collection replaces them
        ' rather than adding to them.
        If _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Wall Then
            If Wall.ReferenceLines.Count > 0 Then
                Wall.ReferenceLines.Clear()
            End If
        ElseIf _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Floor Then
            If level.ReferenceLines.Count > 0 Then
                level.ReferenceLines.Clear()
            End If
        End If

        ' Null entries are skipped. Lines go to the wall in wall context and to the level in floor
        ' context; other contexts add nothing, and the result is True in every case.
        For Each refDxLine As TDBReferenceLine In refCollection
            If refDxLine IsNot Nothing Then
                If _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Wall Then
                    If Wall IsNot Nothing Then
                        Wall.ReferenceLines.Add(refDxLine)
                    End If
                ElseIf _PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.Floor Then
                    If level IsNot Nothing Then
                        level.ReferenceLines.Add(refDxLine)
                    End If
                End If
            End If
        Next

        Return True

    End Function

#End Region

#End Region
#End Region

End Class
