' Renders mesh divider lines, hit-tests them against a point or a selection rectangle, and deletes
' them from their wall. Draw picks a pen from the line's Highlighted, Selected and ErrorState
' flags, and the hit tests are what set those flags. The shared pens are module-wide state that
' every call reads and mutates. Rectangle selection goes through a Friend wrapper that collects
' hits into a caller's list.
Imports _3DMCore
Imports BaseLyr

Public Class MeshDividerLineOperations

    Public Shared MeshDividerLineNormalPen As Pen = New Pen(Color.Gray, 5)
    Public Shared MeshDividerLineErrorPen As Pen = New Pen(Color.Red, 5)
    ''' <summary>
    ''' Captured once at type initialization from the pen's starting width and passed to Adopt as
    ''' the reference width.
    ''' </summary>
    Public Shared MeshDividerLineNormalPenRW As Single = MeshDividerLineNormalPen.Width
    Public Shared MeshDividerLineSelectedPen As Pen = New Pen(Color.Pink, 7)
    Public Shared MeshDividerLineSelectedPenRW As Single = MeshDividerLineSelectedPen.Width
    Public Shared MeshDividerLineHighlightedPen As Pen = New Pen(Color.Yellow, 15)
    Public Shared MeshDividerLineHighlightedPenRW As Single = MeshDividerLineHighlightedPen.Width

    Public Shared Sub Draw(gr As Graphics, mdl As TDBMeshDividerLine, scalefactor As Single, showComputationalModel As Boolean)
        ' Reset on every call because the normal pen is shared and may have been left dotted by an
        ' earlier call with showComputationalModel.
        MeshDividerLineNormalPen.DashStyle = Drawing2D.DashStyle.Dash
        MeshDividerLineSelectedPen.DashStyle = Drawing2D.DashStyle.Dash
        If mdl.Highlighted Then
            ' Drawn immediately as a wide halo, so the selected or normal stroke drawn below lands
            ' on top of it.
            mdl.Adopt(MeshDividerLineHighlightedPen, MeshDividerLineHighlightedPenRW, False, scalefactor)
            gr.DrawLine(mdl.Pen, mdl.p0.x, mdl.p0.y, mdl.p1.x, mdl.p1.y)
        End If
        If mdl.Selected Then
            mdl.Adopt(MeshDividerLineSelectedPen, MeshDividerLineSelectedPenRW, False, scalefactor)
        Else
            If showComputationalModel Then
                MeshDividerLineNormalPen.DashStyle = Drawing2D.DashStyle.Dot
            End If
            mdl.Adopt(MeshDividerLineNormalPen, MeshDividerLineNormalPenRW, False, scalefactor)
        End If
        ' Adopted last, so an errored line gets the red pen even when selected, but with the
        ' normal reference width.
        If mdl.ErrorState Then
            mdl.Adopt(MeshDividerLineErrorPen, MeshDividerLineNormalPenRW, False, scalefactor)
        End If
        If Not mdl.Pen Is Nothing Then gr.DrawLine(mdl.Pen, mdl.p0.x, mdl.p0.y, mdl.p1.x, mdl.p1.y)
    End Sub

    Public Shared Function FindElementsSelectable(ByRef mdl As TDBMeshDividerLine, ByRef p As TDBPoint, ByRef elementSelectable As Object, ScaleFactor As Single) As Boolean
        elementSelectable = Nothing
        Dim arrPtsWin() As System.Drawing.PointF = {mdl.p0.GetAsPointF(), mdl.p1.GetAsPointF()}
        ' Only a return of exactly 1 counts as a hit; a hit also marks the line highlighted for
        ' the next Draw.
        If UtilBase.IsAlignedWith(p.GetAsVector2F, mdl.p0.GetAsVector2F, mdl.p1.GetAsVector2F, ScaleFactor) = 1 Then
            mdl.Highlighted = True
            elementSelectable = mdl
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Sub Delete(ByRef wall As Wall, mdl As TDBMeshDividerLine)

        ' The line leaves the undo list whether or not the wall still holds it.
        UndoAndRedoOperations.RemoveFromUndoList(mdl)

        If wall.MeshDividerLines.Contains(mdl) Then
            wall.MeshDividerLines.RemoveObject(mdl)
        End If

        ' Set even when the line was not in the collection.
        wall.IsToUpdate = True
    End Sub

    Friend Shared Sub FindElementsSelectableInRectSelection(t As TDBMeshDividerLine, ptsWin() As System.Drawing.PointF, intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim elementsSelectable As Object = Nothing
        ' Overload resolution picks the private function because the fourth argument is a single
        ' Object.
        If FindElementsSelectableInRectSelection(t, ptsWin, intersectMode, elementsSelectable, BaseMain.PreFilterContextEnum.RectangleSelection) Then
            t.Selected = True
            _elementsSelectable.Add(elementsSelectable)
        End If
    End Sub

    Private Shared Function FindElementsSelectableInRectSelection(t As TDBMeshDividerLine, ptsWin() As System.Drawing.PointF, intersectMode As Boolean, ByRef elementSelectable As Object, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim ret As Boolean = False
        elementSelectable = Nothing

        ' Win Coord
        Dim pts = New List(Of Drawing.PointF)
        pts.Add(t.p0.GetAsPointF)
        pts.Add(t.p1.GetAsPointF)

        ' Intersect mode hits if the segment crosses the rectangle or either endpoint lies inside;
        ' otherwise both endpoints must lie inside. One endpoint inside and one outside gives True
        ' here but False below.
        If intersectMode Then
            ret = False
            ret = ret OrElse UtilBase.InsideLineRectangle(ptsWin, New Vector2F(pts(0)), New Vector2F(pts(1)))
            For Each pt As Drawing.PointF In pts
                ret = ret OrElse UtilBase.IsInterior(ptsWin, pt)
            Next pt
        Else
            ret = True
            For Each pt As Drawing.PointF In pts
                ret = ret AndAlso UtilBase.IsInterior(ptsWin, pt)
            Next pt
        End If
        elementSelectable = Nothing
        If ret Then elementSelectable = t
        Return ret
    End Function

End Class
