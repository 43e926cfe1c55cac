' Checks the plan for small geometric defects and, when asked, snaps the points involved into
' place: plan lines whose ends stop just short of or just past an intersection, floor edges lying
' just off a nearly parallel plan line, and line endpoints that almost but do not quite meet. The
' three checkup functions share one pattern driven by Correct and Silent. With Correct false they
' only count, then offer to rerun themselves with Correct true. With Correct true they select the
' objects involved and, unless Silent, ask Yes/No/Cancel for each defect; Cancel followed by a
' confirmation aborts the whole run. Message texts come from the language dictionary under the
' TDBPlan section, and each function returns the count found by its own pass, not by any rerun it
' starts.
Imports lang3dm
Imports BaseLyr.UtilBase
Imports BelleLio
Imports ThemeManagementUI

Partial Public Class TDBPlan
    Inherits TDB

    ''' <summary>
    ''' Exactly one selected line takes priority even if a frame is also selected. Otherwise the
    ''' single selected frame is used, and anything else gives Nothing: two selected lines and one
    ''' frame give the frame, while two lines and no frame give Nothing.
    ''' </summary>
    Overrides Function HookLine() As TDBObjectLine
        If SelectedLines.Count = 1 Then
            Return SelectedLines(0)
        ElseIf SelectedFrames.Count = 1 Then
            Return SelectedFrames(0)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Clones each plan line of the given collection one at a time through ClonePlanLine; an empty
    ''' collection does nothing.
    ''' </summary>
    Sub ClonePlanLines(ByVal pc As TDBPlanLineCollection)
        For Each pl As TDBPlanLine In pc
            ClonePlanLine(pl)
        Next
    End Sub

    ''' <summary>
    ''' Only the selected plan lines are passed on for cloning; selected floors and frames are not
    ''' part of this selection.
    ''' </summary>
    Public Overloads Overrides Sub CloneSelection()
        ClonePlanLines(SelectedLines)
    End Sub

    ''' <summary>
    ''' Visits every ordered pair of distinct plan lines, so each pair is examined twice, once in
    ''' each order. For a pair with an intersection point, the endpoint of each line nearer to that
    ''' point is the candidate to snap onto it, and a move is proposed only when the gap lies
    ''' strictly between Min_correction and Max_correction. Returns the number of pairs with a
    ''' proposal; a confirmed Cancel leaves early and the caller then gets 0.
    ''' </summary>
    Public Function checkup_planlines_intersections(ByVal Correct As Boolean, ByVal Silent As Boolean, ByVal Title As String) As Integer
        ' Gaps are accepted only in the open range (0.001, 5). Gaps of 0.001 or less count as
        ' already joined, and 5 or more are left alone. The prompt labels these lengths as
        ' centimetres.
        Const Max_correction As Single = 5
        Const Min_correction As Single = 0.001

        Dim lc As Integer = 0

        For Each pl1 As TDBPlanLine In Lines
            For Each pl2 As TDBPlanLine In Lines
                If pl1 IsNot pl2 Then

                    ' Remedies are added onto this value and later tested with And, so the four
                    ' Move values act as separate bit flags; the > 0 test further down decides
                    ' whether anything was proposed.
                    Dim ProposedType As IntersectionErrorRemedy = IntersectionErrorRemedy.NoError
                    Dim ProposedType1 As IntersectionErrorRemedy
                    Dim ProposedType2 As IntersectionErrorRemedy
                    Dim ProposedLength1 As Single
                    Dim ProposedLength2 As Single
                    Dim IntersectionType As IntersectionCaseEnum
                    ' IntersectionCase reports the kind of crossing through IntersectionType
                    ' (passed by reference) and returns the point, which SafeTDBPoint wraps; a
                    ' Nothing result skips the pair.
                    Dim i As TDBPoint = SafeTDBPoint(IntersectionCase(pl1.p0.Point, pl1.p1.Point, pl2.p0.Point, pl2.p1.Point, IntersectionType))

                    If i IsNot Nothing Then

                        Dim ml1p0 As Single
                        Dim ml1p1 As Single
                        Dim ml2p0 As Single
                        Dim ml2p1 As Single
                        Dim ProposedLength As Single

                        Select Case IntersectionType
                            ' Example: pl1's ends lie 3 and 97 from i and pl2's ends lie 0.5 and
                            ' 40. The p0 ends are nearer, both gaps fall inside (0.001, 5), so
                            ' MoveLine1Point1 and MoveLine2Point1 are both set and the reported
                            ' length is the larger gap, 3. On equal distances the strict
                            ' comparison picks p1.
                            Case IntersectionCaseEnum.LineIntersection
                                ml1p0 = DistanceBetween(i.Point, pl1.p0.Point)
                                ml1p1 = DistanceBetween(i.Point, pl1.p1.Point)
                                ml2p0 = DistanceBetween(i.Point, pl2.p0.Point)
                                ml2p1 = DistanceBetween(i.Point, pl2.p1.Point)
                                If ml1p0 < ml1p1 Then
                                    ProposedLength1 = ml1p0
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine1Point1
                                Else
                                    ProposedLength1 = ml1p1
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine1Point2
                                End If
                                If ml2p0 < ml2p1 Then
                                    ProposedLength2 = ml2p0
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine2Point1
                                Else
                                    ProposedLength2 = ml2p1
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine2Point2
                                End If
                                'check proposed lengths
                                If ProposedLength1 > Min_correction And ProposedLength1 < Max_correction _
                                And ProposedLength2 > Min_correction And ProposedLength2 < Max_correction Then
                                    ' Both lines must need a small move; if either gap is out of
                                    ' range, neither endpoint is moved.
                                    ProposedType += ProposedType1 + ProposedType2
                                    ProposedLength = Max(ProposedLength1, ProposedLength2)
                                End If
                            ' Endpoints are chosen exactly as in the plain intersection case; only
                            ' the kind reported by IntersectionCase differs.
                            Case IntersectionCaseEnum.IntersectionAndOverlap
                                ml1p0 = DistanceBetween(i.Point, pl1.p0.Point)
                                ml1p1 = DistanceBetween(i.Point, pl1.p1.Point)
                                ml2p0 = DistanceBetween(i.Point, pl2.p0.Point)
                                ml2p1 = DistanceBetween(i.Point, pl2.p1.Point)
                                If ml1p0 < ml1p1 Then
                                    ProposedLength1 = ml1p0
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine1Point1
                                Else
                                    ProposedLength1 = ml1p1
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine1Point2
                                End If
                                If ml2p0 < ml2p1 Then
                                    ProposedLength2 = ml2p0
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine2Point1
                                Else
                                    ProposedLength2 = ml2p1
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine2Point2
                                End If
                                'check proposed lengths
                                If ProposedLength1 > Min_correction And ProposedLength1 < Max_correction _
                                And ProposedLength2 > Min_correction And ProposedLength2 < Max_correction Then
                                    ProposedType += ProposedType1 + ProposedType2
                                    ProposedLength = Max(ProposedLength1, ProposedLength2)
                                End If
                            Case IntersectionCaseEnum.OverlapAndIntersection
                                ml1p0 = DistanceBetween(i.Point, pl2.p0.Point)
                                ml1p1 = DistanceBetween(i.Point, pl2.p1.Point)
                                ml2p0 = DistanceBetween(i.Point, pl1.p0.Point)
                                ml2p1 = DistanceBetween(i.Point, pl1.p1.Point)
                                If ml1p0 < ml1p1 Then
                                    ProposedLength1 = ml1p0
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine2Point1
                                Else
                                    ProposedLength1 = ml1p1
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine2Point2
                                End If
                                If ml2p0 < ml2p1 Then
                                    ProposedLength2 = ml2p0
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine1Point1
                                Else
                                    ProposedLength2 = ml2p1
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine1Point2
                                End If
                                'check proposed lengths
                                If ProposedLength1 > Min_correction And ProposedLength1 < Max_correction _
                                And ProposedLength2 > Min_correction And ProposedLength2 < Max_correction Then
                                    ProposedType += ProposedType1 + ProposedType2
                                    ProposedLength = Min(ProposedLength1, ProposedLength2)
                                End If
                            Case IntersectionCaseEnum.OverlapAndOverlap
                                ml1p0 = DistanceBetween(i.Point, pl1.p0.Point)
                                ml1p1 = DistanceBetween(i.Point, pl1.p1.Point)
                                ml2p0 = DistanceBetween(i.Point, pl2.p0.Point)
                                ml2p1 = DistanceBetween(i.Point, pl2.p1.Point)
                                If ml1p0 < ml1p1 Then
                                    ProposedLength1 = ml1p0
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine1Point1
                                Else
                                    ProposedLength1 = ml1p1
                                    ProposedType1 = IntersectionErrorRemedy.MoveLine1Point2
                                End If
                                If ml2p0 < ml2p1 Then
                                    ProposedLength2 = ml2p0
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine2Point1
                                Else
                                    ProposedLength2 = ml2p1
                                    ProposedType2 = IntersectionErrorRemedy.MoveLine2Point2
                                End If
                                'check proposed lengths
                                If ProposedLength1 > Min_correction And ProposedLength1 < Max_correction Then
                                    ProposedType += ProposedType1
                                    ProposedLength = Min(ProposedLength1, ProposedLength2)
                                End If
                                If ProposedLength2 > Min_correction And ProposedLength2 < Max_correction Then
                                    ProposedType += ProposedType2
                                    ProposedLength = Min(ProposedLength1, ProposedLength2)
                                End If
                        End Select

                        ' Every pair with a proposal is counted, whether it is then corrected,
                        ' declined or not corrected at all.
                        If ProposedType > 0 Then
                            lc += 1
                            ' Starting at Yes means a silent correcting run applies every proposal
                            ' without asking.
                            Dim res As MsgBoxResult = MsgBoxResult.Yes

                            If Correct Then

                                ' The pair becomes the only selection so the user can see what the
                                ' prompt refers to; this is done in silent mode as well.
                                UnselectAll()
                                SelectedLines.Add(pl1)
                                SelectedLines.Add(pl2)
                                pl1.Selected = True
                                pl2.Selected = True

                                If Not Silent Then
                                    ' Str puts a leading space before non-negative numbers, which
                                    ' Trim removes, and always uses a period as the decimal
                                    ' separator.
                                    Dim msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg053") & Trim(Str(ProposedLength)) & " cm)." & Chr(13) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg054")
                                    Dim style As Integer = MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation
                                    Dim msgTitle As String = Title
                                    res = ShowMessage.ShowMsg(msg, style, msgTitle, False, False, -1)
                                End If

                                ' Each endpoint whose flag is set is moved onto the intersection
                                ' point, and its line is marked as geometrically modified. A No
                                ' answer leaves both lines unchanged and moves on to the next
                                ' pair.
                                If res = MsgBoxResult.Yes Then
                                    If ProposedType And IntersectionErrorRemedy.MoveLine1Point1 Then
                                        pl1.p0.Assign(i)
                                        pl1.ModifiedState.SetModifiedGeometry(0)
                                    End If
                                    If ProposedType And IntersectionErrorRemedy.MoveLine1Point2 Then
                                        pl1.p1.Assign(i)
                                        pl1.ModifiedState.SetModifiedGeometry(0)
                                    End If
                                    If ProposedType And IntersectionErrorRemedy.MoveLine2Point1 Then
                                        pl2.p0.Assign(i)
                                        pl2.ModifiedState.SetModifiedGeometry(0)
                                    End If
                                    If ProposedType And IntersectionErrorRemedy.MoveLine2Point2 Then
                                        pl2.p1.Assign(i)
                                        pl2.ModifiedState.SetModifiedGeometry(0)
                                    End If
                                End If
                                ' Cancel asks whether to stop the whole check. Confirming leaves
                                ' at once: later pairs stay unchecked, moves already made stay
                                ' applied, and the return value is 0. Declining only skips this
                                ' pair.
                                If res = MsgBoxResult.Cancel Then
                                    Dim msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg055")
                                    Dim style As Integer = MsgBoxStyle.YesNo + MsgBoxStyle.Question
                                    Dim msgTitle As String = Title
                                    If ShowMessage.ShowMsg(msg, style, msgTitle, False, False, -1) = MsgBoxResult.Yes Then
                                        Exit Function
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            Next
        Next

        ' The summary depends on the outcome: an information message when nothing was found, the
        ' count after a correcting run, or, after a check-only run, an offer to rerun with prompts
        ' and correction.
        If Not Silent Then
            If lc = 0 Then
                Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg056")
                Dim style As Integer = MsgBoxStyle.Information
                Dim msgTitle As String = Title
                ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
            Else
                If Correct Then
                    Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg057") & Trim(Str(lc)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg058")
                    Dim style As Integer = MsgBoxStyle.Information
                    Dim msgTitle As String = Title
                    ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                Else
                    Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg059") & Trim(Str(lc)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg060") & Chr(13) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg061")
                    Dim style As Integer = MsgBoxStyle.Question + MsgBoxStyle.YesNo
                    Dim msgTitle As String = Title
                    Dim res As MsgBoxResult = ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                    If res = MsgBoxResult.Yes Then
                        ' The rerun's own count is discarded; this call still returns the count of
                        ' the check-only pass.
                        checkup_planlines_intersections(True, False, Title)
                    End If
                End If
            End If
        End If

        'silent correction
        If Silent And Not Correct Then
            ' A silent check-only run still shows this question when defects exist. Yes reruns the
            ' check as correcting and silent, so every proposal is applied without further
            ' prompts.
            If lc > 0 Then
                Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg062") & Trim(Str(lc)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg063") & Chr(13) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg064")
                Dim style As Integer = MsgBoxStyle.Question + MsgBoxStyle.YesNo
                Dim msgTitle As String = Title
                Dim res As MsgBoxResult = ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                If res = MsgBoxResult.Yes Then
                    checkup_planlines_intersections(True, True, Title)
                End If
            End If
        End If

        Return lc

    End Function

    'assert that the printed floor rectangle has angles near 90°
    'corrects the plan
    Public Function checkup_floors_position(ByVal Correct As Boolean, ByVal Silent As Boolean, ByVal Title As String) As Integer

        ' SlopeTolerance has three roles: the tolerance given to IsRectangle, the largest x
        ' difference for an edge to count as vertical, and the largest spread a plan line may show
        ' across the edge's span. MaxMoveTolerance caps how far an edge may be pushed onto a line.
        Const SlopeTolerance As Single = 0.1
        Const MaxMoveTolerance As Single = 5
        Dim NonRectangular As Integer = 0
        Dim CnRError As Integer = 0

        Dim fidx0 As Integer

        ' Floors that fail IsRectangle are only counted and reported. Each edge of the others is
        ' matched against every plan line, and each qualifying edge-line pair counts as one
        ' defect, so one edge can yield several.
        For Each f As TDBFloor In Floors

            If f.IsRectangle(SlopeTolerance) Then
                Dim floor_name As String
                If f.SimpleBody IsNot Nothing Then
                    floor_name = " (" & f.SimpleBody.ElementName(False) & ") "
                Else
                    floor_name = ""
                End If
                ' Walks corners 0 to 3 only, pairing each with the next one and wrapping from 3
                ' back to 0 through fidx0, so the four edges close the rectangle.
                For i As Integer = 0 To 3
                    Dim p0 As TDBPoint = f.Points(i)
                    If i < 3 Then
                        fidx0 = i + 1
                    Else
                        fidx0 = 0
                    End If
                    Dim p1 As TDBPoint = f.Points(fidx0)

                    Dim m As Single
                    Dim q As Single
                    Dim xring As Single
                    Dim yring As Single
                    Dim yring1 As Single
                    Dim yring2 As Single

                    'move the floor perpendiculary to x-axis
                    If Math.Abs(p0.x - p1.x) <= SlopeTolerance Then
                        For Each pl As TDBPlanLine In Lines
                            'move p0 on p1 x-axis
                            m = pl.p1.x - pl.p0.x
                            q = pl.p1.y - pl.p0.y
                            ' The plan line is extended without limit: xring is its x at the
                            ' height of p0, and yring1 its x at the height of p1. A horizontal
                            ' line gives q = 0, so Single division yields infinity or NaN, the
                            ' spread test fails, and that line is skipped.
                            xring = pl.p0.x + (p0.y - pl.p0.y) / q * m
                            yring1 = pl.p0.x + (p1.y - pl.p0.y) / q * m

                            'line is parallel to x-axis
                            If Math.Abs(xring - yring1) <= SlopeTolerance Then

                                'check le possible movement
                                If (p0.x <> xring) And Math.Abs(p0.x - xring) < MaxMoveTolerance Or _
                                            (p1.x <> yring1) And Math.Abs(p1.x - yring1) < MaxMoveTolerance Then

                                    ' Example: edge (100, 0)-(100.05, 300) and line (102,
                                    ' -50)-(102, 400) give m = 0, so xring = yring1 = 102. The
                                    ' spread 0 is within tolerance and 100 is 2 from 102, under 5,
                                    ' so the pair counts. And binds tighter than Or, so either end
                                    ' being off by a nonzero amount under MaxMoveTolerance
                                    ' qualifies.
                                    CnRError += 1

                                    Dim res As MsgBoxResult = MsgBoxResult.Yes

                                    If Correct Then

                                        ' The selection and the prompt happen only when not
                                        ' silent; a silent correcting run keeps res at Yes and
                                        ' moves every matched edge.
                                        If Not Silent Then
                                            UnselectAll()
                                            SelectedFloors.Add(f, False)
                                            f.Selected = True
                                            SelectedLines.Add(pl)
                                            pl.Selected = True

                                            ' The distance shown is measured to the x of the
                                            ' line's first endpoint, not to xring, so for a
                                            ' slanted line it can differ from the actual move.
                                            Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg065") & floor_name & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg066") & FormatStd(Math.Abs(p0.x - pl.p0.x)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg067")
                                            Dim style As Integer = MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation
                                            Dim msgTitle As String = Title
                                            res = ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)

                                        End If

                                        ' Only the x values of the two corners change. Adjacent
                                        ' edges share these corners, so each of them is shifted at
                                        ' one end too.
                                        If res = MsgBoxResult.Yes Then
                                            f.Points(i).x = xring
                                            f.Points(fidx0).x = yring1
                                        End If

                                        ' Confirming Cancel stops the whole check at once and
                                        ' returns 0; corners already moved stay moved.
                                        If res = MsgBoxResult.Cancel Then
                                            Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg068")
                                            Dim style As Integer = MsgBoxStyle.YesNo + MsgBoxStyle.Question
                                            Dim msgTitle As String = Title
                                            If ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1) = MsgBoxResult.Yes Then
                                                Exit Function
                                            End If
                                        End If

                                    End If

                                End If
                            End If

                        Next

                    Else

                        'move the floor perpendiculary to y-axis
                        For Each pl As TDBPlanLine In Lines
                            'move p0 on p1 y-axis
                            m = pl.p1.x - pl.p0.x
                            q = pl.p1.y - pl.p0.y
                            ' Mirrors the vertical case: yring and yring2 are the extended line's
                            ' y at the x of each edge end. A vertical line (m = 0) gives
                            ' non-finite values and is skipped by the spread test.
                            yring = pl.p0.y + (p0.x - pl.p0.x) / m * q
                            yring2 = pl.p0.y + (p1.x - pl.p0.x) / m * q

                            'line is parallel to y-axis
                            If Math.Abs(yring - yring2) <= SlopeTolerance Then

                                'check maximum movement
                                If (p0.y <> yring) And Math.Abs(p0.y - yring) < MaxMoveTolerance Or _
                                            (p1.y <> yring2) And Math.Abs(p1.y - yring2) < MaxMoveTolerance Then

                                    ' Counted under the same rule as the vertical case, using y
                                    ' offsets instead of x.
                                    CnRError += 1

                                    Dim res As MsgBoxResult = MsgBoxResult.Yes

                                    If Correct Then

                                        If Not Silent Then
                                            UnselectAll()
                                            SelectedFloors.Add(f, False)
                                            f.Selected = True
                                            SelectedLines.Add(pl)
                                            pl.Selected = True
                                            ' As in the vertical case, the distance shown is taken
                                            ' to the y of the line's first endpoint, not to yring.
                                            Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg069") & floor_name & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg070") & FormatStd(Math.Abs(p0.y - pl.p0.y)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg071")
                                            Dim style As Integer = MsgBoxStyle.YesNoCancel + MsgBoxStyle.Exclamation
                                            Dim msgTitle As String = Title
                                            res = ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                                        End If

                                        ' Only the y values of the two corners change; an edge at
                                        ' y 0 matched with a flat line at y 1.5 is lifted to 1.5
                                        ' at both ends.
                                        If res = MsgBoxResult.Yes Then
                                            f.Points(i).y = yring
                                            f.Points(fidx0).y = yring2
                                        End If

                                        If res = MsgBoxResult.Cancel Then
                                            Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg072")
                                            Dim style As Integer = MsgBoxStyle.YesNo + MsgBoxStyle.Question
                                            Dim msgTitle As String = Title
                                            If ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1) = MsgBoxResult.Yes Then
                                                Exit Function
                                            End If
                                        End If

                                    End If

                                End If
                            End If

                        Next
                    End If

                Next

            Else

                ' A non-rectangular floor is counted once, and none of its edges are checked.
                NonRectangular += 1

            End If

        Next

        ' The returned count covers matched edge-line pairs only; non-rectangular floors are
        ' reported separately and are not included.
        Dim lc As Integer = CnRError

        If Not Silent Then
            If NonRectangular > 0 Then
                ' Floors are retested with IsRectangle to rebuild the selection, so it reflects
                ' their shape after any moves above. This message uses a fixed title instead of
                ' Title.
                UnselectAll()
                For Each f As TDBFloor In Floors
                    If Not f.IsRectangle(SlopeTolerance) Then
                        SelectedFloors.Add(f, False)
                        f.Selected = True
                    End If
                Next
                Dim Msg As String = Trim(Str(NonRectangular)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg073")
                Dim style As Integer = MsgBoxStyle.OkOnly
                Dim msgTitle As String = "3DMacro"
                ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
            End If

            If lc = 0 Then
                Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg074")
                Dim style As Integer = MsgBoxStyle.Information
                Dim msgTitle As String = Title
                ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
            Else
                If Correct Then
                    Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg075") & Trim(Str(lc)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg076")
                    Dim style As Integer = MsgBoxStyle.Information
                    Dim msgTitle As String = Title
                    ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                Else
                    Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg077") & Trim(Str(lc)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg078") & Chr(13) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg079")
                    Dim style As Integer = MsgBoxStyle.Question + MsgBoxStyle.YesNo
                    Dim msgTitle As String = Title
                    Dim res As MsgBoxResult = ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                    If res = MsgBoxResult.Yes Then
                        ' The rerun's count is discarded; this call returns the check-only count.
                        checkup_floors_position(True, False, Title)
                    End If
                End If
            End If
        End If

        'silent correction
        If Silent And Not Correct Then
            ' As in the intersection check, a silent check-only run still asks here, and Yes
            ' reruns with correction and no further prompts.
            If lc > 0 Then
                Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg080") & Trim(Str(lc)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg081") & Chr(13) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg082")
                Dim style As Integer = MsgBoxStyle.Question + MsgBoxStyle.YesNo
                Dim msgTitle As String = Title
                Dim res As MsgBoxResult = ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                If res = MsgBoxResult.Yes Then
                    checkup_floors_position(True, True, Title)
                End If
            End If

        End If

        Return lc

    End Function

    'checkup_planlines_vertices()
    'summary move all planlines (cone of measure tolerance from the wall) 
    Public Function checkup_planlines_vertices(ByVal Correct As Boolean, ByVal Silent As Boolean, ByVal Title As String) As Integer

        ' Both tolerances are compared with squared distances: tol = 0.1 is a distance of about
        ' 0.316, and tol2 = 0.00001 about 0.00316. Endpoints between the two count as near misses;
        ' closer ones count as already joined.
        Const tol As Single = 0.1
        Const tol2 As Single = 0.00001
        Dim lc As Integer

        ' With Correct the scan repeats until a whole pass finds nothing, because snapping can
        ' bring other endpoints into or out of range; without it, one pass runs. A correcting call
        ' therefore returns 0 whenever it finishes.
        Do
            lc = 0

            ' Every ordered pair of distinct plan lines is compared on all four endpoint
            ' combinations, so each near pair of plan-line endpoints is counted twice, once from
            ' each side.
            For i As Integer = 0 To Lines.Count - 1
                Dim pl1 As TDBPlanLine = Lines(i)

                For j As Integer = 0 To Lines.Count - 1
                    'solo se l'indice è diverso e quindi linee distinte
                    If j <> i Then
                        Dim pl2 As TDBPlanLine = Lines(j)
                        Dim d2 As Single

                        'p0 p0
                        d2 = SquaredDistanceBetween(pl1.p0.Point, pl2.p0.Point)
                        ' Example: pl1.p0 at (0, 0) and pl2.p0 at (0.2, 0.1) give d2 = 0.05,
                        ' inside (0.00001, 0.1), so it counts. Correcting snaps every endpoint
                        ' within squared distance 0.1 of (0.2, 0.1), pl1.p0 included, onto it, and
                        ' the next pass finds d2 = 0.
                        If d2 > tol2 And d2 < tol Then
                            lc += 1

                            ' The other line's endpoint is the snap target, so it is pl1's
                            ' endpoint and its close neighbours that move.
                            If Correct Then _move_all_vertices(pl2.p0, tol)

                        End If
                        'p0 p1
                        d2 = SquaredDistanceBetween(pl1.p0.Point, pl2.p1.Point)
                        If d2 > tol2 And d2 < tol Then
                            lc += 1
                            If Correct Then _move_all_vertices(pl2.p1, tol)
                        End If
                        'p1 p0
                        d2 = SquaredDistanceBetween(pl1.p1.Point, pl2.p0.Point)
                        If d2 > tol2 And d2 < tol Then
                            lc += 1
                            If Correct Then _move_all_vertices(pl2.p0, tol)
                        End If
                        'p1 p1
                        d2 = SquaredDistanceBetween(pl1.p1.Point, pl2.p1.Point)
                        If d2 > tol2 And d2 < tol Then
                            lc += 1
                            If Correct Then _move_all_vertices(pl2.p1, tol)
                        End If

                    End If
                Next
                ' Each plan-line endpoint is also compared with every reference-line endpoint. The
                ' reference endpoint is the snap target, so nearby plan lines move onto the
                ' reference line; reference lines are never compared with each other here.
                For Each rl As TDBReferenceLine In RefLines
                    Dim d2 As Single

                    d2 = SquaredDistanceBetween(pl1.p0.Point, rl.p0.Point)
                    If d2 > tol2 And d2 < tol Then
                        lc += 1
                        If Correct Then _move_all_vertices(rl.p0, tol)
                    End If
                    d2 = SquaredDistanceBetween(pl1.p0.Point, rl.p1.Point)
                    If d2 > tol2 And d2 < tol Then
                        lc += 1
                        If Correct Then _move_all_vertices(rl.p1, tol)
                    End If
                    d2 = SquaredDistanceBetween(pl1.p1.Point, rl.p0.Point)
                    If d2 > tol2 And d2 < tol Then
                        lc += 1
                        If Correct Then _move_all_vertices(rl.p0, tol)
                    End If
                    d2 = SquaredDistanceBetween(pl1.p1.Point, rl.p1.Point)
                    If d2 > tol2 And d2 < tol Then
                        lc += 1
                        If Correct Then _move_all_vertices(rl.p1, tol)
                    End If
                Next
            Next
        Loop While Correct And lc > 0

        ' When a check-only pass finds defects, the question is shown even if Silent. Yes reruns
        ' with correction and keeps the Silent setting, and the rerun's result is discarded.
        If Not Correct Then
            If lc = 0 Then
                If Not Silent Then
                    Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg083")
                    Dim style As Integer = MsgBoxStyle.Information
                    Dim msgTitle As String = Title
                    ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
                End If
            Else
                Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg084") & Trim(Str(lc)) & Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg085")
                Dim style As Integer = MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo
                Dim msgTitle As String = Title
                If ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1) = MsgBoxResult.Yes Then
                    checkup_planlines_vertices(True, Silent, Title)
                End If
            End If
        Else
            ' A correcting run only reports completion, since its last pass always ends with zero
            ' defects.
            If Not Silent Then
                Dim Msg As String = Language.GetFromDictionary("TDBPlan", "TDBPlan_Msg086")
                Dim style As Integer = MsgBoxStyle.Information
                Dim msgTitle As String = Title
                ShowMessage.ShowMsg(Msg, style, msgTitle, False, False, -1)
            End If
        End If

        Return lc
    End Function

    ''' <summary>
    ''' Moves every plan-line and reference-line endpoint whose squared distance to p is above 0 and
    ''' below tol2 onto p. The &gt; 0 test skips p itself and endpoints already coincident with it.
    ''' The caller passes its 0.1 bound here, not 0.00001, so endpoints too close to be counted are
    ''' still gathered onto p.
    ''' </summary>
    Private Sub _move_all_vertices(ByVal p As TDBPoint, ByVal tol2 As Single)

        Dim d2 As Single
        For Each l As TDBPlanLine In Lines
            d2 = SquaredDistanceBetween(p.Point, l.p0.Point)
            If d2 > 0 And d2 < tol2 Then
                l.p0.Assign(p)
            End If
            d2 = SquaredDistanceBetween(p.Point, l.p1.Point)
            If d2 > 0 And d2 < tol2 Then
                l.p1.Assign(p)
            End If

        Next
        For Each l As TDBReferenceLine In RefLines
            d2 = SquaredDistanceBetween(p.Point, l.p0.Point)
            If d2 > 0 And d2 < tol2 Then
                l.p0.Assign(p)
            End If
            d2 = SquaredDistanceBetween(p.Point, l.p1.Point)
            If d2 > 0 And d2 < tol2 Then
                l.p1.Assign(p)
            End If

        Next

    End Sub

End Class
