' Adds to the Model class the counts, levels, unit sets, regulations, guide lines and
' analysis-state helpers that walk the walls in Elements.Walls and the analyses in
' Elements.Analyses and Elements.AUStatics. Most counters and updaters loop over every wall and
' sum or update that wall's own Elements collections. Requests that touch the UI, such as a units
' change or an update through the wall builder, are not run here: they are queued as UIOrders on
' UI.MainUISettings. The analysis checks ask the user through a message box and return integer
' codes, and callers act on those codes.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class Model


    ''' <summary>
    ''' Total of the bodies of every wall, summed wall by wall. It returns 0 when there are no
    ''' walls.
    ''' </summary>
    Public Function BodiesCount() As Integer
        Dim n As Integer = 0
        For Each w As Surface In Elements.Walls
            n += w.Elements.Bodies.Count
        Next
        Return n
    End Function

    ''' <summary>
    ''' CountAllFrames is an Object compared with False, so only a value equal to False switches to
    ''' the filtered count. In that mode the wall with Id 0 is skipped entirely and foundation beams
    ''' are left out of the other walls.
    ''' </summary>
    Public Function FramesCount(Optional ByVal CountAllFrames As Object = True) As Integer
        Dim n As Integer = 0
        For Each w As Surface In Elements.Walls
            If CountAllFrames = False Then
                If w.Id <> 0 Then
                    For Each fr As Frame In w.Elements.Frames
                        If Not fr.FoundationBeam Then n += 1
                    Next
                End If
            Else
                n += w.Elements.Frames.Count
            End If
        Next
        Return n
    End Function

    ''' <summary>
    ''' Sums each wall's NLinks count in the same way that BodiesCount sums bodies.
    ''' </summary>
    Public Function NLinksCount() As Integer
        Dim n As Integer = 0
        For Each w As Surface In Elements.Walls
            n += w.Elements.NLinks.Count
        Next
        Return n
    End Function

    Public Function InterfacesCount() As Integer
        Dim n As Integer = 0
        For Each w As Surface In Elements.Walls
            n += w.Elements.Interfaces.Count
        Next
        Return n
    End Function

    Public Function RestraintsCount() As Integer
        Dim n As Integer = 0
        For Each w As Surface In Elements.Walls
            n += w.Elements.Restraints.Count
        Next
        Return n
    End Function

    ''' <summary>
    ''' Asks each wall in collection order and returns the first face element that has n1 and n2 as
    ''' an edge, so a later wall sharing the same edge is never reported. It returns Nothing if no
    ''' wall matches.
    ''' </summary>
    Public Function IsAFaceEdge(ByVal n1 As Node, ByVal n2 As Node) As FaceElement
        For Each w As Surface In Elements.Walls
            Dim fe As FaceElement = w.IsAFaceEdge(n1, n2)
            If fe IsNot Nothing Then Return fe
        Next
        Return Nothing
    End Function

    ''' <param name="showFrmWait">Mostra la maschera di attesa</param>
    Public Sub DoExtraGeneration(Optional ByVal showFrmWait As Boolean = True)
        ' Frames and springs are generated first, so that UpdateFramesRestraint then also flags
        ' the frames just created.
        Elements.GenerateFramesSprings(showFrmWait)
        UpdateFramesRestraint()
    End Sub

    Public Sub UpdateFloorLevels()
        For Each w As Surface In Elements.Walls
            ' The wall at ModelIndex 0 is never asked to update its floor levels.
            If (w.ModelIndex > 0) Then w.UpdateFloorLevels()
        Next
    End Sub

    ''' <summary>
    ''' Maps the VerticalDirection setting to a signed unit vector along one axis, for example Zn
    ''' gives (0, 0, -1).
    ''' </summary>
    Public Function GetVerticalDirection() As Vector3F
        Select Case VerticalDirection
            Case DirectionType.Xp
                Return New Vector3F(1!, 0, 0)
            Case DirectionType.Xn
                Return New Vector3F(-1!, 0, 0)
            Case DirectionType.Yp
                Return New Vector3F(0, 1!, 0)
            Case DirectionType.Yn
                Return New Vector3F(0, -1!, 0)
            Case DirectionType.Zp
                Return New Vector3F(0, 0, 1!)
            Case DirectionType.Zn
                Return New Vector3F(0, 0, -1!)
        End Select
    End Function

    Public Sub CreateUnitSetsCollection()
        ' The factors are relative to kN and cm, which both have factor 1. For example, 1 Ton is
        ' 10 kN and 1 m is 100 cm, so a force in kgf becomes kN by multiplying by 0.01.
        Dim UnitNewton As New Unit("Newton", "N", 0.001!)
        Dim UnitKN As New Unit("ChiloNewton", "kN", 1!)
        Dim UnitKgf As New Unit("ChilogrammoForza", "kgf", 0.01!)
        Dim UnitTon As New Unit("Tonnellata", "Ton", 10!)
        Dim UnitPound As New Unit("Pound", "Lb", 0.0045454545454545!)

        Dim UnitM As New Unit("Metro", "m", 100.0!)
        Dim UnitCm As New Unit("Centimetro", "cm", 1)
        Dim UnitMm As New Unit("Millimetro", "mm", 0.1!)
        Dim UnitKM As New Unit("Chilometro", "km", 100000!)
        Dim UnitIn As New Unit("Pollice", "in", 2.54!)

        ' The time unit gets its display name from the language dictionary, while the other units
        ' use fixed names.
        Dim UnitSec As New Unit(Language.GetFromDictionary("DimensionalFiguresLibrary", "DimensionalFiguresLibrary_Msg001"), "s", 1)

        ' UnitskNcm keeps a direct reference to the kN-cm set, which is also the fifth entry
        ' (index 4) of UnitSets.
        UnitskNcm = New UnitSet(UnitKN, UnitCm, UnitSec)
        UnitSets = New UnitSetCollection
        UnitSets.Add(New UnitSet(UnitNewton, UnitM, UnitSec))
        UnitSets.Add(New UnitSet(UnitNewton, UnitCm, UnitSec))
        UnitSets.Add(New UnitSet(UnitNewton, UnitMm, UnitSec))
        UnitSets.Add(New UnitSet(UnitKN, UnitM, UnitSec))
        UnitSets.Add(UnitskNcm)
        UnitSets.Add(New UnitSet(UnitKN, UnitMm, UnitSec))
        UnitSets.Add(New UnitSet(UnitKgf, UnitM, UnitSec))
        UnitSets.Add(New UnitSet(UnitKgf, UnitCm, UnitSec))
        UnitSets.Add(New UnitSet(UnitKgf, UnitMm, UnitSec))
        UnitSets.Add(New UnitSet(UnitTon, UnitM, UnitSec))
        UnitSets.Add(New UnitSet(UnitTon, UnitCm, UnitSec))
        UnitSets.Add(New UnitSet(UnitTon, UnitMm, UnitSec))
        UnitSets.Add(New UnitSet(UnitPound, UnitIn, UnitSec))
        UnitSets.Add(New UnitSet(UnitKN, UnitKM, UnitSec))

        ' UnitSetsNames is rebuilt in the same order as UnitSets, so a name's position matches its
        ' unit set's position.
        UnitSetsNames.Clear()
        For Each t As UnitSet In UnitSets
            UnitSetsNames.Add(t.Name)
        Next
        DimensionalFiguresLibrary.InitDimensionalFiguresLibrary()
        ' After every rebuild the current units are reset to the first set, N-m-s.
        CurrentUnits = UnitSets.UnitSetCollection(0)
    End Sub

    Public Sub CreateRegulationCollection(ByVal device As Device, Optional ByVal SetCurrentRegulation As Boolean = True)
        Regulations = New RegulationCollection
        Regulations.Add(New RegulationITA03(Me, device))
        Regulations.Add(New RegulationITA05(Me, device))
        Regulations.Add(New RegulationITA08(Me, device))
        Regulations.Add(New RegulationEU(Me, device))
        Regulations.Add(New RegulationITA18(Me, device))
        ' The value starts at 4, becomes 3 when UserInfo.EUAddOn is set, and goes back to 4 when
        ' GetOneOfUs() is true, since that check runs last.
        Dim mR As Integer = 4
        If UserInfo.EUAddOn Then mR = 3
        If GetOneOfUs() Then mR = 4
        If SetCurrentRegulation Then CurrentRegulation = mR
    End Sub

    Private Function get_weight_from_analysis(ByVal an As StaticAnalysis, ByVal gpTag As GroupParamTag) As Single
        Dim o As New OutParameterFilter()
        o.SetForceParameter()
        ' torno alla fine dell'ultimo segmento che minore di ncurvapull
        Dim nS As Integer = an.nStep
        ' Rounds nS - 1 down to a whole number of segments. With NStepsInSegment = 10, nS = 25
        ' gives fstep 20 and forward_step 4. nS = 20 gives fstep 10 and forward_step 9, so a step
        ' exactly on a segment end falls back to the start of that segment.
        Dim fstep As Integer = ((nS - 1) \ an.NStepsInSegment) * an.NStepsInSegment  ' va bene anche se nS è in cima alla curvapull 
        Dim forward_step As Integer = nS - fstep - 1 ' di quanto si torna indietro rispetto al passo nS
        ' With nS = 0, integer division truncates toward zero, so fstep is 0 and forward_step is
        ' -1. The clamp turns that into 0.
        If forward_step < 0 Then forward_step = 0

        Error 200
    End Function


    ''' <summary>
    ''' Sums load per area times area over the compound bodies of wall 0 only, using the ProRalsalix
    ''' combination.
    ''' </summary>
    Private Function get_seismic_weight_from_loads() As Single
        Dim g As Single = 0
        For Each cB As CompoundBody In Elements.Walls.WallCollection(0).Elements.CBodies
            For Each b As SimpleBody In cB.Elements
                ' Each simple body contributes its area load times its UserArea, summed over all
                ' compound bodies of the first wall.
                g += b.ConditionAreaLoad(0, LoadCombination.CombinationTypeEnum.ProRalsalix, Nothing, False) * b.UserArea
            Next
        Next
        Return g
    End Function

    Public Sub UnitsModified()
        ' Only queues a UnitsModified order, so the UI refresh happens when the order queue is
        ' processed, not during this call.
        UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.UnitsModified)
    End Sub

    Public Sub AddLevel(ByVal q As Single)
        ' Levels stays sorted by ascending height. An empty list or a height above the current top
        ' is simply appended.
        If Levels.Count = 0 Then
            Levels.Add(New TDBFloorLevel(Me, q, "", True, False))
        ElseIf Levels.TDBFloorLevelCollection(Levels.Count - 1).Level < q Then
            Levels.Add(New TDBFloorLevel(Me, q, "", True, False)) 'z is greater than highest one
        Else
            'Searching index:
            Dim i As Integer
            ' Finds the first level higher than q. An exact match returns at once, so duplicate
            ' heights are never added. For example, with levels 0, 300 and 600 and q = 450, i
            ' stops at 2.
            For i = 0 To Levels.Count - 1
                If Levels.TDBFloorLevelCollection(i).Level > q Then
                    Exit For
                ElseIf Levels.TDBFloorLevelCollection(i).Level = q Then 'already existing: no check, you can have unconform walls.
                    Exit Sub
                End If
            Next
            'Inserting in i-position
            Dim m As TDBFloorLevelCollection = New TDBFloorLevelCollection
            ' Levels has no insert here, so the tail from i upward is moved into m in reverse
            ' order. The new level is appended, and m is read back from its end to restore the
            ' original order. For 0, 300, 600 and q = 450, the result is 0, 300, 450, 600.
            For j As Integer = Levels.Count - 1 To i Step -1
                m.Add(Levels.TDBFloorLevelCollection(j))
                Levels.Remove(j)
            Next
            Levels.Add(New TDBFloorLevel(Me, q, "", True, False))
            For j As Integer = m.Count - 1 To 0 Step -1
                Levels.Add(m.TDBFloorLevelCollection(j))
            Next
        End If
    End Sub

    Public Sub SetCurrentAn(ByVal anType As Integer, ByVal anIdx As Integer, ByVal anStep As Integer, Optional ByVal Filter As OutParameterFilter = Nothing)
        ' With no filter given, the deformed-shape filter FilterDeformed is used.
        If (Filter Is Nothing) Then Filter = FilterDeformed
        CurrentAn.SetTo(Nothing, anType, anIdx, anStep, Filter)
    End Sub

    Public Sub SetCurrentAn(ByVal an As Analysis, Optional ByVal anStep As Integer = 0, Optional ByVal Filter As OutParameterFilter = Nothing)
        If (Filter Is Nothing) Then Filter = FilterDeformed
        ' This overload passes the analysis object itself and its type, with -1 as index, while
        ' the other overload passes no object and an explicit index.
        CurrentAn.SetTo(an, an.type(), -1, anStep, Filter)
    End Sub

    Public Sub AddGlobalGuideLine(ByVal gl As TDBGuideLine)
        ' The stored line is a new TDBGuideLine built from gl and marked GlobalLine. Horizontal
        ' lines go to XGuideLines and the others to YGuideLines.
        Dim gl2 As TDBGuideLine = New TDBGuideLine(gl, Nothing)
        gl2.GlobalLine = True
        If gl.Horizontal Then
            XGuideLines.Add(gl2, False)
        Else
            YGuideLines.Add(gl2, False)
        End If
    End Sub

    Public Sub RemoveGlobalGuideLine(ByVal gl As TDBGuideLine)
        If gl.Horizontal Then
            Dim i As Integer
            ' Looks for the global line that gl points to through LinkToGlobal, matched by
            ' reference. Walking backwards keeps the remaining indices valid after RemoveAt.
            For i = (XGuideLines.Count - 1) To 0 Step -1
                If (XGuideLines.WBGuideLineCollection(i) Is gl.LinkToGlobal) Then
                    ' The link is cleared when the first match is found, so any later iteration
                    ' compares against Nothing.
                    gl.LinkToGlobal = Nothing
                    XGuideLines.RemoveAt(i)
                End If
            Next
        Else
            Dim i As Integer
            For i = (YGuideLines.Count - 1) To 0 Step -1
                If (YGuideLines.WBGuideLineCollection(i) Is gl.LinkToGlobal) Then
                    gl.LinkToGlobal = Nothing
                    YGuideLines.RemoveAt(i)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Unlike RemoveGlobalGuideLine, this removes gl itself from the global lists, matched by
    ''' reference, and clears its link.
    ''' </summary>
    Public Sub RemoveGlobalGuideLine2(ByVal gl As TDBGuideLine)
        If gl.Horizontal Then
            Dim i As Integer
            For i = (XGuideLines.Count - 1) To 0 Step -1
                If (XGuideLines.WBGuideLineCollection(i) Is gl) Then
                    gl.LinkToGlobal = Nothing
                    XGuideLines.RemoveAt(i)
                End If
            Next
        Else
            Dim i As Integer
            For i = (YGuideLines.Count - 1) To 0 Step -1
                If (YGuideLines.WBGuideLineCollection(i) Is gl) Then
                    gl.LinkToGlobal = Nothing
                    YGuideLines.RemoveAt(i)
                End If
            Next
        End If
    End Sub

    Public Sub UpdateSimpleAnalyses()
        ' Models still at the Generated level are first brought up to date through the wall
        ' builder. That call only queues an order when an update is needed.
        If BlockLevel = BlockLevels.Generated Then UpdateModelByWallBuilder()
        If BlockLevel <> BlockLevels.Results Then
            'Analyses now are Static only
            'Por primo gruppo Inviluppo e poi Critici
            For Each sa As AUStatic In Elements.AUStatics
                ' NotSeismic analyses are updated before all the other types, so both force and
                ' displacement parts are recomputed in that order.
                If sa.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then sa.UpdateAnalyses(True, True)
            Next
            For Each sa As AUStatic In Elements.AUStatics
                If sa.AUAnalysisType <> Analysis.AUAnalysisTypeEnum.NotSeismic Then sa.UpdateAnalyses(True, True)
            Next
        Else
            'Se siamo in vista risultati....
            For Each sa As AUStatic In Elements.AUStatics
                ' In results view, a part that is locked is left as it is. The second pass only
                ' updates SeismicOrDynamic analyses, so other non-NotSeismic types are not updated
                ' here.
                If sa.AUAnalysisType = Analysis.AUAnalysisTypeEnum.NotSeismic Then sa.UpdateAnalyses(Not sa.LockedForce, Not sa.LockedDisplacement())
            Next
            For Each sa As AUStatic In Elements.AUStatics
                If sa.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then sa.UpdateAnalyses(Not sa.LockedForce, Not sa.LockedDisplacement())
            Next
        End If
    End Sub

    Public Function CheckAnalysesLastState(Optional ByVal NoCancel As Boolean = False) As Integer
        'Return None = 0; Yes = 2; No = 3
        Dim a As Analysis
        Dim n As Integer = 0
        ' Counts every plain analysis, and every force or displacement part of an AUStatic, whose
        ' CheckLastState() is true. Missing parts are skipped.
        For Each a In Elements.Analyses
            If a.CheckLastState() Then n = n + 1
        Next
        For Each a In Elements.AUStatics
            If (CType(a, AUStatic).ForceAnalysis IsNot Nothing) Then
                If (CType(a, AUStatic).ForceAnalysis.CheckLastState()) Then n = n + 1
            End If
            If (CType(a, AUStatic).DisplacementAnalysis IsNot Nothing) Then
                If (CType(a, AUStatic).DisplacementAnalysis.CheckLastState()) Then n = n + 1
            End If
        Next

        Dim bt As MsgBoxStyle
        ' NoCancel removes the Cancel button, so the 0 result cannot come from the dialog.
        If NoCancel Then bt = MsgBoxStyle.YesNo Else bt = MsgBoxStyle.YesNoCancel
        If n > 0 Then
            ' The count n is passed as a string argument for the message text.
            Select Case (ShowMessage.CustomBoxMsgs("Model_anlisinorun", bt + MsgBoxStyle.Exclamation, "3DMacro", Str(n)))
                Case MsgBoxResult.Yes
                    CheckAnalysesLastState = 2
                Case MsgBoxResult.No
                    ' Choosing No marks each analysis that still has a last state as anExec before
                    ' returning 3. This pass calls CheckLastState again rather than reusing the
                    ' first count.
                    For Each a In Elements.Analyses
                        If a.CheckLastState() Then a.CurrentState = Analysis.anExec
                    Next
                    For Each a In Elements.AUStatics
                        If (CType(a, AUStatic).ForceAnalysis IsNot Nothing) Then
                            If (CType(a, AUStatic).ForceAnalysis.CheckLastState()) Then CType(a, AUStatic).ForceAnalysis.CurrentState = Analysis.anExec
                        End If
                        If (CType(a, AUStatic).DisplacementAnalysis IsNot Nothing) Then
                            If (CType(a, AUStatic).DisplacementAnalysis.CheckLastState()) Then CType(a, AUStatic).DisplacementAnalysis.CurrentState = Analysis.anExec
                        End If
                    Next
                    CheckAnalysesLastState = 3
                Case MsgBoxResult.Cancel
                    CheckAnalysesLastState = 0
                Case Else
                    CheckAnalysesLastState = -1
            End Select
        Else
            ' With nothing to report, no dialog is shown and the result is -1.
            CheckAnalysesLastState = -1
        End If
    End Function

    Public Sub RemoveAnalysesLastState()
        Dim a As Analysis
        For Each a In Elements.Analyses
            ' Only analyses and AUStatic parts whose CheckLastState() is true have RemoveLastState
            ' called on them.
            If a.CheckLastState() Then a.RemoveLastState()
        Next
        For Each a In Elements.AUStatics
            If (CType(a, AUStatic).ForceAnalysis IsNot Nothing) Then
                If (CType(a, AUStatic).ForceAnalysis.CheckLastState()) Then CType(a, AUStatic).ForceAnalysis.RemoveLastState()
            End If
            If (CType(a, AUStatic).DisplacementAnalysis IsNot Nothing) Then
                If (CType(a, AUStatic).DisplacementAnalysis.CheckLastState()) Then CType(a, AUStatic).DisplacementAnalysis.RemoveLastState()
            End If
        Next
    End Sub

    Public Function CheckAnalysesOutFiles(Optional ByVal NoCancel As Boolean = False) As Integer
        'Return None = 0; Yes = 2; No = 3
        Dim a As Analysis
        Dim n As Integer = 0
        ' st is one shared string passed to every CheckOutFiles call; its value is not read
        ' afterwards.
        Dim st As String = ""
        For Each a In Elements.Analyses
            If _3DOutFile.CheckOutFiles(Me, a, st) Then n = n + 1
        Next
        For Each a In Elements.AUStatics
            If (CType(a, AUStatic).ForceAnalysis IsNot Nothing) Then
                If _3DOutFile.CheckOutFiles(Me, CType(a, AUStatic).ForceAnalysis, st) Then n = n + 1
            End If
            If (CType(a, AUStatic).DisplacementAnalysis IsNot Nothing) Then
                If _3DOutFile.CheckOutFiles(Me, CType(a, AUStatic).DisplacementAnalysis, st) Then n = n + 1
            End If
        Next

        Dim bt As MsgBoxStyle
        If NoCancel Then bt = MsgBoxStyle.YesNo Else bt = MsgBoxStyle.YesNoCancel
        If n > 0 Then
            ' The same codes as CheckAnalysesLastState: 2 for Yes, 3 for No, 0 for Cancel, and -1
            ' when no output files were flagged. Unlike that method, No changes no state here.
            Select Case (ShowMessage.CustomBoxMsgs("Model_anlisicorrupt", bt + MsgBoxStyle.Exclamation, "3DMacro"))
                Case MsgBoxResult.Yes
                    Return 2
                Case MsgBoxResult.No
                    Return 3
                Case MsgBoxResult.Cancel
                    Return (0)
                Case Else
                    Return (-1)
            End Select
        Else
            Return (-1)
        End If
    End Function

    Public Sub RemoveAnalysesOutFiles()
        Dim a As Analysis
        Dim st As String = ""
        For Each a In Elements.Analyses
            ' Output files are removed only for analyses, and AUStatic parts, that CheckOutFiles
            ' flags.
            If _3DOutFile.CheckOutFiles(Me, a, st) Then _3DOutFile.RemoveOutFiles(a)
        Next
        For Each a In Elements.AUStatics
            If (CType(a, AUStatic).ForceAnalysis IsNot Nothing) Then
                If _3DOutFile.CheckOutFiles(Me, CType(a, AUStatic).ForceAnalysis, st) Then _3DOutFile.RemoveOutFiles(CType(a, AUStatic).ForceAnalysis)
            End If
            If (CType(a, AUStatic).DisplacementAnalysis IsNot Nothing) Then
                If _3DOutFile.CheckOutFiles(Me, CType(a, AUStatic).DisplacementAnalysis, st) Then _3DOutFile.RemoveOutFiles(CType(a, AUStatic).DisplacementAnalysis)
            End If
        Next
    End Sub

    Public Sub UpdateFramesRestraint()
        For Each w As Surface In Elements.Walls
            For Each f As Frame In w.Elements.Frames
                ' The flags are only ever set to True here, never cleared, so a frame stays
                ' flagged even if its node loses its restraint later.
                If f.Node(0).IsRestrained() Then f.NodeRestrained(0) = True
                If f.Node(1).IsRestrained() Then f.NodeRestrained(1) = True
            Next
        Next
    End Sub

    Public Sub SetUnitsTo(t As ToolStripDropDownButton, onClick As EventHandler)
        ' The menu is rebuilt from scratch, with one item per unit set in UnitSets order.
        t.DropDownItems.Clear()
        For Each uS As UnitSet In Me.UnitSets
            Dim ts = CType(t.DropDownItems.Add(uS.Name, Nothing, onClick), ToolStripDropDownItem)
            If (ColorManagement.ApplyCustomTheme) Then
                Dim theme = ColorManagement.Theme
                ' The icon comes from the custom theme when one is applied, otherwise from the
                ' built-in resource. Magenta pixels are drawn transparent.
                ts.Image = theme.UnitadiMis_Icon_16
            Else : ts.Image = My.Resources.sm_units
            End If
            ts.ImageScaling = ToolStripItemImageScaling.None
            ts.ImageTransparentColor = Color.Magenta
            ' Each item carries its UnitSet in Tag, so the shared onClick handler can tell which
            ' set was picked.
            ts.Tag = uS
        Next
        t.Text = CurrentUnits.Name
        ' The button shows the current set's name and holds it in Tag, matching the items' Tag
        ' values.
        t.Tag = CurrentUnits
    End Sub


    Public Sub UpdateModelByWallBuilder(Optional ByVal walls_to_update() As Boolean = Nothing)
        If NeedsUpdating Then
            ' The update is queued as a UI order carrying walls_to_update, and only when
            ' NeedsUpdating is set and the model is at the Generated level.
            If BlockLevel = BlockLevels.Generated Then UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.UpdateModelByWallBuilder, New Object() {walls_to_update})
        End If
    End Sub

    ''' <summary>
    ''' Remove from treeview, lstGroups
    ''' </summary>
    Public Sub RemoveWall(w As Surface)
        ' The selection is cleared first, so no selected item still refers to the wall being
        ' removed.
        Selector.UnselectAll()
        w.TreeNode.Remove()
        Elements.RemoveFromAllGroups(w)
        ' Each wall after w moves down one ModelIndex. For example, removing index 2 of walls 0 to
        ' 4 renumbers walls 3 and 4 to 2 and 3. w keeps its own index, and that index is then used
        ' to remove it.
        For i As Integer = w.ModelIndex + 1 To Elements.Walls.Count - 1
            Elements.Walls.WallCollection(i).ModelIndex = i - 1
        Next
        Elements.Walls.Remove(w.ModelIndex)
    End Sub

End Class
