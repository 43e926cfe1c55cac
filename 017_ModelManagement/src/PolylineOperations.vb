' Dispatches the drawing of a polyline trace by view context. The MODEL context goes to the plan
' routine and the SECTIONwb context to the section routine, which also receives the visible window
' bounds. Any other context draws nothing. The visibility check reports every trace as visible.
Imports _3DMCore
Imports BaseLyr
Public Class PolylineOperations
    ''' <summary>
    ''' The viewing bounds are passed on only for SECTIONwb. The MODEL branch gets only the scale
    ''' factor, so no view culling happens on that path.
    ''' </summary>
    Friend Shared Sub Draw(ByRef gr As Graphics, ByRef model As Model, ByRef pline As Trace, ScaleFactor As Single, ViewingXMin As Single,
                           ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single, PreFilterContext As BaseMain.PreFilterContextEnum)
        Select Case (PreFilterContext)
            Case BaseMain.PreFilterContextEnum.MODEL
                DrawPB(gr, model, pline, ScaleFactor)
            Case BaseMain.PreFilterContextEnum.SECTIONwb
                DrawWB(gr, model, pline, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
        End Select
    End Sub
    Private Shared Sub DrawPB(gr As Graphics, model As Model, ByRef trace As Trace, ScaleFactor As Single)

    End Sub
    Private Shared Sub DrawWN(gr As Graphics, ByRef trace As Trace, ScaleFactor As Single)

    End Sub
    ''' <summary>
    ''' Check that the trace is visible in the view.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="ViewingXMin"></param>
    ''' <param name="ViewingXMax"></param>
    ''' <param name="ViewingYMin"></param>
    ''' <param name="ViewingYMax"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Shared Function CheckInclusionInView(tr As Trace, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single) As Boolean
        ' The bounds are never read, so callers that rely on this check never skip a trace.
        Return True
    End Function
    Private Shared Sub DrawWB(gr As Graphics, model As Model, ByRef trace As Trace, ScaleFactor As Single, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single)

    End Sub

    Public Shared Sub Delete(trace As Trace)

    End Sub
End Class
