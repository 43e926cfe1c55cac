' Handles clicks in the plan editor's stretch, move, copy, break and design modes, then reconciles
' newly created traces and geometry frames with the elements they cross. Most edit modes add the
' clicked node through ModelDesigner, call a matching ModelDesigner Try… routine, and on success
' run CheckElementCrossing over the AddedTrs and AddedGFs lists, which cuts both new and existing
' elements at the intersection points. They then call UpdateDeltaModelAndArretramenti and clear
' those lists so the next click starts from empty lists. OpenForm adjusts a two-node wall opening
' through a dialog, and SelectByRect passes a rectangle selection to ModelSelector using whichever
' owning form is set.
Imports System.Math, System.Drawing, ModelManagement.UtilityForView, ModelManagement.UtilitySupport, ThemeManagementUI.ShowMessage, System.Windows.Forms.MessageBox
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.Vector3F
Imports BaseLyr.UtilBase
Imports _3DMCore
Imports ModelManagement
Imports ModelManagement.TraceOperations
Imports ModelManagement.GFrameOperations
Imports ModelManagement.ModelMesher
Imports ModelManagement.ModelDesigner
Imports ModelManagement.ModelSelector
Imports ModelManagement.Rendering
Imports System.Runtime.InteropServices

Partial Public Class frmPlanBuilder2Utility

