''' <summary>
''' Draws, snaps to, selects and removes reference lines for the model designer. Drawing lays a gray
''' pass over a yellow pass when the line is highlighted or selected. FindSnap tests a cursor point
''' against the endpoints, then the midpoint, then the nearest point on the segment, stopping at the
''' first match. Picking and rectangle selection first check the model's show, lock and select
''' flags, then mark the line Highlighted or Selected. The public rectangle routine hands the
''' geometry to a private overload of the same name.
''' </summary>
Public Class ReferenceLineOperations
    Public Shared Sub Draw(ByVal gr As System.Drawing.Graphics, ByVal t As _3DMCore.TDBReferenceLine, ByVal ScaleFactor As Single, ByVal ViewingXMax As Single, ByVal ViewingYMax As Single)
        If (t.Highlighted Or t.Selected) Then
            ' The yellow pass is drawn before the gray one, so the gray line ends up on top of it.
            t.Adopt(New System.Drawing.Pen(Brushes.Yellow), 5, False, ScaleFactor)
            t.DrawLines(gr, ViewingXMax, ViewingYMax)
        End If
        t.Adopt(New System.Drawing.Pen(Brushes.Gray), 1, False, ScaleFactor)
        t.DrawLines(gr, ViewingXMax, ViewingYMax)
    End Sub

    ''' <summary>
    ''' The order of the tests sets the priority: p0, then p1, then the midpoint, then the nearest
    ''' point. Only the first match is reported. In the endpoint and midpoint cases the ByRef p is
    ''' moved onto the snap's x and y.
    ''' </summary>
    Friend Shared Function FindSnap(ByVal gl As _3DMCore.TDBReferenceLine, ByRef p As _3DMCore.TDBPoint, ByVal toll As Single, ByRef snap As SnapPoint) As Boolean
        Dim ptestPoint As BaseLyr.Vector3F = p.GetAsVector3F

        Dim pp0 As New BaseLyr.Vector3F
        Dim pp1 As New BaseLyr.Vector3F

        Dim ptmid As BaseLyr.Vector3F

        ' Estremi
        pp0 = gl.p0.GetAsVector3F
        pp1 = gl.p1.GetAsVector3F
        ' A candidate matches only when its distance is strictly less than toll, so a point
        ' exactly at the tolerance does not snap.
        If ModelDesigner.SnapSetting.EndPoint AndAlso _
            pp0.Subtracted(ptestPoint).Abs < toll Then
            p.Assign(pp0.x, pp0.y)
            snap.SetSnap(BaseLyr.SnapTypeEnum.EndPoint, p)
            Return True
        End If
        If ModelDesigner.SnapSetting.EndPoint AndAlso _
            pp1.Subtracted(ptestPoint).Abs < toll Then
            p.Assign(pp1.x, pp1.y)
            snap.SetSnap(BaseLyr.SnapTypeEnum.EndPoint, p)
            Return True
        End If

        ' Mezzo
        ptmid = pp0.SummedWith(pp1).MultipliedBy(0.5F)
        If ModelDesigner.SnapSetting.MidlePoint AndAlso _
            ptmid.Subtracted(ptestPoint).Abs < toll Then
            p.Assign(ptmid.x, ptmid.y)
            snap.SetSnap(BaseLyr.SnapTypeEnum.MidlePoint, p)
            Return True
        End If

        Dim pint As New BaseLyr.Vector3F
        ' Nearest
        If ModelDesigner.SnapSetting.NearOrIntersect AndAlso _
            ModelManagement.ModelOperations.IsNear(pp0, pp1, ptestPoint, pint, toll) Then
            snap = New SnapPoint
            snap.SetSnap(BaseLyr.SnapTypeEnum.NearPoint, _
                                New _3DMCore.TDBPoint(pint), _
                                New _3DMCore.TDBPoint(pp0), _
                                New _3DMCore.TDBPoint(pp1))
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' When the lines are hidden or locked, the function returns False before elementSelectable is
    ''' reset, so the caller's value is kept.
    ''' </summary>
    Public Shared Function FindElementsSelectable(ByVal model As _3DMCore.Model, ByRef rl As _3DMCore.TDBReferenceLine, ByRef p As _3DMCore.TDBPoint, ByRef elementSelectable As Object, ByVal ScaleFactor As Single) As Boolean
        If model.ShowRefLines = False Then
            Return False
        End If
        If model.LockRefLines = True Then
            Return False
        End If
        elementSelectable = Nothing
        Dim pp As System.Drawing.PointF() = New System.Drawing.PointF() {rl.p0.GetAsPointF, rl.p1.GetAsPointF}
        ' The pick tolerance scales inversely with ScaleFactor. With ScaleFactor 2 it is 1.5 model
        ' units, which stays about 3 units on screen.
        If BaseLyr.UtilBase.IsAlignedWith(p.GetAsVector2F, rl.p0.GetAsVector2F, rl.p1.GetAsVector2F, 3 / ScaleFactor) = 1 Then
            rl.Highlighted = True
            elementSelectable = rl
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The context decides the scope. GENERIC removes the line from every floor level that contains
    ''' it, the other tested context removes it only from wall, and any other context removes
    ''' nothing.
    ''' </summary>
    Public Shared Sub Delete(ByVal model As _3DMCore.Model, ByVal wall As _3DMCore.Wall, ByVal rf As _3DMCore.TDBReferenceLine, ByVal prefilterContext As BaseLyr.BaseMain.PreFilterContextEnum)
        If prefilterContext = BaseLyr.BaseMain.PreFilterContextEnum.GENERIC Then
            For Each fl As _3DMCore.TDBFloorLevel In model.Levels
                If (fl.ReferenceLines.Contains(rf)) Then
                    fl.ReferenceLines.RemoveObject(rf)
                End If
            Next
        End If

        If prefilterContext = BaseLyr.BaseMain.PreFilterContextEnum.EDITING_VRLS_CONTROL_DEFINITION Then
            If (wall.ReferenceLines.Contains(rf)) Then
                wall.ReferenceLines.RemoveObject(rf)
            End If
        End If
    End Sub

    Friend Shared Sub FindElementsSelectableInRectSelection( _
                                     ByRef model As _3DMCore.Model, _
                                     ByVal t As _3DMCore.TDBReferenceLine, _
                                     ByVal ptsWin() As System.Drawing.PointF, _
                                     ByVal intersectMode As Boolean, _
                                     ByRef _elementsSelectable As System.Collections.Generic.List(Of Object), _
                                     ByVal _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum)

        Dim elementSelectable As Object = Nothing

        If model.ShowRefLines AndAlso model.SelectRefLines AndAlso _
                    FindElementsSelectableInRectSelection(t, ptsWin, intersectMode, elementSelectable, BaseLyr.BaseMain.PreFilterContextEnum.GENERIC) Then
            t.Selected = True
            ' The Contains check stops a line from being listed twice when several selection
            ' passes hit it.
            If Not (_elementsSelectable.Contains(elementSelectable)) Then _elementsSelectable.Add(elementSelectable)
            Return
        End If

    End Sub

    Private Shared Function FindElementsSelectableInRectSelection( _
                                        ByVal t As _3DMCore.TDBReferenceLine, _
                                        ByVal ptsWin() As System.Drawing.PointF, _
                                        ByVal intersectMode As Boolean, _
                                        ByRef elementSelectable As Object, _
                                        ByVal _PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum) As Boolean

        Dim r As Boolean = False

        elementSelectable = Nothing

        ' In intersect mode any overlap with the rectangle is enough. Otherwise both endpoints
        ' must lie inside it.
        If intersectMode Then
            r = BaseLyr.UtilBase.InsideLineRectangle(ptsWin, t.p0.GetAsVector2F, t.p1.GetAsVector2F)
        Else
            r = BaseLyr.UtilBase.InsideRectangle(ptsWin, t.p0.GetAsPointF) AndAlso _
                BaseLyr.UtilBase.InsideRectangle(ptsWin, t.p1.GetAsPointF)
        End If

        elementSelectable = Nothing
        If r Then elementSelectable = t

        Return r

    End Function

End Class
