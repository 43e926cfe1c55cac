Imports _3DMCore
Imports BaseLyr

''' <summary>
''' The guide lines a split of a trace leaves behind (TraceOperations.CutFoundedTrace), added only
''' when the model adds guide lines automatically, as TryAddLineaDiPianta does for a new trace.
''' Points are in the wall's reference system: x along the wall, y the height.
''' </summary>
Partial Public Class GuideLineOperations

    ''' <summary>
    ''' Carries an end of a trace piece to the plan of level: the plan guide lines through the end
    ''' point, in global coordinates.
    ''' </summary>
    Public Shared Sub CarryGuideLinesToSlave(ByVal tr As Trace, ByVal level As TDBFloorLevel, ByVal p As TDBPoint)
        If tr Is Nothing OrElse level Is Nothing OrElse Not tr.model.AutoGuideLines Then Exit Sub
        Dim g As Vector3F = tr.wall.MainReferenceSystem.ConvertToGlobal(New Vector3F(p.x, p.y, 0))
        TryAddPlanGuideLineX(tr.model, g.y, level)
        TryAddPlanGuideLineY(tr.model, g.x, level)
    End Sub

    ''' <summary>
    ''' Puts the vertical guide line of wall w through the point, where the split falls.
    ''' </summary>
    Public Shared Sub SetPointToAllGuideLinesOfWall(ByVal level As TDBFloorLevel, ByVal w As Wall, ByVal p As TDBPoint)
        If w Is Nothing OrElse Not w.model.AutoGuideLines Then Exit Sub
        TryAddWallGuideLineY(w.model, w, p.x)
    End Sub

End Class
