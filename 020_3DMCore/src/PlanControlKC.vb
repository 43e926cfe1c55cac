''' <summary>
''' Colours plan lines by out-of-plane check results and labels each with its strip's UserID, else
''' its wall Id, else "-" when there is no trace. LimitStateIndex picks the scheme. For 2, the
''' line's strip is looked up in the model and the wall's OOPStressChecker sets for that strip's
''' GroupID are scanned, limited to the set whose AUStatic is OOPStressAUSFilter when a filter is
''' set. For any other index, a trace's stored check state at that index is mapped to a colour.
''' Selected lines get pale fills with alpha-100 text backgrounds, and unselected lines get strong
''' fills with opaque backgrounds.
''' </summary>
Public Class PlanControlKC
    Inherits _3DMCore.PlanControl

    Public LimitStateIndex As Integer
    Public OOPStressAUSFilter As AUStatic

    Public Overrides Function GetPlanLineText(pl As _3DMCore.TDBPlanLine) As String
        Dim t As String = ""
        If Not pl.Trace Is Nothing AndAlso Not pl.Trace.Strip Is Nothing Then
            t = pl.Trace.Strip.UserID
        ElseIf Not pl.Trace Is Nothing Then
            ' Str puts a leading space before a non-negative number, so Trim is needed to get a
            ' bare Id.
            t = Trim(Str(pl.Trace.wall.Id))
        Else
            t = "-"
        End If
        Return t
    End Function
    Public Overrides Sub AdoptPlanLine(pl As _3DMCore.TDBPlanLine, ByRef TextBkColor As System.Drawing.Color)

        Dim NewTrace As Trace
        Dim found As Boolean = False
        Dim Model As Model
        Model = pl.model
        Dim OldTrace As Trace
        OldTrace = pl.Trace
        ' A negative index is clamped to 0 by writing to the field itself, so later calls also see
        ' 0.
        If LimitStateIndex <> 2 Then
            If LimitStateIndex < 0 Then LimitStateIndex = 0
            If Not OldTrace Is Nothing AndAlso Not OldTrace.Strip Is Nothing AndAlso OldTrace.Strip.Traces.Count > 0 Then
                For Each t As Trace In OldTrace.Strip.Traces
                    NewTrace = OldTrace.Strip.Traces(0)
                    ' Takes the first trace in the strip whose state at this index is not
                    ' NotChecked. For example, with traces A (NotChecked) and B (checked left), B
                    ' is used, so A's line shows B's result.
                    If t(LimitStateIndex) <> Trace.OutOfPlaneCheckEnum.NotChecked Then
                        NewTrace = t
                        found = True
                        Exit For
                    End If

                Next
            End If
        End If

        ' With index 2, or with no checked trace in the strip, the line's own trace is used.
        If Not found Then
            NewTrace = OldTrace
        End If


        If pl.Selected Then
            If LimitStateIndex = 2 Then
                Dim str1 As Strip = Nothing
                ' The strip is found by searching Model.Strips for the trace rather than through
                ' OldTrace.Strip.
                For Each st As Strip In Model.Strips
                    If st.Traces.Contains(OldTrace) Then
                        str1 = st
                        Exit For
                    End If

                Next
                If Not str1 Is Nothing Then
                    Dim oop As Boolean = True
                    Dim oopg1 As Boolean = False
                    Dim oopg2 As Boolean = False
                    Dim g2ignore As Boolean = False

                    If Not OldTrace.wall.OOPStressCheckers Is Nothing Then
                        For Each g1 As OOPStressCheckerSet In OldTrace.wall.OOPStressCheckers
                            If OOPStressAUSFilter Is Nothing OrElse OOPStressAUSFilter Is g1.AUStatic Then
                                ' First pass: oopg1 records that any checker has a result, and oop
                                ' turns False at the first safety factor below 1. Neither flag is
                                ' reset between sets, so one failing set marks the whole line.
                                For Each c1 As OOPStressChecker In g1.StressCheckers(str1.GroupID)
                                    If Not c1.Result Is Nothing Then
                                        oopg1 = True
                                        If c1.Result.SafetyFactor < 1 Then
                                            oop = False
                                            Exit For
                                        End If
                                    End If
                                Next

                                ' Second pass: a checker lacking either valid phi sets oopg2 True
                                ' and copies its aus.IgnoreLimit into g2ignore, so the last such
                                ' checker wins. A checker with both phis valid and a factor below
                                ' 1 clears oopg2 and ends the pass.
                                For Each c2 As OOPStressChecker In g1.StressCheckers(str1.GroupID)

                                    If c2.ValidPhiLong AndAlso c2.ValidPhiTranv AndAlso c2.Result.SafetyFactor < 1 Then
                                        oopg2 = False
                                        Exit For
                                    ElseIf Not c2.ValidPhiLong Or Not c2.ValidPhiTranv Then
                                        g2ignore = c2.aus.IgnoreLimit
                                        oopg2 = True
                                    End If
                                Next
                                ' With a filter, only the first matching set is read; without one,
                                ' every set feeds the same flags.
                                If OOPStressAUSFilter IsNot Nothing Then Exit For
                            End If
                        Next

                        ' Example: a checker with factor 1.2 but ValidPhiLong False and
                        ' IgnoreLimit True leaves oop True, yet gives orange. A checker with valid
                        ' phis and factor 0.8 gives pink.
                        If oopg1 = False Then
                            TextBkColor = System.Drawing.Color.FromArgb(100, Color.Blue)
                            pl.Adopt(Brushes.LightGray)
                        ElseIf oopg2 = False Or g2ignore = False Then

                            If oop = True Then
                                TextBkColor = System.Drawing.Color.FromArgb(100, Color.LightGreen)
                                pl.Adopt(Brushes.LightGreen)
                            Else
                                TextBkColor = System.Drawing.Color.FromArgb(100, Color.Pink)
                                pl.Adopt(Brushes.Pink)
                            End If
                        ElseIf oopg2 = True And g2ignore = True Then
                            TextBkColor = System.Drawing.Color.FromArgb(100, Color.Orange)
                            pl.Adopt(Brushes.Orange)
                        End If
                    Else
                        ' A wall with no checker sets is coloured as if it had no results.
                        TextBkColor = System.Drawing.Color.FromArgb(100, Color.Blue)
                        pl.Adopt(Brushes.LightGray)
                    End If
                Else
                    ' A trace that belongs to no strip in the model is drawn in BlanchedAlmond.
                    TextBkColor = System.Drawing.Color.FromArgb(100, Color.Blue)
                    pl.Adopt(Brushes.BlanchedAlmond)
                End If

            Else
                ' A line with no trace is coloured as not checked.
                Select Case If(NewTrace Is Nothing, Trace.OutOfPlaneCheckEnum.NotChecked, NewTrace(LimitStateIndex))
                    Case Trace.OutOfPlaneCheckEnum.NotChecked
                        TextBkColor = System.Drawing.Color.FromArgb(100, Color.White)
                        pl.Adopt(Brushes.LightGray)
                    ' Any side not satisfied is drawn as a failure.
                    Case Trace.OutOfPlaneCheckEnum.CheckBothNotSatisfiedBoth, Trace.OutOfPlaneCheckEnum.CheckedLeftNotSatisfiedLeft, _
                        Trace.OutOfPlaneCheckEnum.CheckedRightNotSatisfiedRight, Trace.OutOfPlaneCheckEnum.CheckedBothNotSatisdiedLeft, _
                        Trace.OutOfPlaneCheckEnum.CheckedBothNotSatisfiedRight
                        TextBkColor = System.Drawing.Color.FromArgb(100, Color.Pink)
                        pl.Adopt(Brushes.Pink)
                    Case Trace.OutOfPlaneCheckEnum.CheckedBothSatisfiedBoth, Trace.OutOfPlaneCheckEnum.CheckedLeftSatisfiedLeft, Trace.OutOfPlaneCheckEnum.CheckedRightSatisfiedRight
                        TextBkColor = System.Drawing.Color.FromArgb(100, Color.LightGreen)
                        pl.Adopt(Brushes.LightGreen)
                    ' Any other state leaves the fill as it was and TextBkColor as the caller
                    ' passed it.
                    Case Else
                End Select

            End If
        Else
            ' Same tests as the selected branch, but with opaque gray, green, red and dark orange.
            ' A trace in no strip gets gray here, not BlanchedAlmond.
            If LimitStateIndex = 2 Then
                Dim str1 As Strip = Nothing
                For Each st As Strip In Model.Strips
                    If st.Traces.Contains(OldTrace) Then
                        str1 = st
                        Exit For
                    End If
                Next
                If Not str1 Is Nothing Then
                    Dim oop As Boolean = True
                    Dim oopg1 As Boolean = False
                    Dim oopg2 As Boolean = False
                    Dim g2ignore As Boolean = False

                    If Not OldTrace.wall.OOPStressCheckers Is Nothing Then

                        For Each g1 As OOPStressCheckerSet In OldTrace.wall.OOPStressCheckers

                            If OOPStressAUSFilter Is Nothing OrElse OOPStressAUSFilter Is g1.AUStatic Then
                                For Each c1 As OOPStressChecker In g1.StressCheckers(str1.GroupID)
                                    If Not c1.Result Is Nothing Then
                                        oopg1 = True
                                        If c1.Result.SafetyFactor < 1 Then
                                            oop = False
                                            Exit For
                                        End If
                                    End If
                                Next
                                For Each c2 As OOPStressChecker In g1.StressCheckers(str1.GroupID)
                                    If c2.ValidPhiLong AndAlso c2.ValidPhiTranv AndAlso c2.Result.SafetyFactor < 1 Then
                                        oopg2 = False
                                        Exit For
                                    ElseIf Not c2.ValidPhiLong Or Not c2.ValidPhiTranv Then
                                        g2ignore = c2.aus.IgnoreLimit
                                        oopg2 = True
                                    End If
                                Next
                                If OOPStressAUSFilter IsNot Nothing Then Exit For
                            End If
                        Next

                        If oopg1 = False Then
                            TextBkColor = System.Drawing.Color.Gray
                            pl.Adopt(Brushes.Gray)
                        ElseIf oopg2 = False Or g2ignore = False Then

                            If oop = True Then
                                TextBkColor = System.Drawing.Color.Green
                                pl.Adopt(Brushes.Green)
                            Else
                                TextBkColor = System.Drawing.Color.Red
                                pl.Adopt(Brushes.Red)
                            End If
                        ElseIf oopg2 = True And g2ignore = True Then
                            TextBkColor = System.Drawing.Color.DarkOrange
                            pl.Adopt(Brushes.DarkOrange)
                        End If

                    Else
                        TextBkColor = System.Drawing.Color.Gray
                        pl.Adopt(Brushes.Gray)
                    End If

                Else
                    TextBkColor = System.Drawing.Color.Gray
                    pl.Adopt(Brushes.Gray)
                End If
            Else
                ' Same mapping as for selected lines. A state matching no case keeps the existing
                ' fill and the caller's TextBkColor.
                Select Case If(NewTrace Is Nothing, Trace.OutOfPlaneCheckEnum.NotChecked, NewTrace(LimitStateIndex))
                    Case Trace.OutOfPlaneCheckEnum.NotChecked
                        TextBkColor = System.Drawing.Color.Gray
                        pl.Adopt(Brushes.Gray)
                    Case Trace.OutOfPlaneCheckEnum.CheckBothNotSatisfiedBoth, Trace.OutOfPlaneCheckEnum.CheckedLeftNotSatisfiedLeft, _
                        Trace.OutOfPlaneCheckEnum.CheckedRightNotSatisfiedRight, Trace.OutOfPlaneCheckEnum.CheckedBothNotSatisdiedLeft, _
                        Trace.OutOfPlaneCheckEnum.CheckedBothNotSatisfiedRight
                        TextBkColor = System.Drawing.Color.Red
                        pl.Adopt(Brushes.Red)
                    Case Trace.OutOfPlaneCheckEnum.CheckedBothSatisfiedBoth, Trace.OutOfPlaneCheckEnum.CheckedLeftSatisfiedLeft, Trace.OutOfPlaneCheckEnum.CheckedRightSatisfiedRight
                        TextBkColor = System.Drawing.Color.Green
                        pl.Adopt(Brushes.Green)
                    Case Else
                End Select

            End If
        End If


    End Sub

End Class