#Region "Detection"

    ''' <summary>
    ''' Returns True when any added trace or frame crossed existing elements and was cut.
    ''' Levels1/Quotes1 are built index-parallel to AddedTraces and Levels2/Quotes2 to AddedGFrames,
    ''' so the j-th element is always tested at its own level. A WhereToCopy of -1 (the default)
    ''' means a plain edit, not a copy to other levels.
    ''' </summary>
    Function CheckElementCrossing(ByVal AddedTraces As List(Of Trace), ByVal AddedGFrames As List(Of TDBGeometryFrame), Optional ByVal WhereToCopy As frmCopyToLevels2.WhereToCopyEnum = CType(-1, frmCopyToLevels2.WhereToCopyEnum)) As Boolean

        Dim CrossingRegistered As Boolean = False
        Dim CSsFound As New List(Of TDBPoint)
        Dim TrsFound As New List(Of Trace)
        Dim PtsOnTrs As New List(Of TDBPoint)
        Dim GFsFound As New List(Of TDBGeometryFrame)
        Dim CSsOnGFs As New List(Of TDBPoint)
        Dim PointsFounded As New List(Of TDBPoint)
        Dim Levels1 As New List(Of TDBFloorLevel)
        Dim Levels2 As New List(Of TDBFloorLevel)
        Dim Quotes1, Quotes2 As List(Of Single)

        ' Traces always use their own UpLevel; only the level for frames depends on the copy
        ' target: the level below or above _level, the frame's level looked up in _frm.model, or
        ' by default the frame's level looked up in the frame's own model.
        Select Case WhereToCopy

            Case frmCopyToLevels2.WhereToCopyEnum.DownLevel
                For Each AddedTrace In AddedTraces
                    Levels1.Add(AddedTrace.UpLevel)
                Next
                For Each AddedGFrame In AddedGFrames
                    Levels2.Add(_level.LevelDown)
                Next

            Case frmCopyToLevels2.WhereToCopyEnum.Uplevel
                For Each AddedTrace In AddedTraces
                    Levels1.Add(AddedTrace.UpLevel)
                Next
                For Each AddedGFrame In AddedGFrames
                    Levels2.Add(_level.LevelUp)
                Next

            Case frmCopyToLevels2.WhereToCopyEnum.AllUpperlevel

                For Each AddedTrace In AddedTraces
                    Levels1.Add(AddedTrace.UpLevel)
                Next
                For Each AddedGFrame In AddedGFrames
                    Levels2.Add(_frm.model.Levels.TDBFloorLevelCollection(_frm.model.Levels.FindLevel(AddedGFrame.Level)))
                Next

            Case Else
                For Each AddedTrace In AddedTraces
                    Levels1.Add(AddedTrace.UpLevel)
                Next
                For Each AddedGFrame In AddedGFrames
                    Levels2.Add(AddedGFrame.model.Levels.TDBFloorLevelCollection(AddedGFrame.model.Levels.FindLevel(AddedGFrame.Level)))
                Next

        End Select

        Quotes1 = New List(Of Single)
        Quotes2 = New List(Of Single)

        ' Each quote is the base elevation of the element's level, that is the elevation of the
        ' level below it, or the model BaseLevel when there is none. Example: a trace whose
        ' UpLevel sits above a level at 3.0 gets quote 3.0; a trace on the lowest level gets
        ' BaseLevel.
        If Levels1.Count > 0 Then
            For Each level As TDBFloorLevel In Levels1
                If Not level.LevelDown Is Nothing Then
                    Quotes1.Add(level.LevelDown.Level)
                Else
                    Quotes1.Add(_frm.model.BaseLevel)
                End If
            Next

        End If

        If Levels2.Count > 0 Then
            For Each level As TDBFloorLevel In Levels2
                If Not level.LevelDown Is Nothing Then
                    Quotes2.Add(level.LevelDown.Level)
                Else
                    Quotes2.Add(_frm.model.BaseLevel)
                End If
            Next

        End If

        If AddedTraces.Count > 0 Then
            For j As Int32 = 0 To AddedTraces.Count - 1
                ' These buffers are passed to the detection call and read afterwards, so clearing
                ' them keeps one element's results from carrying into the next.
                PointsFounded.Clear()
                PtsOnTrs.Clear()
                CSsFound.Clear()
                GFsFound.Clear()
                TrsFound.Clear()

                Dim toTest As Trace = AddedTraces(j)

                ' Tests the segment cs1–cs2 at the level elevation. Afterwards CSsFound holds
                ' points paired with the crossed traces in TrsFound, and PtsOnTrs holds points
                ' paired with the crossed frames in GFsFound.
                If TraceOperations.CheckElementCrossing(_frm.model, toTest.cs1.Point, toTest.cs2.Point, Levels1(j).Level, CSsFound, TrsFound, PtsOnTrs, GFsFound) Then
                    ' Both point sets together split the added trace itself, using its base quote;
                    ' the crossed traces and frames are then cut separately with their own point
                    ' sets.
                    PointsFounded.AddRange(CSsFound)
                    PointsFounded.AddRange(PtsOnTrs)
                    If PointsFounded.Count > 0 Then CutAddedTrace(_frm.model, toTest, Levels1(j), PointsFounded, Quotes1(j))
                    ' The final argument is True whenever a copy target was given explicitly.
                    If CSsFound.Count > 0 Then CutFoundedTrace(_frm.model, TrsFound, CSsFound, Not WhereToCopy = CType(-1, frmCopyToLevels2.WhereToCopyEnum))
                    If PtsOnTrs.Count > 0 Then CutFoundedFrame(_frm.model, GFsFound, PtsOnTrs)
                    ' A crossing counts once the detection call returns True, even if no cut was
                    ' made.
                    CrossingRegistered = True

                End If
            Next
        End If

        ''Solo se  un pilastro
        If Not AddedGFrames Is Nothing AndAlso AddedGFrames.Count > 0 Then
            For j As Int32 = 0 To AddedGFrames.Count - 1
                PointsFounded.Clear()
                PtsOnTrs.Clear()
                CSsFound.Clear()
                GFsFound.Clear()
                TrsFound.Clear()

                Dim toTest As TDBGeometryFrame = AddedGFrames(j)

                ' Columns are tested at a single plan point (V0 flattened to 2D) with the quote
                ' and level, and the result is OR-ed in. Other frames are tested as a V0–V1
                ' segment like traces. Tie frames and Nothing entries are skipped.
                If Not toTest Is Nothing AndAlso toTest.Column Then
                    CrossingRegistered = CrossingRegistered Or GFrameOperations.CheckElementCrossing(_frm.model, New TDBPoint(toTest.V0.GetAsVector2F), Quotes2(j), Levels2(j), Not WhereToCopy = CType(-1, frmCopyToLevels2.WhereToCopyEnum))
                ElseIf Not toTest Is Nothing AndAlso CType(toTest.Format, FrameTemplate).FrameType <> FrameTemplate.FrameTypeEnum.Tie Then
                    If TraceOperations.CheckElementCrossing(_frm.model, New TDBPoint(toTest.V0.GetAsVector2F), New TDBPoint(toTest.V1.GetAsVector2F), Levels2(j).Level, CSsFound, TrsFound, PtsOnTrs, GFsFound) Then
                        PointsFounded.AddRange(CSsFound)
                        PointsFounded.AddRange(PtsOnTrs)
                        ' Unlike added traces, added frames are cut without a quote.
                        If PointsFounded.Count > 0 Then CutAddedFrame(_frm.model, toTest, Levels2(j), PointsFounded)
                        If CSsFound.Count > 0 Then CutFoundedTrace(_frm.model, TrsFound, CSsFound, Not WhereToCopy = CType(-1, frmCopyToLevels2.WhereToCopyEnum))
                        If PtsOnTrs.Count > 0 Then CutFoundedFrame(_frm.model, GFsFound, PtsOnTrs)
                        CrossingRegistered = True
                    End If
                End If
            Next
        End If

        Return CrossingRegistered

    End Function

