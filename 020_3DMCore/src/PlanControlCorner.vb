' Makes the plan control respond only to lines touching one corner Point, and shades every line by
' whether its trace carries Ammors. Clicks and double clicks are passed on and re-raised as events
' only when an end of the line is coincident with Point within tolerance 5. The fill is pink when
' the line is selected and light gray otherwise: opaque when CheckLineAdvancedAmmors returns True,
' and alpha 100 when it does not.
Imports System.Drawing.Drawing2D
Imports BaseLyr

Public Class PlanControlCorner
    Inherits _3DMCore.PlanControl

    Public Event LineSelected(line As _3DMCore.TDBPlanLine)
    Public Event LineDoubleClickSelected(line As _3DMCore.TDBPlanLine)
    Public Point As BaseLyr.Vector2F
    Public Advancedints As New TDBAdvancedIntersectionCollection

    Public Overrides Sub PostLineClick(line As _3DMCore.TDBPlanLine, buttons As System.Windows.Forms.MouseButtons)
        ' A click on a line not touching Point is dropped whole, so the base handling never runs
        ' for it either.
        If line.p0.IsCoincidentWith(Point, 5) OrElse line.p1.IsCoincidentWith(Point, 5) Then
            MyBase.PostLineClick(line, buttons)
            RaiseEvent LineSelected(line)
        End If
    End Sub

    Public Overrides Sub PostLineDoubleClick(line As _3DMCore.TDBPlanLine, buttons As System.Windows.Forms.MouseButtons)
        If line.p0.IsCoincidentWith(Point, 5) OrElse line.p1.IsCoincidentWith(Point, 5) Then
            MyBase.PostLineDoubleClick(line, buttons)
            RaiseEvent LineDoubleClickSelected(line)
        End If
    End Sub
    Public Overrides Sub AdoptPlanLine(pl As _3DMCore.TDBPlanLine, ByRef TextBkColor As System.Drawing.Color)
        ' Starts from a clone of the shared black pen, so the shared Pens.Black instance is not
        ' the one handed to the line.
        pl.Adopt(Pens.Black.Clone, 1, False, -1)
        Dim islineammor As Boolean = False

        islineammor = CheckLineAdvancedAmmors(pl.Trace)

        If pl.Selected Then
            If islineammor Then
                pl.Adopt(Brushes.Pink)
            Else
                pl.Adopt(New SolidBrush(Color.FromArgb(100, Color.Pink)))
            End If
        Else
            If islineammor Then
                pl.Adopt(Brushes.LightGray)
            Else
                pl.Adopt(New SolidBrush(Color.FromArgb(100, Color.LightGray)))
            End If
        End If

        TextBkColor = Color.White
    End Sub

    Public Function CheckLineAdvancedAmmors(tr As Trace) As Boolean
        Dim i As Integer
        For i = 0 To Advancedints.Count - 1
            ' Traces are matched by reference and the first match decides; a trace with no entry
            ' reads as False.
            If Advancedints.TDBAdvancedIntersectionCollection(i).Trace Is tr Then
                Return Advancedints.TDBAdvancedIntersectionCollection(i).Ammors
            End If
        Next i
        Return False
    End Function

End Class
