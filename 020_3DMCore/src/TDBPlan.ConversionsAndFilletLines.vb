' Checks plan lines for overlaps and can merge them, converts points between this plan's 2D
' coordinates, global 3D coordinates and wall-surface coordinates, and builds the joints where
' plan lines meet. FilletLines is the main path. It gathers the distinct line endpoints and
' classifies each as a node, records a cap for every node where two or more lines meet, and
' fillets the qualifying pairs of lines around that node; it then recomputes each line's mid-plane
' points and arrows. SetModified keeps frame meshes and columns in step with the lines when the
' model is not blocked. The model-plane helpers trim a line's model-plane ends at a node by corner
' radius, by the end's offset segment, or by a circle common to all lines at the node.
Imports BaseLyr
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.PowerPacks
Imports lang3dm
Imports ThemeManagementUI
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Math

Partial Public Class TDBPlan
    Inherits TDB

    '--- Lines data

    Public Function checkup_planlines_superposition(ByVal Correct As Boolean, ByVal Silent As Boolean, ByVal Title As String) As Integer
        ' Parameter can be only <> 0.
        Const parametro As Single = 1.0F
        Dim l1 As TDBPlanLine, l2 As TDBPlanLine
        Dim i As Integer, j As Integer
        Dim code As UtilBase.LinesSuperpositionCode
        Dim Counter As Integer

        ' Every pair is compared once, with j always below i. Any nonzero code from
        ' LinesSuperposition counts as an overlap and adds 2 to Counter. In check mode a single
        ' pass selects both lines of each pair, so a line that overlaps several others is added to
        ' SelectedLines more than once. In repair mode the pass repeats until one finds nothing,
        ' so it ends with Counter at 0 and the function returns 0.
        Do
            Counter = 0
            For i = Me.Lines.Count - 1 To 0 Step -1
                l1 = Me.Lines(i)
                For j = i - 1 To 0 Step -1
                    l2 = Me.Lines(j)
                    code = UtilModel.LinesSuperposition(l1, l2, parametro)
                    If code Then
                        If Not Correct Then
                            SelectedLines.Add(l1)
                            SelectedLines.Add(l2)
                            l1.Selected = True
                            l2.Selected = True
                        Else
                            ' SameLineNode0 and SameLineNode1 drop one line outright; each
                            ' SameSlope case first moves an endpoint of l1 onto an endpoint of l2
                            ' so that l1 covers both, then drops l2.
                            Select Case code
                                Case UtilBase.LinesSuperpositionCode.SameLineNode0
                                    RemovePlanLine(l1, False)
                                Case UtilBase.LinesSuperpositionCode.SameLineNode1
                                    RemovePlanLine(l2, False)
                                Case UtilBase.LinesSuperpositionCode.SameSlope0n1p
                                    l1.p1 = l2.p0
                                    RemovePlanLine(l2, False)
                                Case UtilBase.LinesSuperpositionCode.SameSlope0n1n
                                    l1.p1 = l2.p1
                                    RemovePlanLine(l2, False)
                                Case UtilBase.LinesSuperpositionCode.SameSlope0p1p
                                    l1.p0 = l2.p0
                                    RemovePlanLine(l2, False)
                                Case UtilBase.LinesSuperpositionCode.SameSlope0p1n
                                    l1.p0 = l2.p1
                                    RemovePlanLine(l2, False)
                            End Select
                        End If
                        Counter += 2
                        ' In repair mode l1 may just have been removed or stretched, so the inner
                        ' scan stops here; any further overlap of it is found on the next pass.
                        If Correct Then Exit For
                    End If
                Next
            Next
        Loop While Correct And Counter > 0

        If Not Correct Then
            If Counter = 0 Then
                If Not Silent Then ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg087"), MsgBoxStyle.Information, Title, False, False, -1)
                Return 0
            Else
                ' If the user agrees, the same scan is rerun in repair mode. Its result is
                ' discarded, and this call still returns the count from the check pass, for
                ' example 4 for two overlapping pairs.
                If ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg088") & Trim(Str(Counter)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg089"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, Title, False, False, -1) = MsgBoxResult.Yes Then
                    checkup_planlines_superposition(True, Silent, Title)
                End If
            End If
        Else
            If Not Silent Then ShowMessage.ShowMsg(Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg090"), MsgBoxStyle.Information, Title, False, False, -1)
        End If
        Return Counter
    End Function

    ''' <summary>
    ''' Returns the PlanPurpose value -1, so the purpose tests in MustShowAxes, SetModified and
    ''' SetNotModified hold only for a member with that value.
    ''' </summary>
    Public Function GetMyPurpose() As PlanPurpose
        Return -1
    End Function

    Public Overrides Function MustShowAxes() As Boolean
        If GetMyPurpose() = PlanPurpose.WallNavigator Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Keeps x and y and sets only the height. Without a slave level, z is this plan's Level. With
    ''' one, z is the level below plus the slave level's Offset, using the model's BaseLevel when
    ''' there is no level below, so BaseLevel 0 and Offset 1.5 give z = 1.5.
    ''' </summary>
    Public Function ConvertToGlobal(ByVal p As TDBPoint, Optional ByVal SlaveLevel As TDBSlaveLevel = Nothing) As Vector3F
        If SlaveLevel Is Nothing Then
            Return New Vector3F(p.x, p.y, Level)
        Else
            If FloorLevel.LevelDown Is Nothing Then
                Return New Vector3F(p.x, p.y, model.BaseLevel + SlaveLevel.Offset)
            Else
                Return New Vector3F(p.x, p.y, FloorLevel.LevelDown.Level + SlaveLevel.Offset)
            End If
        End If
    End Function

    ''' <summary>
    ''' For a line whose trace is a tympanum, z is interpolated linearly along the line between
    ''' heights taken from the tympanum line's p0.y and p2.y; other lines fall back to the flat plan
    ''' Level.
    ''' </summary>
    Public Function ConvertToGlobalTy(ByVal p As TDBPoint, ByVal pline As TDBPlanLine) As Object
        If Not pline.Trace.IsTympanum() Then Return ConvertToGlobal(p)

        Dim z1 As Single, z2 As Single, g As Vector3F
        z1 = pline.Trace.TympanumLine.p0.y
        z2 = pline.Trace.TympanumLine.p2.y

        g = ConvertToGlobal(p)
        Dim dir As New TDBPoint(pline.p1.Point, pline.p0.Point), len As Single
        len = dir.Abs
        dir.Normalize()
        Dim u As New TDBPoint(p.Point, pline.p0.Point)
        ' dist is the projection of p onto the line direction measured from p0, so z1 = 3, z2 = 5,
        ' len = 4 and dist = 1 give z = 3.5. Points beyond the ends extrapolate, and the line
        ' needs a nonzero length because len divides.
        Dim dist As Single = u.ScalarProduct(dir)
        g.z = z1 + dist * (z2 - z1) / len

        Return g
    End Function

    ''' <summary>
    ''' Drops z and returns the plan's x and y. Unless NoZCheck is set, a point more than 0.1 away
    ''' from this plan's Level raises a critical message first, but the conversion still proceeds.
    ''' </summary>
    Public Function ConvertFromGlobal(ByVal p As Vector3F, Optional ByVal NoZCheck As Boolean = False) As TDBPoint
        If Not NoZCheck AndAlso Math.Abs(p.z - Level) > 0.1 Then
            ShowMessage.CustomBoxMsgs("TDBPlan_err1", MsgBoxStyle.Critical, "3DMacro")
        End If
        Return New TDBPoint(p.x, p.y, 0, False)
    End Function

    ''' <summary>
    ''' The plan point goes to global coordinates and then into the surface's main reference system.
    ''' Only the local x is kept, and the returned y is this plan's Level rather than the local y.
    ''' </summary>
    Public Function ConvertToWB(ByVal p As TDBPoint, ByVal w As Surface) As TDBPoint
        Dim g, loc As Vector3F
        g = ConvertToGlobal(p)
        loc = w.MainReferenceSystem.ConvertFromGlobal(g)
        w.Traces(0).ConvertFromGlobal(g)
        If Math.Abs(loc.z) > 1 Then
        End If
        Return New TDBPoint(loc.x, Me.Level, 0, False)
    End Function

    ''' <summary>
    ''' Same route, but through the given trace's own conversion, whose result is returned as is.
    ''' </summary>
    Public Function ConvertToWB(ByVal p As TDBPoint, ByVal trace_ As Trace, ByVal w As Surface) As TDBPoint
        Dim g As Vector3F = ConvertToGlobal(p)
        Return trace_.ConvertFromGlobal(g)
    End Function

    ''' <summary>
    ''' Reverses ConvertToWB: the wall point is taken as (x, y, 0) in the surface's main reference
    ''' system, converted to global, and its z is dropped.
    ''' </summary>
    Public Function ConvertFromWB(ByVal p As TDBPoint, ByVal w As Surface) As TDBPoint
        Dim loc As Vector3F, g As Vector3F

        loc = New Vector3F(p.x, p.y, 0)
        g = w.MainReferenceSystem.ConvertToGlobal(loc)
        Return New TDBPoint(g.x, g.y, 0, False)
    End Function

    ''' <summary>
    ''' Same as the surface overload, but through the trace's conversion.
    ''' </summary>
    Public Function ConvertFromWB(ByVal p As TDBPoint, ByVal trace_ As Trace, ByVal w As Surface) As TDBPoint
        Dim loc As New TDBPoint(p.x, p.y, 0, False), g As Vector3F

        g = trace_.ConvertToGlobal(loc)
        Return New TDBPoint(g.x, g.y, 0, False)
    End Function

    Public Sub UpdateGFramesToModel()
    End Sub

    'find the first plan line that has frame fr
    Public Function FindPlanLineForFrame(ByVal fr) As Object
        ' fr is untyped, so IsIncludedIn is resolved at run time; the scan returns the first match
        ' in Lines order, or Nothing.
        Dim l As TDBPlanLine
        For Each l In Lines
            If fr.IsIncludedIn(l) Then
                FindPlanLineForFrame = l
                Exit Function
            End If
        Next
        FindPlanLineForFrame = Nothing
    End Function

    Public Overrides Sub SetModified(ByVal DoNotRecalc As Boolean, ByVal InACycle As Boolean, Optional ByVal DontUpdateOffset As Boolean = False)
        Dim plin As TDBPlanLine

        ' DontUpdateOffset is used only in this method and is not forwarded to the base call.
        MyBase.SetModified(DoNotRecalc, InACycle)

        ' Nothing below runs while the model is blocked. Frame meshes are rebuilt only when
        ' recalculation is allowed, but columns are synced whenever the plan is built from lines,
        ' the change is not part of a cycle and DontUpdateOffset is not set.
        If model.BlockLevel = Model.BlockLevels.None Then
            If Not DoNotRecalc Then
                'signal this as modified
                If GetMyPurpose() = PlanPurpose.FromLines Then
                    For Each plin In Lines
                        plin.UpdateFramesMesh(False)
                    Next
                End If
            End If

            If GetMyPurpose() = PlanPurpose.FromLines And InACycle = False And DontUpdateOffset = False Then
                UpdateColumnsToPlanLines()
            End If
        End If

    End Sub

    Public Overrides Sub SetNotModified()
        MyBase.SetNotModified()
        If GetMyPurpose() = PlanPurpose.FromLines Then
        End If
    End Sub

    Public Sub UpdateSlaveLevelsCombo(ByVal i As Integer)
    End Sub

    Public Overrides Sub GuideLineOffsetUndoInfo(ByVal gl As TDBGuideLine)
        Dim par(0) As Object

        par(0) = gl

    End Sub

    Public Overrides Sub RefreshForm()
    End Sub

    ''' <summary>
    ''' Same base height that ConvertToGlobal uses for slave levels: the level below, or the model's
    ''' BaseLevel when there is none.
    ''' </summary>
    Public Function GetLevelDown() As Single
        If FloorLevel.LevelDown Is Nothing Then
            Return model.BaseLevel
        Else
            Return FloorLevel.LevelDown.Level
        End If
    End Function

    Public Overrides Sub ZoomAll()
    End Sub

    ''' <summary>
    ''' Recomputes each line's neighbours against the given plans and clears its processed flag, so
    ''' a later walk over the lines starts with none marked.
    ''' </summary>
    Public Sub UpdateLinesAdjacency(Optional ByVal plans As TDBPlanCollection = Nothing)
        Dim l As TDBPlanLine
        For Each l In Lines
            l.UpdateAdjacentLines(plans)
            l.processed = False
        Next
    End Sub

    ''' <summary>
    ''' Nothing runs unless a plan collection is passed; when one is, ghost lines and caps are
    ''' rebuilt from scratch each time.
    ''' </summary>
    Public Sub FilletLines(Optional ByVal _plans As TDBPlanCollection = Nothing)
        Dim pts As New TDBPointCollection
        Dim tol As Single = 0.01F
        Dim AngToll As Single
        Dim l1 As TDBPlanLine
        Dim indexp As Integer
        Dim NearestLine0 As Integer
        Dim SameLine0, SameLine1 As Boolean
        Dim PointIndex0, PointIndex1 As Integer
        Dim NearestLine As Integer
        Dim ang0, ang1 As Single
        Dim RevNearestLine0, RevNearestLine1 As Boolean
        Dim dangolo(99) As Single
        Dim FirstLine As Integer
        Dim RevFirstLine As Boolean
        Dim OppositeSlope As Boolean
        Dim relangle As Single
        Dim plans As TDBPlanCollection
        Dim filletize As Boolean

        plans = _plans

        If Not plans Is Nothing Then
            If Not Me.GhostLines Is Nothing Then Me.GhostLines.Clear()
            LineCaps = New TDBPlanLineCapCollection()
            ' search points to verify
            For Each l1 In Lines
                ' Endpoints closer than tol = 0.01 are merged into one node, so lines that nearly
                ' touch still share a node.
                pts.AddIfNotPresent(l1.p0, tol)
                pts.AddIfNotPresent(l1.p1, tol)
            Next

            ' Only the first plan of the collection rebuilds the model's PlanPoints, and it fills
            ' them with its own nodes.
            If Me Is plans(0) Then
                model.PlanPoints = New PlanPointCollection()
            End If
            For Each p As TDBPoint In pts
                If Not Me.DebugPoint Is Nothing Then p.IsCoincidentWith(Me.DebugPoint, 100)
                ' ClassifyIntersection is given the node's singles and couples and returns its
                ' intersection type, which RetireModelPlanes later tests.
                p.IntersectionType = ClassifyIntersection(p, p.singles, p.couples, tol)
                If Me Is plans(0) Then
                    model.PlanPoints.Add(New PlanPoint(model, p))
                End If
            Next

            Dim lc As New TDBPlanLineCollection
            Dim pcap As TDBPlanLineCap

            Dim AnglesCounter As Integer
            For Each p As TDBPoint In pts
                AnglesCounter = 0
                'fillet
                lc.Clear()
                pcap = New TDBPlanLineCap(p)
                ' search lines concurrent in p
                Dim cnt As Integer = 0
                ' Lines flagged WallError take no part in any node. The cap records for each line
                ' whether it meets the node at p0 (True) or at p1 (False).
                For Each l As TDBPlanLine In Lines
                    If Not l.WallError Then
                        If l.p0.IsCoincidentWith(p, tol) Then
                            lc.Add(l)
                            pcap.Add(l, True)
                        ElseIf l.p1.IsCoincidentWith(p, tol) Then
                            lc.Add(l)
                            pcap.Add(l, False)
                        End If
                        cnt += 1
                    End If
                Next

                ' A lone line end gets no cap and no fillet.
                If lc.Count <= 1 Then GoTo skip
                Me.LineCaps.Add(pcap) 'inserisci il cap
                indexp = 0
                ' dangolo holds, for each line at the node, the direction angle from the node
                ' towards the line's far end, in the same order as lc.
                ReDim dangolo(lc.Count)
                For Each l As TDBPlanLine In lc
                    If l.p0.IsCoincidentWith(p, tol) Then
                        dangolo(indexp) = TDBUtil.Angle(l.p0.Point, l.p1.Point)
                    Else
                        dangolo(indexp) = TDBUtil.Angle(l.p1.Point, l.p0.Point)
                    End If
                    indexp += 1
                Next

                NearestLine0 = get_angle_min(dangolo, lc.Count)
                'Fix 313IM Connect fillet to splines
                SameLine0 = lc(NearestLine0).p0.IsCoincidentWith(p, tol)
                If SameLine0 Then PointIndex0 = 0 Else PointIndex0 = 1
                If SameLine0 Then
                    ang0 = TDBUtil.Angle(p.Point, lc(NearestLine0).OffsetPoint1a.Point)
                    ang1 = TDBUtil.Angle(p.Point, lc(NearestLine0).OffsetPoint1b.Point)
                Else
                    ang0 = TDBUtil.Angle(p.Point, lc(NearestLine0).OffsetPoint0a.Point)
                    ang1 = TDBUtil.Angle(p.Point, lc(NearestLine0).OffsetPoint0b.Point)
                End If

                RevNearestLine0 = TDBUtil.BetaIsGreaterThanAlpha(ang0, ang1)

                RevFirstLine = RevNearestLine0
                FirstLine = NearestLine0
                ' Each step pairs the previous line NearestLine0 with NearestLine. The final step
                ' pairs the last line with FirstLine to close the ring, so a node with 3 lines
                ' gives 3 pairs.
                For index1 As Integer = 1 To lc.Count
                    If index1 < lc.Count Then
                        NearestLine = get_angle_min(dangolo, lc.Count)
                        SameLine1 = lc(NearestLine).p0.IsCoincidentWith(p, tol)
                        If SameLine1 Then PointIndex1 = 0 Else PointIndex1 = 1
                        If SameLine1 Then
                            ang0 = TDBUtil.Angle(p.Point, lc(NearestLine).OffsetPoint1a.Point)
                            ang1 = TDBUtil.Angle(p.Point, lc(NearestLine).OffsetPoint1b.Point)
                        Else
                            ang0 = TDBUtil.Angle(p.Point, lc(NearestLine).OffsetPoint0a.Point)
                            ang1 = TDBUtil.Angle(p.Point, lc(NearestLine).OffsetPoint0b.Point)
                        End If
                        ' The angles are compared in the opposite order from the first line's
                        ' test, and the closing step instead reuses the first line's flag negated.
                        RevNearestLine1 = TDBUtil.BetaIsGreaterThanAlpha(ang1, ang0)
                    Else
                        NearestLine = FirstLine
                        SameLine1 = lc(NearestLine).p0.IsCoincidentWith(p, tol)
                        If SameLine1 Then PointIndex1 = 0 Else PointIndex1 = 1
                        RevNearestLine1 = Not RevFirstLine
                    End If
                    ' When one line meets the node at p0 and the other at p1, both directions are
                    ' taken p0 to p1; otherwise the second is reversed. Either way, two lines
                    ' running straight through the node give relangle 0.
                    If SameLine0 <> SameLine1 Then
                        ' these lines slope in different directions with respect to p
                        OppositeSlope = True
                        AngToll = TDBUtil.Angle(lc(NearestLine0).p0, lc(NearestLine0).p1)
                        relangle = TDBUtil.Angle(lc(NearestLine).p0, lc(NearestLine).p1)
                    Else
                        ' these lines slope in the same direction with respect to p
                        OppositeSlope = False
                        AngToll = TDBUtil.Angle(lc(NearestLine0).p0, lc(NearestLine0).p1)
                        relangle = TDBUtil.Angle(lc(NearestLine).p1, lc(NearestLine).p0)
                    End If
                    'End Fix 313IM

                    relangle = Math.Abs(AngToll - relangle)
                    ' Folds the difference into 0 to π, so angles of 6.1 and 0.2 radians give 5.9,
                    ' folded to about 0.38.
                    If relangle > Math.PI Then relangle = CSng(2 * Math.PI - relangle)
                    ' A pair is filleted when both lines are Middle plumbing, when plumbing
                    ' matches for opposite slopes or differs for same slopes, or when the folded
                    ' angle is at most about 1.649 radians.
                    filletize = (
                        (lc(NearestLine0).Plumbing = TDBDrawingTool.PlumbingType.Middle And
                                    lc(NearestLine).Plumbing = TDBDrawingTool.PlumbingType.Middle) _
                        Or (
                            ((OppositeSlope And lc(NearestLine0).Plumbing = lc(NearestLine).Plumbing) _
                                    Or (OppositeSlope = False And lc(NearestLine0).Plumbing <> lc(NearestLine).Plumbing))) _
                                Or relangle <= 1.6493361431346414)

                    ' AnglesCounter lets at most two pairs per node be filleted, and later
                    ' qualifying pairs are skipped. Each filleted pair gets two do_fillet calls:
                    ' the first passes RevNearestLine0 and RevNearestLine1 as they are, and the
                    ' second passes both negated.
                    If filletize And (AnglesCounter < 2) Then
                        If RevNearestLine0 Then
                            If RevNearestLine1 Then
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, True, True)
                                AnglesCounter += 1
                            Else
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, True, False)
                                AnglesCounter += 1
                            End If
                        Else
                            If RevNearestLine1 Then
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, False, True)
                                AnglesCounter += 1
                            Else
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, False, False)
                                AnglesCounter += 1
                            End If
                        End If
                        ' second fillet has to be computed against the rotated measured profile
                        If Not RevNearestLine0 Then
                            If Not RevNearestLine1 Then
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, True, True)
                            Else
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, True, False)
                            End If
                        Else
                            If Not RevNearestLine1 Then
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, False, True)
                            Else
                                do_fillet(lc(NearestLine0), lc(NearestLine), PointIndex0, PointIndex1, False, False)
                            End If
                        End If
                    End If
                    ' The current line becomes the previous one for the next pair, with its side
                    ' flag negated.
                    NearestLine0 = NearestLine
                    RevNearestLine0 = Not RevNearestLine1
                    SameLine0 = SameLine1
                    PointIndex0 = PointIndex1
                Next index1