#End Region

#Region "Modes"

    ''' <summary>
    ''' SnapWarning is only consulted once at least one node exists; a True result abandons the
    ''' click before any node is added.
    ''' </summary>
    Private Sub StrechModeByClick()

        If Not ModelManagement.ModelSelector.ElementInEdit Is Nothing Then
            If ModelDesigner.Nodes.Count > 0 AndAlso SnapWarning() Then Exit Sub
            ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)

            ' After a successful stretch, a crossing ends the edit: the mode returns to Find, the
            ' edited element and the selection are dropped, move-and-stretch mode is restored and
            ' the single-line button is released.
            If TryStrechElementByClick(_frm.model, _level, WallSelected, modeOfUseCurrent, _PreFilterContext, CoordinateContainerControl.GetProperties) Then
                Dim registerCrossing = False
                If CheckElementCrossing(AddedTrs, AddedGFs) Then

                    modeOfUseCurrent = ModeOfUseEnum.Find
                    ModelManagement.ModelSelector.ElementInEdit = Nothing
                    ModelManagement.ModelSelector.ElementsSelected.Clear()

                    SetMoveAndStretchMode()

                    CoordinateContainerControl.EditSingleLineButton.Checked = False

                    registerCrossing = True
                End If
                ' The delta model is refreshed when traces were added or a crossing was cut, so a
                ' stretch that only produced frames with no crossing skips it.
                If AddedTrs.Count > 0 OrElse registerCrossing =  True Then UpdateDeltaModelAndArretramenti(_frm.model)

                ' Cleared after every successful stretch so the next operation's crossing check
                ' sees only its own new elements.
                AddedTrs.Clear()
                AddedGFs.Clear()
            End If

        End If

    End Sub

    Private Sub StrechModeByRect()

        If Not ModelManagement.ModelSelector.ElementInEdit Is Nothing Then
            If ModelDesigner.Nodes.Count > 0 AndAlso SnapWarning() Then Exit Sub
            ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)

            ' No crossing check is done in this mode; the delta update is skipped when the edited
            ' element is a SimpleBody.
            If TryStrechRectElementByClick(_frm.model, _level, WallSelected, modeOfUseCurrent, _PreFilterContext, CoordinateContainerControl.GetProperties) Then
                If Not TypeOf ElementInEdit Is SimpleBody Then UpdateDeltaModelAndArretramenti(_frm.model)
            End If

        End If

    End Sub

    Private Sub StrechModePoly()

        If Not ModelManagement.ModelSelector.ElementInEdit Is Nothing Then
            If ModelDesigner.Nodes.Count > 0 AndAlso SnapWarning() Then Exit Sub
            ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)

            ' Same flow as the rectangle stretch, but driven by the polygon stretch routine.
            If TryStrechPolyElementByClick(_frm.model, _level, WallSelected, modeOfUseCurrent, _PreFilterContext, CoordinateContainerControl.GetProperties) Then
                If Not TypeOf ElementInEdit Is SimpleBody Then UpdateDeltaModelAndArretramenti(_frm.model)
            End If

        End If

    End Sub

    Private Sub MoveLine()

        If ElementInEdit Is Nothing Then Exit Sub

        If ModelDesigner.Nodes.Count > 0 AndAlso SnapWarning() Then Exit Sub

        ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)

        Dim registerCrossing = False

        ' Same pattern as StrechModeByClick, but on a crossing it uses Unselect and releases the
        ' move button.
        If TryMoveElementByClick(_frm.model, _level, WallSelected, modeOfUseCurrent, _PreFilterContext, CoordinateContainerControl.GetProperties) Then
            If CheckElementCrossing(AddedTrs, AddedGFs) Then

                modeOfUseCurrent = ModeOfUseEnum.Find
                ModelManagement.ModelSelector.ElementInEdit = Nothing
                Unselect()
                SetMoveAndStretchMode()

                CoordinateContainerControl.MoveButton.Checked = False

                registerCrossing = True
            End If

            If AddedTrs.Count > 0 OrElse registerCrossing = True Then UpdateDeltaModelAndArretramenti(_frm.model)

            AddedTrs.Clear()
            AddedGFs.Clear()
        End If

    End Sub

    Private Sub CopyObject()

        If ElementInEdit Is Nothing Then Exit Sub

        If ModelDesigner.Nodes.Count > 0 AndAlso SnapWarning() Then Exit Sub

        ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)

        Dim registerCrossing = False

        ' On a crossing the copy also clears temporary nodes, so the next copy starts without
        ' leftover input points.
        If TryCopyElementByClick(modeOfUseCurrent, _PreFilterContext, WallSelected) Then
            If CheckElementCrossing(AddedTrs, AddedGFs) Then

                _modeOfUseCurrent = ModeOfUseEnum.Find
                ModelManagement.ModelSelector.ElementInEdit = Nothing
                Unselect()
                SetMoveAndStretchMode()

                CoordinateContainerControl.CopyButton.Checked = False

                ClearTempNodes()

                registerCrossing = True
            End If
            If AddedTrs.Count > 0 OrElse registerCrossing = True Then UpdateDeltaModelAndArretramenti(_frm.model)

            AddedTrs.Clear()
            AddedGFs.Clear()
        End If

    End Sub

    Private Sub BreakObject()

        ' Unlike the stretch and move modes, SnapWarning is checked even before any node exists.
        If ElementInEdit Is Nothing OrElse SnapWarning() Then Exit Sub
        ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)

        If TryBreakElementByClick(_frm.model, modeOfUseCurrent, _PreFilterContext, WallSelected) Then

            ' The type check must run before ElementInEdit is cleared on the next line; only
            ' broken traces trigger the delta update.
            If TypeOf ModelManagement.ModelSelector.ElementInEdit Is Trace Then UpdateDeltaModelAndArretramenti(_frm.model)
            ModelManagement.ModelSelector.ElementInEdit = Nothing
            ModelManagement.ModelSelector.ElementsSelected.Clear()
            SetMoveAndStretchMode()

            CoordinateContainerControl.EditSingleLineButton.Checked = False
        End If

    End Sub

    Private Sub DesignModeBy4Click()

        ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)
        ' The element is attempted only when the fourth node has been collected.
        If ModelDesigner.Nodes.Count = 4 Then
            TryAddElementBy4Click(_frm.model, _level, WallSelected, modeOfUseCurrent, _PreFilterContext, CoordinateContainerControl.GetProperties)
        End If

    End Sub

    Private Sub DesignRectModeByClick()

        If SnapWarning() Then Exit Sub

        ' The first click only stores the first corner; the second click builds the rectangle from
        ' it.
        If ModelDesigner.Nodes.Count = 0 Then
            ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)
        Else

            ' The corner is taken as a new TDBPoint so the generated nodes below work from a fixed
            ' reference while Nodes changes.
            Dim FirstNode As New TDBPoint(ModelDesigner.Nodes(0).Point)
            ModelDesigner.DirInputLine = ModelDesigner.GetDirInputLine.GetAsVector2F

            ' Four nodes are generated from the first corner (index i) and the input direction,
            ' and an element is attempted after each one.
            For i As Int32 = 1 To 4
                ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent, False, Nothing, i, FirstNode)
                AddedElement = ModelDesigner.TryAddElement(_frm.model, _level, WallSelected, modeOfUseCurrent, , , _PreFilterContext, CoordinateContainerControl.GetProperties)
            Next

            ' The crossing result is not used here; the update runs whenever traces were added,
            ' and all designer lists are reset for the next rectangle.
            If ModelDesigner.AddedTrs.Count > 0 Then
                CheckElementCrossing(AddedTrs, AddedGFs)
                ModelDesigner.AddedTrs.Clear()
                ModelDesigner.AddedGFs.Clear()
                ModelDesigner.Nodes.Clear()
                UpdateDeltaModelAndArretramenti(_frm.model)

                AddedElement = False
            End If

            ' The direction is reset so later clicks do not reuse this rectangle's orientation.
            ModelDesigner.DirInputLine = Nothing

        End If

    End Sub

    Private Sub DesignSolaioRectModeByClick()

        If SnapWarning() Then Exit Sub

        If ModelDesigner.Nodes.Count = 0 Then
            ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent)
        Else
            Dim FirstNode As New TDBPoint(ModelDesigner.Nodes(0).Point)
            ModelDesigner.DirInputLine = ModelDesigner.GetDirInputLine.GetAsVector2F

            ' Rejects a direction that is exactly horizontal or vertical, because the two points
            ' then lie on one axis line. Example: a direction of (1,0) is rejected, while
            ' (0.6,0.8) is accepted.
            If Math.Abs(ModelDesigner.GetDirInputLine.x) = 1 And Math.Abs(ModelDesigner.GetDirInputLine.y) = 0 OrElse Math.Abs(ModelDesigner.GetDirInputLine.x) = 0 And Math.Abs(ModelDesigner.GetDirInputLine.y) = 1 Then
                MessageBox("Impossibile aggiungere questo solaio: devi imputare 2 punti non allineati secondo le direzioni verticali ed orizzontali", "3DMacro", MessageBoxButtons.OK)
            Else

                ' Three more nodes are generated from the first corner; here the element is
                ' created once, after all nodes exist.
                For i As Int32 = 1 To 3
                    ModelDesigner.TryAddNode(_frm.model, _level, modeOfUseCurrent, False, Nothing, i, FirstNode)
                Next
                ' suspendEvent stays True only around the element creation, and ModelMesher is
                ' given the form before it runs.
                _frm.suspendEvent = True
                ModelMesher._frm = _frm
                ModelDesigner.TryAddElementByClick(_frm.model, _level, WallSelected, modeOfUseCurrent, _PreFilterContext, CoordinateContainerControl.GetProperties)
                _frm.suspendEvent = False
            End If

            ' Nodes are cleared in both branches, so a rejected input also restarts from the first
            ' corner.
            ModelDesigner.Nodes.Clear()
            ModelDesigner.DirInputLine = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Returns True to let design continue. Only a wall opening with exactly two nodes opens the
    ''' dialog; that path can return False when the points are not on suitable traces. The Using
    ''' block disposes the dialog on those early returns too.
    ''' </summary>
    Private Function OpenForm() As Boolean

        Dim allOK As Boolean = False
        Select Case modeOfUseCurrent
            Case ModeOfUseEnum.DesignOpening
                If _PreFilterContext = PreFilterContextEnum.Wall Then
                    If ModelDesigner.Nodes.Count = 2 Then
                        Using frmSetOpe As New frmSetOpening2
                        Dim cv1 As List(Of Trace)
                        Dim cv2 As List(Of Trace)
                        cv1 = FindTraceAtPoint(_frm.model, ModelDesigner.Nodes(0).Point, _level, _PreFilterContext)
                        cv2 = FindTraceAtPoint(_frm.model, ModelDesigner.Nodes(1).Point, _level, _PreFilterContext)
                        ' Prefers the single trace containing both points; otherwise it falls back
                        ' to the first trace at node 0, then at node 1.
                        Dim Res1 = (From t In cv1 Where cv2.Contains(t) Select t)
                        Dim ContainingTrace As Trace = Nothing
                        If Res1.Count = 1 Then
                            ContainingTrace = Res1.First()
                        ElseIf cv1.Count > 0 Then
                            ContainingTrace = cv1.First()
                        ElseIf cv2.Count > 0 Then
                            ContainingTrace = cv2.First()
                        End If
                        If cv1.Count = 0 Or cv2.Count = 0 Then
                            ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                            Return False
                        End If
                        If Not AreContiguos(cv1, cv2) Then
                            ShowMsg(lang3dm.Language.GetFromDictionary("frmPlanBuilder", "frmPlanBuilder2Utility_Msg002"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                            Return False
                        End If
                        If Not ContainingTrace Is Nothing Then
                            ' The nodes are swapped when node 1 does not lie ahead of node 0 along
                            ' the trace direction. Example: versor (1,0,0), node 0 at x=5 and node
                            ' 1 at x=2 gives a dot product of -3, so they are swapped and node 0
                            ' becomes the one at x=2.
                            If ModelDesigner.Nodes(1).Point.GetAsVector3F().Subtracted(ModelDesigner.Nodes(0).Point.GetAsVector3F()).ScalarProduct(ContainingTrace.GetVersor.GetAsVector3F) <= 0 Then
                                Dim s As SnapPoint = ModelDesigner.Nodes(0)
                                Dim s1 As SnapPoint = ModelDesigner.Nodes(1)
                                ModelDesigner.Nodes.Clear()
                                ModelDesigner.Nodes.Add(s1)
                                ModelDesigner.Nodes.Add(s)
                            End If
                            ' The dialog receives the offset from cs1, the opening width, the
                            ' height Htop−Hbot, the bottom elevation and the trace length.
                            Dim distLeft = DistanceBetween2D(ModelDesigner.Nodes(0).Point.GetAsVector3F(), ContainingTrace.cs1.Point.GetAsVector3F)
                            Dim dist = DistanceBetween2D(ModelDesigner.Nodes(0).Point.GetAsVector3F(), ModelDesigner.Nodes(1).Point.GetAsVector3F())
                            Dim height = ModelDesigner.Htop - ModelDesigner.Hbot
                            frmSetOpe.Prepare(_frm.model, distLeft, dist, height, ModelDesigner.Hbot, True, ContainingTrace.Len)
                            frmSetOpe.ShowDialog()
                            ' The heights chosen in the dialog replace the designer's values
                            ' before the nodes are moved.
                            ModelDesigner.Hbot = frmSetOpe.GetHbot()
                            ModelDesigner.Htop = frmSetOpe.GetHtop()
                            Dim vNode0_1 As Vector3F = ModelDesigner.Nodes(1).Point.GetAsVector3F().Subtracted(ModelDesigner.Nodes(0).Point.GetAsVector3F())
                            ' Both nodes are re-placed from cs1 along the node direction, at
                            ' GetDist and GetDist+GetB. Example: cs1 at (0,0), direction (1,0),
                            ' GetDist 1.2, GetB 0.9 puts the nodes at x=1.2 and x=2.1. Only x and
                            ' y are overwritten.
                            Dim pNew0 = ContainingTrace.cs1.Point.GetAsVector3F.SummedWith(vNode0_1.Normalize().MultipliedBy(frmSetOpe.GetDist()))
                            Dim pNew1 = ContainingTrace.cs1.Point.GetAsVector3F.SummedWith(vNode0_1.Normalize().MultipliedBy(frmSetOpe.GetDist() + frmSetOpe.GetB()))
                            ModelDesigner.Nodes(0).Point.x = pNew0.x
                            ModelDesigner.Nodes(0).Point.y = pNew0.y
                            ModelDesigner.Nodes(1).Point.x = pNew1.x
                            ModelDesigner.Nodes(1).Point.y = pNew1.y
                            allOK = True
                        End If
                        End Using
                    Else
                        allOK = True
                    End If
                Else
                    allOK = True
                End If
            Case Else
                allOK = True
        End Select
        OpenForm = allOK
    End Function

#End Region

#Region "Select"

    ''' <summary>
    ''' The model comes from _frm when it is set, otherwise from _frmWN; if neither is set, Nothing
    ''' is passed. _addInSelection decides whether the hit elements are added to the current
    ''' selection.
    ''' </summary>
    Friend Sub SelectByRect(ByVal p1 As TDBPoint, ByVal p2 As TDBPoint)

        Dim _mod As Model = Nothing
        If Not _frm Is Nothing Then _mod = _frm.model Else If Not _frmWN Is Nothing Then _mod = _frmWN.model
        ModelManagement.ModelSelector.SelectByRect(_mod, p1, p2, _level, ModelManagement.ModelSelector.ElementsSelected, _addInSelection, _PreFilterContext, WallSelected)

    End Sub

#End Region

End Class
