' Draws point loads and gives their anchor and tip in a wall's local frame. Picks loads by click,
' either as a square marker or as an arrow segment, or by selection rectangle. Deletes loads and
' applies template, value or load-condition changes to them. After each edit, either the owning
' wall or the model is flagged for update, depending on the wall's Id.
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

Imports Sirio
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports ThemeManagementUI.ThemeManagementUIOperations
Imports _3DMCore


Public Class PointLoadOperations

#Region "VIEW METHODS"

    Public Shared Sub Draw(gr As Drawing.Graphics, pl As TDBPointLoad, scalefactor As Single)

        pl.Draw(gr, Not pl.Selected)
    End Sub
    ''' <summary>
    ''' Returns the anchor and the tip (anchor plus direction), both converted from global
    ''' coordinates into the wall's reference system.
    ''' </summary>
    Public Shared Function GetPointsAsListInWB(ByRef pl As _3DMCore.TDBPointLoad, ByRef wall As Wall) As List(Of Drawing.PointF)
        Dim p1Loc As Vector3F = Nothing
        Dim p2Loc As Vector3F = Nothing

        Dim pts As New List(Of Drawing.PointF)()
        GetPointsInWB(pl, wall, p1Loc, p2Loc)
        pts.Add(p1Loc.GetAsPointF())
        pts.Add(p2Loc.GetAsPointF())
        Return pts
    End Function
    Private Shared Sub GetPointsInWB(pl As TDBPointLoad, ByRef wall As Wall, ByRef p1Loc As Vector3F, ByRef p2Loc As Vector3F)
        p1Loc = pl.GlobalPoint
        ' The tip lies one GlobalDir away from the anchor, so the arrow's length equals the length
        ' of GlobalDir.
        p2Loc = pl.GlobalDir.Sum(pl.GlobalPoint)

        Dim rs As ReferenceSystem = wall.GetReferenceSystem()
        p1Loc = rs.ConvertFromGlobal(p1Loc)
        p2Loc = rs.ConvertFromGlobal(p2Loc)

    End Sub

#End Region


#Region "SELECTION METHODS"

    ''' <summary>
    ''' A load with a nonzero Dir.z is tested as a square of half-side 20 around p0, with the border
    ''' excluded. An in-plane load is tested as a segment from p0 to 100·Dir, within tolerance 10. A
    ''' zero direction never hits. A hit also sets Highlighted.
    ''' </summary>
    Public Shared Function FindElementsSelectable(ByRef pl As TDBPointLoad, ByRef p As TDBPoint, ByRef elementSelectable As Object, ScaleFactor As Single) As Boolean

        elementSelectable = Nothing

        Dim p0 As Vector2F = pl.p0.GetAsVector2F()
        Dim p1 As Vector2F = pl.p1.GetAsVector2F()
        Dim arrowWidth As Single = 100

        If pl.Dir.z <> 0 Then
            ' Corners go (−,−), (+,−), (+,+), (−,+), so they run in order around the square.
            ' Example: p0 (100,50) gives (80,30), (120,30), (120,70), (80,70).
            Dim rect As PointF() = New PointF() {p0.GetAsPointF(), p0.GetAsPointF(), p0.GetAsPointF(), p0.GetAsPointF()}
            arrowWidth = 20
            rect(0).X = rect(0).X - arrowWidth
            rect(1).X = rect(1).X + arrowWidth
            rect(2).X = rect(2).X + arrowWidth
            rect(3).X = rect(3).X - arrowWidth
            rect(0).Y = rect(0).Y - arrowWidth
            rect(1).Y = rect(1).Y - arrowWidth
            rect(2).Y = rect(2).Y + arrowWidth
            rect(3).Y = rect(3).Y + arrowWidth

            If UtilBase.IsInteriorExcludeBorder(rect, p.GetAsPointF()) Then
                pl.Highlighted = True
                elementSelectable = pl
                Return True
            End If
        ElseIf (pl.Dir.x <> 0 Or pl.Dir.y <> 0) Then

            If Not pl.TractionLoad Then
                ' A non-traction load points its segment against Dir. Example: p0 (0,0) with Dir
                ' (1,0) gives p1 (−100,0). A traction load gives (100,0) instead.
                p1 = New Vector2F(pl.p0.x, pl.p0.y, 0, False).Summed(New Vector2F(-pl.Dir.x, -pl.Dir.y, 0, False).MultipliedBy(arrowWidth))
            Else
                p1 = New Vector2F(pl.p0.x, pl.p0.y, 0, False).Summed(New Vector2F(pl.Dir.x, pl.Dir.y, 0, False).MultipliedBy(arrowWidth))

            End If
            If UtilBase.IsAlignedWith(p.GetAsVector2F(), p0, p1, 10) = 1 Then
                pl.Highlighted = True
                elementSelectable = pl
                Return True
            End If
        End If

        Return False
    End Function


    Public Shared Sub Delete(ByRef wall As Wall, ByRef mdl As TDBPointLoad)

        ' For a wall with a negative Id, the load is removed from the model's first wall and the
        ' model is flagged. Otherwise it is removed from this wall and the wall is flagged.
        If wall.Id < 0 Then
            If (DirectCast(mdl.model.Elements.Walls.WallCollection(0), Surface).PointLoads.Contains(mdl)) Then
                DirectCast(mdl.model.Elements.Walls.WallCollection(0), Surface).PointLoads.RemoveObject(mdl)
                mdl.model.SomeToUpdate = True
            End If
        Else
            If DirectCast(wall, Surface).PointLoads.Contains(mdl) Then
                DirectCast(wall, Surface).PointLoads.RemoveObject(mdl)
                DirectCast(wall, Surface).IsToUpdate = True
                'if there is a connection to a node, the relative patch will be updated automatically
            End If
        End If

    End Sub

#End Region

#Region "SNAP METHODS"

    Friend Shared Sub FindElementsSelectableInRectSelection(t As TDBPointLoad, ptsWin() As System.Drawing.PointF, intersectMode As Boolean, ByRef _elementsSelectable As List(Of Object))

        Dim elementSelectable As Object = Nothing
        If FindElementsSelectableInRectSelection(t, ptsWin, intersectMode, elementSelectable) Then
            t.Selected = True
            _elementsSelectable.Add(elementSelectable)
        End If
    End Sub

    ''' <summary>
    ''' Only p0 is checked, so both modes reduce to whether p0 lies inside the rectangle.
    ''' </summary>
    Private Shared Function FindElementsSelectableInRectSelection(t As TDBPointLoad, ptsWin() As System.Drawing.PointF, intersectMode As Boolean, ByRef elementSelectable As Object) As Boolean


        Dim result As Boolean = False

        elementSelectable = Nothing
        Dim checkpoints As New List(Of PointF)()
        checkpoints.Add(t.p0.GetAsPointF())


        If intersectMode Then
            result = False
            For Each checkpoint As PointF In checkpoints
                result = result OrElse UtilBase.IsInterior(ptsWin, checkpoint)
            Next
        Else
            result = True
            For Each checkpoint As PointF In checkpoints
                result = result AndAlso UtilBase.IsInterior(ptsWin, checkpoint)
            Next
        End If

        elementSelectable = Nothing
        If result Then
            elementSelectable = t
        End If

        Return result

    End Function

