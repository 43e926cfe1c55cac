' Static helpers for point-load objects (TDBPointLoad). They draw a load, express its two global
' endpoints in a wall's reference system, and hit-test a load against a clicked point or a
' selection window. They also copy a format template onto every selected load. The hit tests
' report a match through a ByRef output and a Boolean result, and the rectangle variant also marks
' the load as selected and collects it.
Imports BaseLyr
Imports _3DMCore

Public Class LineLoadOperations


    Public Shared Sub Draw(ByVal gr As Graphics, ByVal pl As TDBPointLoad, ByVal scalefactor As Single)

        ' The second argument passed to the load's own Draw is the negation of its selection
        ' state.
        pl.Draw(gr, Not pl.Selected)

    End Sub

    ''' <summary>
    ''' Returns exactly two points, p1 then p2, in the wall's reference system, flattened to PointF
    ''' by GetAsPointF.
    ''' </summary>
    Public Shared Function GetPointsAsListInWB(ByRef pl As TDBPointLoad, ByRef wall As Wall) As List(Of PointF)
        Dim res As New List(Of PointF)
        Dim p1Loc As Vector3F = Nothing
        Dim p2Loc As Vector3F = Nothing
        GetPointsInWB(pl, wall, p1Loc, p2Loc)
        res.Add(p1Loc.GetAsPointF)
        res.Add(p2Loc.GetAsPointF)
        Return res
    End Function

    Private Shared Sub GetPointsInWB(ByVal pl As TDBPointLoad, ByRef wall As Wall, ByRef p1Loc As Vector3F, ByRef p2Loc As Vector3F)

        ' GetGlobalPoint fills both endpoints in global coordinates, which the wall's reference
        ' system then converts into its local frame.
        pl.GetGlobalPoint(p1Loc, p2Loc)
        Dim RefSys As ReferenceSystem = wall.GetReferenceSystem
        p1Loc = RefSys.ConvertFromGlobal(p1Loc)
        p2Loc = RefSys.ConvertFromGlobal(p2Loc)

    End Sub

    ''' <summary>
    ''' A click hits when p lies on the line through p0 and p1 within tolerance 10, which is when
    ''' IsAlignedWith returns 1. A hit also sets Highlighted and returns the load itself through
    ''' elementSelectable.
    ''' </summary>
    Public Shared Function FindElementsSelectable(ByRef mdl As TDBPointLoad, ByRef p As TDBPoint, ByRef elementSelectable As Object, ScaleFactor As Single) As Boolean

        ' Cleared first so that a miss always leaves the output as Nothing.
        elementSelectable = Nothing

        Dim Shp() As PointF = {mdl.p0.GetAsPointF, mdl.p1.GetAsPointF}
        If UtilBase.IsAlignedWith(p.GetAsVector2F, mdl.p0.GetAsVector2F, mdl.p1.GetAsVector2F, 10) = 1 Then
            mdl.Highlighted = True
            elementSelectable = mdl
            Return True
        Else
            Return False

        End If

    End Function

    Friend Shared Sub FindElementsSelectableInRectSelection(t As TDBPointLoad, ptsWin() As PointF, intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object), _PreFilterContext As BaseMain.PreFilterContextEnum)
        Dim elementSelectable As Object = Nothing
        ' On a hit the load is marked Selected and appended to the caller's list, so repeated
        ' calls accumulate results.
        If (FindElementsSelectableInRectSelection(t, ptsWin, intersectMode, elementSelectable, CType(1, BaseMain.PreFilterContextEnum))) Then
            t.Selected = True
            _elementsSelectable.Add(elementSelectable)
        End If
    End Sub

    Private Shared Function FindElementsSelectableInRectSelection(t As TDBPointLoad, ptsWin() As PointF, intersectMode As Boolean, ByRef elementSelectable As Object, _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean
        Dim res As Boolean = False
        elementSelectable = Nothing
        Dim pts As New List(Of PointF)
        ' Only p0 is tested, so both modes reduce to whether p0 lies inside the window polygon
        ' ptsWin.
        pts.Add(t.p0.GetAsPointF)
        If intersectMode Then
            ' Intersect mode starts from False and ORs, so any interior point is enough.
            res = False
            For Each pt As PointF In pts
                res = res OrElse UtilBase.IsInterior(ptsWin, pt)
            Next
        Else
            ' Containment mode starts from True and ANDs, so every point must be interior.
            res = True
            For Each pt As PointF In pts
                res = res AndAlso UtilBase.IsInterior(ptsWin, pt)
            Next
        End If
        elementSelectable = Nothing
        If res Then elementSelectable = t
        Return res
    End Function

    Public Shared Sub ApplyTemplate(Model As Model, template As LoadPoint)
        ' Works on the shared ModelSelector selection rather than on Model, and skips entries of
        ' any other type.
        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected(i) Is TDBPointLoad Then
                CType(ModelSelector.ElementsSelected(i), TDBPointLoad).Format = template
            End If
        Next

    End Sub


End Class