skip:
            Next p
            'update middle lines
            For Each l1 In Lines
                ' Mid-plane points sit halfway between the a and b offset points at each end. They
                ' are taken after the fillets at every node have been computed, and arrows are
                ' updated in a separate pass after all midpoints.
                l1.MidPlanePoint0.AssignToMidPoint(l1.OffsetPoint0a, l1.OffsetPoint0b, 0.5)
                l1.MidPlanePoint1.AssignToMidPoint(l1.OffsetPoint1a, l1.OffsetPoint1b, 0.5)
            Next
            For Each l1 In Lines
                l1.UpdateArrow()
            Next
        End If
    End Sub


    Private Sub NodeTooComplexMessage(ByVal p As TDBPoint, ByVal NodeTypeCode As String)
    End Sub

    Private Sub RetireModelPlanes(ByVal p As TDBPoint, ByVal CornerRadius As Single)
        Dim l1 As TDBPlanLine
        ' Nodes classified as NoIntersection keep their model planes. Otherwise every single line
        ' and both lines of each couple are trimmed at the node.
        If p.IntersectionType = TDBPlan.IntersectionTypeEnum.NoIntersection Then Exit Sub


        For Each l1 In p.singles
            retire_model_plane_line(p, l1, CornerRadius)
        Next l1

        Dim cpl As TDBWallCouple
        For Each cpl In p.couples
            retire_model_plane_line(p, cpl.l1, CornerRadius)
            retire_model_plane_line(p, cpl.l2, CornerRadius)
        Next

    End Sub

    Private Sub retire_model_plane_line(ByVal p As TDBPoint, ByVal l1 As TDBPlanLine, ByVal CornerRadius As Single)
        Dim tol As Single = 0.01F
        Dim retire As Boolean
        retire = False
        ' Only a p0 match is tested, so any line not meeting p at p0 within 0.01 has its p1 end
        ' trimmed. ShrinkLine gets the kept end first, then the moved end and CornerRadius.
        If p.IsCoincidentWith(l1.p0, tol) Then
            retire = True
        End If
        If retire Then
            'shrink modelplane of l1 at p0
            l1.ModelPlanePoint0.Assign(UtilBase.ShrinkLine(l1.ModelPlanePoint1.Point, l1.ModelPlanePoint0.Point, CornerRadius))
        Else
            'shrink modelplane of l1 at p1
            l1.ModelPlanePoint1.Assign(UtilBase.ShrinkLine(l1.ModelPlanePoint0.Point, l1.ModelPlanePoint1.Point, CornerRadius))
        End If
    End Sub

    Private Sub set_modelpoint_at_all_levels(ByVal l0 As TDBPlanLine, ByVal p0 As TDBPoint, ByVal mp0 As TDBPoint, ByVal tol As Single)

    End Sub


    Private Sub cut_model_plane(ByVal l As TDBPlanLine, ByVal index As Integer, ByVal tol As Single)
        Dim p As TDBPoint

        ' Index 0 cuts the model-plane line where it crosses the offset segment 0a–0b at the p0
        ' end; any other index uses 1a–1b at p1. If the lines do not meet, the Error statement
        ' raises run-time error 200.
        If index = 0 Then
            p = UtilModel.SafeTDBPoint(UtilBase.IntersectionEx(l.OffsetPoint0a.Point, l.OffsetPoint0b.Point, l.ModelPlanePoint0.Point, l.ModelPlanePoint1.Point))
            If p Is Nothing Then
                Error 200
            Else
                l.ModelPlanePoint0.Assign(p)
                Dim zero As Single
                zero = Abs(p.x)
                set_modelpoint_at_all_levels(l, l.p0, p, tol)
            End If
        Else
            p = UtilModel.SafeTDBPoint(UtilBase.IntersectionEx(l.OffsetPoint1a.Point, l.OffsetPoint1b.Point, l.ModelPlanePoint0.Point, l.ModelPlanePoint1.Point))
            If p Is Nothing Then
                Error 200
            Else
                l.ModelPlanePoint1.Assign(p)
                set_modelpoint_at_all_levels(l, l.p1, p, tol)
            End If
        End If

    End Sub


    Private Sub cut_model_plane_1_circle(ByVal lc As TDBPlanLineCollection, ByVal p As TDBPoint, ByVal tol As Single)
        Dim ptrunc As New Vector2F(0, 0)
        Dim p1, p2 As Vector2F
        Dim cont0 As Integer
        Dim raggio As Single
        Dim delta_raggio As Single
        Dim min_squared_distance As Single
        Dim pst As Vector2F
        Dim l1 As TDBPlanLine
        Dim cont0h As Integer


        'first compute the centroid of intersections between the lines in lc
        cont0h = 0
        ' Every ordered pair of distinct lines is intersected, so each crossing is summed twice
        ' and cont0h ends as n(n-1), which is 6 for three lines. lc needs at least two lines, or
        ' cont0h stays 0 before the division.
        For Each l1 In lc
            For Each l2 As TDBPlanLine In lc
                If l2 IsNot l1 Then
                    Dim pint As TDBPoint
                    pint = UtilModel.IntersectionEx(l1, l2, True)
                    ptrunc.Sum(pint.Point)
                    cont0h += 1
                End If
            Next l2
        Next l1
        ptrunc.x /= cont0h
        ptrunc.y /= cont0h

        ' The radius starts at 10 and grows by 10 until the circle around the centroid cuts every
        ' line, for example going 10, 20, 30 if the first two radii each miss a line.
        raggio = 10
        delta_raggio = 10
        min_squared_distance = 20