#End Region


#Region "APPLY TEMPLATE (PASTE)"
    ''' <summary>
    ''' Walks the global selection and applies the template to each non-displacement load only.
    ''' Every selected point load is still flagged for update, whether or not its format changed.
    ''' </summary>
    Public Shared Sub ApplyTemplate(template As LoadPoint)

        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf ModelSelector.ElementsSelected.Item(i) Is TDBPointLoad Then

                Dim pl As TDBPointLoad = ModelSelector.ElementsSelected.Item(i)
                If Not pl.IsDisp Then
                    pl.Format = template
                End If
                If pl.Wall.Id > 0 Then
                    pl.Wall.IsToUpdate = True
                    'if there is a connection to a node, the relative patch will be updated automatically
                Else
                    pl.model.SomeToUpdate = True
                End If


            End If
        Next

    End Sub

    ''' <summary>
    ''' Each item in tdbps is cast to TDBPointLoad by the For Each, so any other type throws
    ''' InvalidCastException. Only displacement loads get the new value, but every load is flagged
    ''' for update.
    ''' </summary>
    Public Shared Sub ApplyDispValue(value As Single, tdbps As List(Of Object))

        For Each pl As TDBPointLoad In tdbps
            If pl.IsDisp Then
                pl.Value = value
            End If
            If pl.Wall.Id > 0 Then
                pl.Wall.IsToUpdate = True
                'if there is a connection to a node, the relative patch will be updated automatically
            Else
                pl.model.SomeToUpdate = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Only displacement loads take the new load condition. The others are just flagged for update.
    ''' </summary>
    Public Shared Sub ApplyloadCondition(Lcond As LoadCondition, tdbps As List(Of Object))

        For Each pl As TDBPointLoad In tdbps
            If pl.IsDisp Then
                pl.LoadCondition = Lcond
            End If
            If pl.Wall.Id > 0 Then
                pl.Wall.IsToUpdate = True
                'if there is a connection to a node, the relative patch will be updated automatically
            Else
                pl.model.SomeToUpdate = True
            End If
        Next

    End Sub

#End Region

End Class
