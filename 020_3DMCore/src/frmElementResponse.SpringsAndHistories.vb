' Loads spring responses and element histories for the current analysis from _3DOutFile into the
' wall's panels, bodies and frames, and handles clicks on the picture box. SetPanelAndBodySprings
' reads responses and statuses for the force analysis and, when present, the displacement
' analysis, then rebuilds each panel's and body's SpringReference list, placing each spring along
' its interface. SetPanelHistory and SetFrameHistory turn the analysis bar's current step, or an
' explicit segment, into a phase and segment, read that segment's histories, and pass a step range
' to SetActiveSteps. On that combined timeline the displacement steps follow the force steps.
' PictureBox1_MouseDown uses MouseMode and the mouse button to pick a spring, a hinge, a diagram
' scale point or an element, and changes the shared CurrentSpring, CurrentHinge, highlight and
' SelectedElements state the other methods read.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports dxi
Imports dxi.Lib3dm
Imports ThemeManagementUI

Partial Public Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Fills the wall's panels and bodies with spring responses, then rebuilds their Springs
    ''' collections. TotalSteps is the length of the combined timeline, force steps then
    ''' displacement steps, for example 40 + 20 = 60.
    ''' </summary>
    Private Sub SetPanelAndBodySprings(An As AUStatic)
        Dim TotalSteps As Integer = An.ForceAnalysis.nStep
        If An.DisplacementAnalysis IsNot Nothing Then
            ' TotalSteps is passed only to the force-phase response reads, together with True. The
            ' displacement reads get False and 0 instead.
            TotalSteps = TotalSteps + An.DisplacementAnalysis.nStep
        End If
        CGraphSpring.Clear()
        Dim Layer As Integer

        ' The status argument is 0 for the force phase and An.ForceAnalysis.nStep for the
        ' displacement phase. This matches the combined timeline, where displacement step 0 comes
        ' right after the last force step.
        _3DOutFile.GetPanelSpringsResponse(An.ForceAnalysis, Nothing, 0, Nothing, Nothing, True, TotalSteps, Wall)
        _3DOutFile.GetPanelSpringsStatus(An.ForceAnalysis, Nothing, 0, Nothing, Nothing, 0, Wall)
        If An.DisplacementAnalysis IsNot Nothing Then
            _3DOutFile.GetPanelSpringsResponse(An.DisplacementAnalysis, Nothing, 0, Nothing, Nothing, False, 0, Wall)
            _3DOutFile.GetPanelSpringsStatus(An.DisplacementAnalysis, Nothing, 0, Nothing, Nothing, An.ForceAnalysis.nStep, Wall)
        End If

        ' Each interface layer reads two response sets, Transv and TransvOut, but only one status
        ' read, keyed by the Transv type. The force phase always comes before the displacement
        ' phase.
        _3DOutFile.GetInterfaceSpringsResponse(An.ForceAnalysis, Nothing, Model.SpringType.Transv0, 0, Nothing, True, TotalSteps, Wall)
        _3DOutFile.GetInterfaceSpringsResponse(An.ForceAnalysis, Nothing, Model.SpringType.TransvOut0, 0, Nothing, True, TotalSteps, Wall)
        _3DOutFile.GetInterfaceSpringsStatus(An.ForceAnalysis, Nothing, Model.SpringType.Transv0, 0, Nothing, 0, Wall)
        If An.DisplacementAnalysis IsNot Nothing Then
            _3DOutFile.GetInterfaceSpringsResponse(An.DisplacementAnalysis, Nothing, Model.SpringType.Transv0, 0, Nothing, False, 0, Wall)
            _3DOutFile.GetInterfaceSpringsResponse(An.DisplacementAnalysis, Nothing, Model.SpringType.TransvOut0, 0, Nothing, False, 0, Wall)
            _3DOutFile.GetInterfaceSpringsStatus(An.DisplacementAnalysis, Nothing, Model.SpringType.Transv0, 0, Nothing, An.ForceAnalysis.nStep, Wall)
        End If
        _3DOutFile.GetInterfaceSpringsResponse(An.ForceAnalysis, Nothing, Model.SpringType.Transv1, 0, Nothing, True, TotalSteps, Wall)
        _3DOutFile.GetInterfaceSpringsResponse(An.ForceAnalysis, Nothing, Model.SpringType.TransvOut1, 0, Nothing, True, TotalSteps, Wall)
        _3DOutFile.GetInterfaceSpringsStatus(An.ForceAnalysis, Nothing, Model.SpringType.Transv1, 0, Nothing, 0, Wall)
        If An.DisplacementAnalysis IsNot Nothing Then
            _3DOutFile.GetInterfaceSpringsResponse(An.DisplacementAnalysis, Nothing, Model.SpringType.Transv1, 0, Nothing, False, 0, Wall)
            _3DOutFile.GetInterfaceSpringsResponse(An.DisplacementAnalysis, Nothing, Model.SpringType.TransvOut1, 0, Nothing, False, 0, Wall)
            _3DOutFile.GetInterfaceSpringsStatus(An.DisplacementAnalysis, Nothing, Model.SpringType.Transv1, 0, Nothing, An.ForceAnalysis.nStep, Wall)
        End If

        ' Each panel's Springs collection is replaced. CurrentSpring is cleared so it cannot keep
        ' pointing at a reference that is no longer in any collection.
        For Each Pnl As Panel In Wall.Elements.Panels
            set_view(Pnl.erp)
            CurrentSpring = Nothing
            Pnl.erp.Springs = New SpringReferenceCollection()
            ' The two diagonal springs run between opposite corners, UniPoints 0 to 2 and 1 to 3.
            ' They have no owner element, unlike interface springs.
            Pnl.erp.Springs.Add(New SpringReference(Pnl.SpringsDiagonal(0), Pnl.erp.UniPoints(0).X, Pnl.erp.UniPoints(0).Y, Pnl.erp.UniPoints(2).X, Pnl.erp.UniPoints(2).Y, SpringReference.SpringTypeEnum.PanelDiagonal, Nothing))
            Pnl.erp.Springs.Add(New SpringReference(Pnl.SpringsDiagonal(1), Pnl.erp.UniPoints(1).X, Pnl.erp.UniPoints(1).Y, Pnl.erp.UniPoints(3).X, Pnl.erp.UniPoints(3).Y, SpringReference.SpringTypeEnum.PanelDiagonal, Nothing))
            ' Count - 2 and Count - 1 address the two diagonals just added, because the collection
            ' was empty before them.
            Pnl.erp.Springs.SpringReferenceCollection(Pnl.erp.Springs.Count - 2).Response = Pnl.SpringResponse0
            Pnl.erp.Springs.SpringReferenceCollection(Pnl.erp.Springs.Count - 1).Response = Pnl.SpringResponse1

            For Each Info As PanelInterfaceInfo In Pnl.erp.PanelInterfaceInfo
                ' Length comes from Info.Point0 and Point1. P0 and P1 are the interface nodes
                ' converted into the wall's local reference system, so the interpolation below
                ' works in wall coordinates.
                Dim Length As Single = BaseLyr.UtilBase.DistanceBetween(Info.Point0, Info.Point1)
                Dim P0 As Vector3F = Pnl.Wall.GetReferenceSystem().ConvertFromGlobal(Info._Interface.Node(0).GetAsVector3F())
                Dim P1 As Vector3F = Pnl.Wall.GetReferenceSystem().ConvertFromGlobal(Info._Interface.Node(1).GetAsVector3F())
                Dim RefType As SpringReference.SpringTypeEnum
                ' The tolerance is a tenth of the vertical spread between points 0 and 2. With y
                ' values 0 and 300, Tol is 30, so an interface is Upper when both ends are at y >=
                ' 270 and Lower when both are at y <= 30. Anything else, including a sloped or
                ' vertical interface, is Left.
                Dim Tol As Single = Math.Abs(Pnl.erp.Points.Vector2FCollection(0).y - Pnl.erp.Points.Vector2FCollection(2).y) / 10.0F
                If P0.y >= Pnl.erp.Points.Vector2FCollection(0).y - Tol And P0.y >= Pnl.erp.Points.Vector2FCollection(2).y - Tol And P1.y >= Pnl.erp.Points.Vector2FCollection(0).y - Tol And P1.y >= Pnl.erp.Points.Vector2FCollection(2).y - Tol Then
                    RefType = SpringReference.SpringTypeEnum.PanelInterfaceUpper
                ElseIf P0.y <= Pnl.erp.Points.Vector2FCollection(0).y + Tol And P0.y <= Pnl.erp.Points.Vector2FCollection(2).y + Tol And P1.y <= Pnl.erp.Points.Vector2FCollection(0).y + Tol And P1.y <= Pnl.erp.Points.Vector2FCollection(2).y + Tol Then
                    RefType = SpringReference.SpringTypeEnum.PanelInterfaceLower
                Else
                    RefType = SpringReference.SpringTypeEnum.PanelInterfaceLeft
                End If

                ' Interfaces with no transversal springs in either layer add no references. Their
                ' SpringReferenceStart and SpringReferenceEnd are not touched.
                If Info._Interface.SpringsTransversal0.Count > 0 Or Info._Interface.SpringsTransversal1.Count > 0 Then
                    ' Any layer value other than 1 is treated as layer 0. The chosen layer decides
                    ' both the spring lists and the response arrays used below.
                    Layer = Pnl.GetInterfaceLayer(Info._Interface)
                    Dim Transv As SpringCollection
                    Dim TransvOut As SpringCollection
                    If Layer = 1 Then
                        Layer = 1
                        Transv = Info._Interface.SpringsTransversal1
                        TransvOut = Info._Interface.SpringsTransversalOut1
                    Else
                        Layer = 0
                        Transv = Info._Interface.SpringsTransversal0
                        TransvOut = Info._Interface.SpringsTransversalOut0
                    End If

                    ' SpringReferenceStart and SpringReferenceEnd record the inclusive index range
                    ' of this interface's references in Springs. When TransvOut also has springs,
                    ' its block below overwrites both values with its own range.
                    If Transv.Count > 0 Then
                        Info.SpringReferenceStart = Pnl.erp.Springs.Count
                        For s As Integer = 0 To Transv.Count - 1
                            Dim Spr As Spring = Transv.SpringCollection(s)
                            ' Ratio places the spring along the interface. For example, with
                            ' Length 200, Distance(0) 50, P0.x 0 and P1.x 200, Ratio is 0.25 and x
                            ' is 50. The second point is that point moved by the vector Info.n. A
                            ' zero Length makes Ratio infinite or NaN.
                            Dim Ratio As Single = Spr.Distance(0) / Length
                            Pnl.erp.Springs.Add(New SpringReference(Spr, P0.x * (1.0F - Ratio) + P1.x * Ratio, P0.y * (1.0F - Ratio) + P1.y * Ratio, P0.x * (1.0F - Ratio) + P1.x * Ratio + Info.n.x, P0.y * (1.0F - Ratio) + P1.y * Ratio + Info.n.y, RefType, Pnl))
                            If Layer = 0 Then
                                ' Response s is paired with spring s by position, so the response
                                ' arrays must have the same order and length as the spring
                                ' collections.
                                Pnl.erp.Springs.SpringReferenceCollection(Pnl.erp.Springs.Count - 1).Response = Info._Interface.SpringResponsesTransv0(s)
                            Else
                                Pnl.erp.Springs.SpringReferenceCollection(Pnl.erp.Springs.Count - 1).Response = Info._Interface.SpringResponsesTransv1(s)
                            End If
                        Next
                        Info.SpringReferenceEnd = Pnl.erp.Springs.Count - 1
                    End If

                    ' Same placement and pairing as the Transv block, using the TransvOut springs
                    ' and the TransvOut response arrays of the chosen layer.
                    If TransvOut.Count > 0 Then
                        Info.SpringReferenceStart = Pnl.erp.Springs.Count
                        For v As Integer = 0 To TransvOut.Count - 1
                            Dim Spr As Spring = TransvOut.SpringCollection(v)
                            Dim Ratio As Single = Spr.Distance(0) / Length
                            Pnl.erp.Springs.Add(New SpringReference(Spr, P0.x * (1.0F - Ratio) + P1.x * Ratio, P0.y * (1.0F - Ratio) + P1.y * Ratio, P0.x * (1.0F - Ratio) + P1.x * Ratio + Info.n.x, P0.y * (1.0F - Ratio) + P1.y * Ratio + Info.n.y, RefType, Pnl))
                            If Layer = 0 Then
                                Pnl.erp.Springs.SpringReferenceCollection(Pnl.erp.Springs.Count - 1).Response = Info._Interface.SpringResponsesTransvOut0(v)
                            Else
                                Pnl.erp.Springs.SpringReferenceCollection(Pnl.erp.Springs.Count - 1).Response = Info._Interface.SpringResponsesTransvOut1(v)
                            End If
                        Next
                        Info.SpringReferenceEnd = Pnl.erp.Springs.Count - 1
                    End If
                End If
            Next
            ' The progress bar advances once per panel here and once per body below.
            IncrementProgressBar()
        Next

        ' Bodies get the same interface placement and classification as panels. They have no
        ' diagonal springs and add only Transv springs, not TransvOut. The body is recorded as the
        ' owner of each reference.
        For Each Bdy As Body In Wall.Elements.Bodies
            set_view(Bdy.erb)
            CurrentSpring = Nothing
            Bdy.erb.Springs = New SpringReferenceCollection()

            For Each Info As PanelInterfaceInfo In Bdy.erb.PanelInterfaceInfo
                Dim Length As Single = BaseLyr.UtilBase.DistanceBetween(Info.Point0, Info.Point1)
                Dim P0 As Vector3F = Bdy.Wall.GetReferenceSystem().ConvertFromGlobal(Info._Interface.Node(0).GetAsVector3F())
                Dim P1 As Vector3F = Bdy.Wall.GetReferenceSystem().ConvertFromGlobal(Info._Interface.Node(1).GetAsVector3F())
                Dim RefType As SpringReference.SpringTypeEnum
                Dim Tol As Single = Math.Abs(Bdy.erb.Points.Vector2FCollection(0).y - Bdy.erb.Points.Vector2FCollection(2).y) / 10.0F
                If P0.y >= Bdy.erb.Points.Vector2FCollection(0).y - Tol And P0.y >= Bdy.erb.Points.Vector2FCollection(2).y - Tol And P1.y >= Bdy.erb.Points.Vector2FCollection(0).y - Tol And P1.y >= Bdy.erb.Points.Vector2FCollection(2).y - Tol Then
                    RefType = SpringReference.SpringTypeEnum.PanelInterfaceUpper
                ElseIf P0.y <= Bdy.erb.Points.Vector2FCollection(0).y + Tol And P0.y <= Bdy.erb.Points.Vector2FCollection(2).y + Tol And P1.y <= Bdy.erb.Points.Vector2FCollection(0).y + Tol And P1.y <= Bdy.erb.Points.Vector2FCollection(2).y + Tol Then
                    RefType = SpringReference.SpringTypeEnum.PanelInterfaceLower
                Else
                    RefType = SpringReference.SpringTypeEnum.PanelInterfaceLeft
                End If

                If Info._Interface.SpringsTransversal0.Count > 0 Or Info._Interface.SpringsTransversal1.Count > 0 Then
                    Layer = Bdy.GetInterfaceLayer(Info._Interface)
                    Dim Ratio As Single
                    Dim Transv As SpringCollection
                    If Layer = 1 Then
                        Layer = 1
                        Transv = Info._Interface.SpringsTransversal1
                    Else
                        Layer = 0
                        Transv = Info._Interface.SpringsTransversal0
                    End If

                    If Transv.Count > 0 Then
                        ' Inclusive range of this body interface's references within
                        ' Bdy.erb.Springs.
                        Info.SpringReferenceStart = Bdy.erb.Springs.Count
                        For s As Integer = 0 To Transv.Count - 1
                            Dim Spr As Spring = Transv.SpringCollection(s)
                            Ratio = Spr.Distance(0) / Length
                            Bdy.erb.Springs.Add(New SpringReference(Spr, P0.x * (1.0F - Ratio) + P1.x * Ratio, P0.y * (1.0F - Ratio) + P1.y * Ratio, P0.x * (1.0F - Ratio) + P1.x * Ratio + Info.n.x, P0.y * (1.0F - Ratio) + P1.y * Ratio + Info.n.y, RefType, Bdy))
                            If Layer = 0 Then
                                Bdy.erb.Springs.SpringReferenceCollection(Bdy.erb.Springs.Count - 1).Response = Info._Interface.SpringResponsesTransv0(s)
                            Else
                                Bdy.erb.Springs.SpringReferenceCollection(Bdy.erb.Springs.Count - 1).Response = Info._Interface.SpringResponsesTransv1(s)
                            End If
                        Next
                        Info.SpringReferenceEnd = Bdy.erb.Springs.Count - 1
                    End If
                End If
            Next
            IncrementProgressBar()
        Next
    End Sub

    ''' <summary>
    ''' Reads panel and body histories for one segment. With Segment_ below 0 the segment and phase
    ''' come from the analysis bar. Otherwise Segment_ and DisplPhase_ are used as given.
    ''' </summary>
    Private Sub SetPanelHistory(An As AUStatic, Optional Segment_ As Integer = -1, Optional DisplPhase_ As Boolean = False)
        Dim TotalSteps As Integer = An.ForceAnalysis.nStep
        If An.DisplacementAnalysis IsNot Nothing Then
            TotalSteps = TotalSteps + An.DisplacementAnalysis.nStep
        End If
        Dim CurrentAnalysis As Analysis = An.ForceAnalysis
        Dim Flags As Byte
        Dim Segment As Integer
        Dim DisplPhase As Boolean
        Dim nSteps As Integer

        For Each Pnl As Panel In Wall.Elements.Panels
            ' Panel histories that belong to any analysis other than the force analysis are
            ' dropped, so the read below starts fresh for them.
            If Pnl.erp.PanelHistory IsNot Nothing AndAlso Pnl.erp.PanelHistory.Analysis IsNot CurrentAnalysis Then
                Pnl.erp.PanelHistory = Nothing
            End If
        Next

        ' These are bit flags for the history readers. Diagonal-spring diagrams set 32 and
        ' interface-spring diagrams set 64. Any other diagram, or no diagram, leaves Flags at 0.
        Flags = 0
        ' Only the four panel diagram types set a flag. Other diagram types, and no diagram, leave
        ' Flags at 0.
        If DiagramChoice IsNot Nothing Then
            Select Case DiagramChoice.DiagramType
                Case DiagramChoiceItem.DiagramTypeEnum.PanelDiagonalDisplacement, DiagramChoiceItem.DiagramTypeEnum.PanelDiagonaleForce
                    Flags = CByte(Flags Or 32)
                Case DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceDisplacement, DiagramChoiceItem.DiagramTypeEnum.PanelInterfaceForce
                    Flags = CByte(Flags Or 64)
            End Select
        End If

        DisplPhase = False
        If Segment_ < 0 Then
            ' A current step past the force phase is moved into the displacement phase. For
            ' example, with 40 force steps, step 45 becomes PhaseStep 5 with DisplPhase True.
            ' Without a displacement analysis such a step makes the method return without reading
            ' anything.
            Dim StepsInSegment As Integer = An.ForceAnalysis.NStepsInSegment
            Dim CurStep As Integer = CAnalysisBar1.CurrentStep
            Dim PhaseStep As Integer
            If CurStep < An.ForceAnalysis.nStep Then
                PhaseStep = CurStep
                DisplPhase = False
            Else
                If An.DisplacementAnalysis Is Nothing Then
                    Exit Sub
                End If
                PhaseStep = CurStep - An.ForceAnalysis.nStep
                DisplPhase = True
            End If
            Segment = BaseLyr.UtilBase.SegmentFromStep(PhaseStep, StepsInSegment)
        Else
            Segment = Segment_
            DisplPhase = DisplPhase_
        End If

        If Not DisplPhase Then
            ' Force-phase reads pass TotalSteps and Segment. Displacement-phase reads pass 0 and
            ' An.ForceAnalysis.nStep + Segment, the segment's position on the combined timeline.
            _3DOutFile.GetPanelHistory(An.ForceAnalysis, Nothing, Segment, Nothing, Nothing, TotalSteps, Segment, Wall, Me, Flags, False, True)
            _3DOutFile.GetBodyHistory(An.ForceAnalysis, Segment, Nothing, TotalSteps, Segment, Wall, Me, Flags, False, True)
        Else
            _3DOutFile.GetPanelHistory(An.DisplacementAnalysis, Nothing, Segment, Nothing, Nothing, 0, An.ForceAnalysis.nStep + Segment, Wall, Me, Flags, True, True)
            _3DOutFile.GetBodyHistory(An.DisplacementAnalysis, Segment, Nothing, 0, An.ForceAnalysis.nStep + Segment, Wall, Me, Flags, True, True)
        End If

        ' Segment is compared against step counts, so it acts as the first step of the segment.
        ' The range is clipped at the end of the phase: Segment 30 with 20 steps per segment and
        ' 40 steps gives nSteps 10. Here the segment length comes from the force analysis in both
        ' phases.
        nSteps = An.ForceAnalysis.NStepsInSegment
        If Not DisplPhase Then
            If Segment + nSteps > An.ForceAnalysis.nStep Then
                nSteps = An.ForceAnalysis.nStep - Segment
            End If
            SetActiveSteps(Segment, nSteps)
        Else
            If Segment + nSteps > An.DisplacementAnalysis.nStep Then
                nSteps = An.DisplacementAnalysis.nStep - Segment
            End If
            ' The displacement range is shifted by the force step count, so it lands on the
            ' combined timeline.
            SetActiveSteps(An.ForceAnalysis.nStep + Segment, nSteps)
        End If
    End Sub

    ''' <summary>
    ''' Reads frame histories for one segment and keeps the selected hinge and any open frmDominium
    ''' window in step with the new results.
    ''' </summary>
    Private Sub SetFrameHistory(An As AUStatic, Optional Segment_ As Integer = -1, Optional DisplPhase_ As Boolean = False)
        Dim TotalSteps As Integer = An.ForceAnalysis.nStep
        If An.DisplacementAnalysis IsNot Nothing Then
            TotalSteps = TotalSteps + An.DisplacementAnalysis.nStep
        End If
        ' Clamps the bar to the last step of the combined timeline, for example step 59 when there
        ' are 40 + 20 steps.
        If CAnalysisBar1.CurrentStep >= TotalSteps Then
            SetCurrentStep(TotalSteps - 1)
        End If
        Dim CurrentAnalysis As Analysis = An.ForceAnalysis
        Dim Flags As Byte
        Dim Segment As Integer
        Dim DisplPhase As Boolean
        Dim nSteps As Integer
        Dim History As FrameHistory
        Dim PreviousHinge As HingeHistory

        ' Histories from another analysis are dropped. Kept histories have ResetNewResults called,
        ' so NewResults, checked at the end, reflects only this read. GlobalFrames gets the same
        ' treatment as the wall's frames.
        For Each Frm As Frame In Wall.Elements.Frames
            If Frm.erf IsNot Nothing Then
                If Frm.erf.FrameHistory IsNot Nothing AndAlso Frm.erf.FrameHistory.Analysis IsNot CurrentAnalysis Then
                    Frm.erf.FrameHistory = Nothing
                ElseIf Frm.erf.FrameHistory IsNot Nothing Then
                    Frm.erf.FrameHistory.ResetNewResults()
                End If
            End If
        Next

        For Each Frm As Frame In GlobalFrames
            If Frm.erf IsNot Nothing AndAlso Frm.erf.FrameHistory IsNot Nothing AndAlso Frm.erf.FrameHistory.Analysis IsNot CurrentAnalysis Then
                Frm.erf.FrameHistory = Nothing
            ElseIf Frm.erf IsNot Nothing AndAlso Frm.erf.FrameHistory IsNot Nothing Then
                Frm.erf.FrameHistory.ResetNewResults()
            End If
        Next

        ' The flag values are combined with Or. FrameForce in SpringsAndHinges mode gives 6 Or 8
        ' Or 16 = 30, while FrameMoment gives 10 Or 8 Or 16 = 26, because 10 already contains 8.
        ' The value 16 is always set.
        Flags = 0
        If DiagramChoice IsNot Nothing Then
            Select Case DiagramChoice.DiagramType
                Case DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement
                    Flags = CByte(Flags Or 1)
                Case DiagramChoiceItem.DiagramTypeEnum.FrameForce
                    Flags = CByte(Flags Or 6)
                Case DiagramChoiceItem.DiagramTypeEnum.FrameMoment
                    Flags = CByte(Flags Or 10)
            End Select
        End If
        If MouseMode = MouseModeEnum.SpringsAndHinges Then
            Flags = CByte(Flags Or 8)
        End If
        Flags = CByte(Flags Or 16)

        DisplPhase = False
        ' Same step-to-segment conversion as in SetPanelHistory, including the early return when
        ' the step is past the force phase and there is no displacement analysis.
        If Segment_ < 0 Then
            Dim StepsInSegment As Integer = An.ForceAnalysis.NStepsInSegment
            Dim CurStep As Integer = CAnalysisBar1.CurrentStep
            Dim PhaseStep As Integer
            If CurStep < An.ForceAnalysis.nStep Then
                PhaseStep = CurStep
                DisplPhase = False
            Else
                If An.DisplacementAnalysis Is Nothing Then
                    Exit Sub
                End If
                PhaseStep = CurStep - An.ForceAnalysis.nStep
                DisplPhase = True
            End If
            Segment = BaseLyr.UtilBase.SegmentFromStep(PhaseStep, StepsInSegment)
        Else
            Segment = Segment_
            DisplPhase = DisplPhase_
        End If

        If Not DisplPhase Then
            ' The read is made twice for the chosen phase. The two calls differ only in the tenth
            ' argument, Nothing in the first and Wall in the second.
            _3DOutFile.GetFrameHistory(An.ForceAnalysis, Nothing, Segment, Nothing, TotalSteps, Segment, OnlyForChecker, Wall, Me, Nothing, Flags, False, True)
        Else
            _3DOutFile.GetFrameHistory(An.DisplacementAnalysis, Nothing, Segment, Nothing, 0, An.ForceAnalysis.nStep + Segment, OnlyForChecker, Wall, Me, Nothing, Flags, True, True)
        End If
        If Not DisplPhase Then
            _3DOutFile.GetFrameHistory(An.ForceAnalysis, Nothing, Segment, Nothing, TotalSteps, Segment, OnlyForChecker, Wall, Me, Wall, Flags, False, True)
        Else
            _3DOutFile.GetFrameHistory(An.DisplacementAnalysis, Nothing, Segment, Nothing, 0, An.ForceAnalysis.nStep + Segment, OnlyForChecker, Wall, Me, Wall, Flags, True, True)
        End If

        nSteps = An.ForceAnalysis.NStepsInSegment
        If Not DisplPhase Then
            If Segment + nSteps > An.ForceAnalysis.nStep Then
                nSteps = An.ForceAnalysis.nStep - Segment
            End If
            SetActiveSteps(Segment, nSteps)
        Else
            ' Unlike SetPanelHistory, the displacement phase takes its segment length from the
            ' displacement analysis before clipping at that analysis's step count.
            nSteps = An.DisplacementAnalysis.NStepsInSegment
            If Segment + nSteps > An.DisplacementAnalysis.nStep Then
                nSteps = An.DisplacementAnalysis.nStep - Segment
            End If
            SetActiveSteps(An.ForceAnalysis.nStep + Segment, nSteps)
        End If

        History = Nothing
        ' CurrentHinge is looked up again by HingeIndex in its frame's history, which may be a new
        ' object after the read. PreviousHinge keeps the old reference for comparison.
        PreviousHinge = CurrentHinge
        If CurrentHinge IsNot Nothing Then
            Dim HingeFrame As Frame = CurrentHinge.Frame
            If HingeFrame.erf IsNot Nothing AndAlso HingeFrame.erf.FrameHistory IsNot Nothing Then
                History = HingeFrame.erf.FrameHistory
                CurrentHinge = HingeFrame.erf.FrameHistory.HingeHistories(CurrentHinge.HingeIndex)
            End If
        End If
        If frmDominium IsNot Nothing AndAlso Not frmDominium.IsDisposed Then
            ' frmDominium is told about the hinge only when the window is open and either the
            ' hinge object changed or its history received new results in this call.
            If CurrentHinge IsNot PreviousHinge OrElse (History IsNot Nothing AndAlso History.NewResults) Then
                frmDominium.CurrentHingeHistoryChanged(CurrentHinge, CAnalysisBar1.CurrentStep)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus changes on the picture box repaint the whole form through Invalidate.
    ''' </summary>
    Private Sub PictureBox1_GotFocus(sender As Object, e As EventArgs) Handles PictureBox1.GotFocus
        Invalidate()
    End Sub

    Private Sub PictureBox1_LostFocus(sender As Object, e As EventArgs) Handles PictureBox1.LostFocus
        Invalidate()
    End Sub

    ''' <summary>
    ''' Each press clears the current spring and hinge, leaves diagram-scale mode and hides the top
    ''' tool strip. Only choosing a spring below shows the tool strip again. A middle press only
    ''' records the pan start point.
    ''' </summary>
    Private Sub PictureBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseDown
        CurrentSpring = Nothing
        CurrentHinge = Nothing
        DiagramScaleMode = False
        Dim WorldPoint As Vector2F = View.ToWorld(e.X, e.Y, False)
        If e.Button = MouseButtons.Middle Then
            PanStartX = e.X
            PanStartY = e.Y
        End If
        ToolStripContainer1.TopToolStripPanelVisible = False
        Dim Mode As MouseModeEnum = MouseMode

        If e.Button = MouseButtons.Left Or e.Button = MouseButtons.Right Then
            ' In any mode other than Elements, a right click highlights the element under the
            ' cursor and is handled as an element click. MouseMode itself is not changed, only the
            ' local Mode.
            If Not (MouseMode = MouseModeEnum.Elements) And e.Button = MouseButtons.Right Then
                HighlightElement(WorldPoint)
                Mode = MouseModeEnum.Elements
            End If

            Select Case Mode
                Case MouseModeEnum.SpringsAndHinges
                    If HighlightedSpring IsNot Nothing Then
                        CurrentSpring = HighlightedSpring
                        ToolStripContainer1.TopToolStripPanelVisible = True
                        ' A Coulomb response on a masonry panel gets the shear options, and every
                        ' other spring gets the stress options. The list is rebuilt only when
                        ' Items(1) differs, so cbxForceOrStress must already hold at least two
                        ' items. SuspendCbxForceOrStress is True only during these programmatic
                        ' changes.
                        If TypeOf CurrentSpring.Response Is SpringResponseCoulomb AndAlso CurrentSpring.Spring.Owner.GetAsPanel().GetFormatType() = formatType.MasonryPanel Then
                            If Not Object.Equals(cbxForceOrStress.Items(1), "Shear/Displacement") Then
                                SuspendCbxForceOrStress = True
                                cbxForceOrStress.Items.Clear()
                                cbxForceOrStress.Items.Add("Diagonal Link Force/Displacement")
                                cbxForceOrStress.Items.Add("Shear/Displacement")
                                cbxForceOrStress.SelectedIndex = 1
                                SuspendCbxForceOrStress = False
                            End If
                            cbxShearDirection.Visible = False
                            If cbxShearDirection.SelectedIndex = -1 Then
                                SuspendCbxForceOrStress = True
                                cbxShearDirection.SelectedIndex = 0
                                SuspendCbxForceOrStress = False
                            End If
                        Else
                            If Not Object.Equals(cbxForceOrStress.Items(1), "Stress/Displacement") Then
                                SuspendCbxForceOrStress = True
                                cbxForceOrStress.Items.Clear()
                                cbxForceOrStress.Items.Add("Force/Displacement")
                                cbxForceOrStress.Items.Add("Stress/Displacement")
                                cbxForceOrStress.SelectedIndex = 1
                                SuspendCbxForceOrStress = False
                            End If
                            cbxShearDirection.Visible = False
                        End If
                        ' A spring click always leaves an option selected, defaulting to index 1.
                        If cbxForceOrStress.SelectedIndex = -1 Then
                            SuspendCbxForceOrStress = True
                            cbxForceOrStress.SelectedIndex = 1
                            SuspendCbxForceOrStress = False
                        End If
                        UpdateCurrentSpringGraph()
                        SwitchToGraph()
                    ElseIf HighlightedHinge IsNot Nothing Then
                        ' Before the highlighted hinge is selected, every hinge of every selected
                        ' frame is deselected. This assumes each selected frame object is an
                        ' ERFrameLine with a FrameHistory.
                        CompleteResults(-1, False)
                        For Each Obj As ERObject In SelectedElements
                            If Obj.Type() = ERObject.ERType.Frame Then
                                For h As Integer = 0 To DirectCast(Obj, ERFrameLine).FrameHistory.nHinges - 1
                                    DirectCast(Obj, ERFrameLine).FrameHistory.HingeHistories(h).Selected = False
                                Next
                            End If
                        Next
                        CurrentHinge = HighlightedHinge
                        CurrentHinge.Selected = True
                        UpdateSectionInfo()
                        UpdateCurrentHingeGraph()
                        ' Stays on pages 1 or 3 and switches to the section page from any other.
                        ' Refresh and DoEvents paint the new selection before the handler returns.
                        If Not (SlidingPanel1.CurrentPage() = 1 Or SlidingPanel1.CurrentPage() = 3) Then
                            SwitchToSection()
                        End If
                        Me.Refresh()
                        Application.DoEvents()
                    End If

                Case MouseModeEnum.Diagram
                    DiagramScaleMode = True
                    ' The click point is stored as the reference point for scaling the diagram.
                    DiagramScalePoint.Assign(WorldPoint)
                    SwitchToDiag()

                Case MouseModeEnum.Elements
                    ' Clicking the element that is already current does nothing. Shift or Ctrl
                    ' adds to the selection, and a plain click replaces it. The spring, hinge and
                    ' diagram state is cleared before the element's page is prepared.
                    If HighlightedElement IsNot Nothing AndAlso HighlightedElement.GetElement() IsNot CurrentElement Then
                        HighlightedElement.Selected = True
                        If My.Computer.Keyboard.ShiftKeyDown Or My.Computer.Keyboard.CtrlKeyDown Then
                            SelectedElements.Add(HighlightedElement)
                        Else
                            UnselectAll()
                            HighlightedElement.Selected = True
                            SelectedElements.Add(HighlightedElement)
                        End If
                        HighlightedSpring = Nothing
                        HighlightedHinge = Nothing
                        CurrentDiagram = -1
                        CurrentSpring = Nothing
                        CurrentHinge = Nothing
                        ' Frames open the section page. Panels and bodies both open the panel
                        ' page, and any other element type only changes the selection.
                        If TypeOf HighlightedElement Is ERFrameLine Then
                            Dim Frm As Frame = DirectCast(HighlightedElement, ERFrameLine).Frame
                            PrepareFrame(Frm, True)
                            SwitchToSection()
                            UpdateSectionInfo()
                        ElseIf TypeOf HighlightedElement Is ERPanelRegion Then
                            Dim Pnl As Panel = DirectCast(HighlightedElement, ERPanelRegion).Panel
                            PreparePanel(Pnl, True, False)
                            SwitchToPanel()
                        ElseIf TypeOf HighlightedElement Is ERBodyRegion Then
                            Dim Bdy As Body = DirectCast(HighlightedElement, ERBodyRegion).Body
                            PrepareBody(Bdy, True, False)
                            SwitchToPanel()
                        End If
                    End If
            End Select

            ' Because right clicks outside Elements mode change Mode, context menus appear only
            ' when MouseMode is already Elements.
            If MouseMode = Mode And e.Button = MouseButtons.Right AndAlso CurrentElement IsNot Nothing Then
                Select Case CurrentElement.Type
                    ' A panel opens the panel menu and a frame opens the frame menu. Other types
                    ' get no menu.
                    Case ElementType.Panel
                        ContextMenuPanel.Show(PictureBox1, e.X, e.Y)
                    Case ElementType.Frame
                        ContextMenuFrame.Show(PictureBox1, e.X, e.Y)
                End Select
            End If
        End If
    End Sub
End Class