iterazione_1:
        cont0 = 0
        For Each l As TDBPlanLine In lc
            If l.CircleIntersect(ptrunc, raggio, p1, p2) = False Then
                cont0 = cont0 + 1
                Exit For
            End If
        Next
        If cont0 Then
            raggio = raggio + delta_raggio
            GoTo iterazione_1
        End If

        'adesso per tutte le linee cerca il punto più vicino all'ultimo point di point-list di input
        Dim ptrcList = New Vector2FCollection
        For Each l As TDBPlanLine In lc
            Dim index As Integer
            ' Each line is cut by the circle at its end nearest p, and that model-plane end is
            ' moved there.
            index = CInt(l.NearestVertex(p.Point))
            pst = l.CircleIntersect(ptrunc, raggio, index)
            If index = 0 Then
                l.ModelPlanePoint0.Assign(pst)
                set_modelpoint_at_all_levels(l, l.p0, New TDBPoint(pst), tol)
            Else
                l.ModelPlanePoint1.Assign(pst)
                set_modelpoint_at_all_levels(l, l.p1, New TDBPoint(pst), tol)
            End If
            ' If the new point lies within squared distance 20 of a point already placed, the
            ' radius grows and the whole search restarts from the circle test; for example, points
            ' 3 apart give 9, below 20. On restart the list is created anew and ends placed
            ' earlier are reassigned.
            For Each pl As Vector2F In ptrcList
                If UtilBase.SquaredDistanceBetween(pst, pl) < min_squared_distance Then
                    raggio = raggio + delta_raggio
                    GoTo iterazione_1
                End If
            Next
            ptrcList.Add(pst)
        Next
    End Sub

End Class
