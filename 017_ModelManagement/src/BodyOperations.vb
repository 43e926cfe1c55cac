Option Explicit On
Option Strict On
Imports System.Drawing
Imports _3DMCore
Imports BaseLyr.UtilBase
Imports BaseLyr
Imports BaseLyr.BaseMain

''' <summary>
''' Shared helpers for the bodies of a wall (the triangular elements the mesher makes where a region
''' cannot be split into panels), the same as PanelOperations does for panels: hit tests, rectangle
''' selection, deletion, drawing in the wall-based view and the overlap test of a new body. Points are
''' converted into the wall's reference system and only x and y are kept.
''' </summary>
Public Class BodyOperations

    'controlla se il click mouse ha selezionato un body
    Public Shared Function FindElementsSelectable(ByRef body As Body, ByVal p As TDBPoint, ByRef elementSelectable As Object) As Boolean
        Dim ptsWB() As PointF = GetPointsInWB(body)
        elementSelectable = Nothing
        If IsInterior(ptsWB, p.GetAsPointF) Then
            body.Highlighted = False
            elementSelectable = body
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' As for panels: only in the wall-based context and when ShowLineeDiPianta is set. In intersect
    ''' mode an edge crossing the rectangle or a vertex inside it is a hit, otherwise every vertex must
    ''' be inside. Hits are marked Selected and added once.
    ''' </summary>
    Friend Shared Sub FindElementsSelectableInRectSelection(b As Body, ByRef model As Model, ptsWin() As PointF, intersectMode As Boolean,
                                                        ByRef _elementsSelectable As List(Of Object), _PreFilterContext As PreFilterContextEnum)
        If model.ShowLineeDiPianta = False OrElse _PreFilterContext <> PreFilterContextEnum.WallBased Then Exit Sub
        Dim ptsWB() As PointF = GetPointsInWB(b)
        Dim hit As Boolean
        If intersectMode Then
            For i As Integer = 0 To ptsWB.Length - 1
                Dim j As Integer = (i + 1) Mod ptsWB.Length
                hit = hit OrElse InsideLineRectangle(ptsWin, New Vector2F(ptsWB(i)), New Vector2F(ptsWB(j)))
                hit = hit OrElse IsInterior(ptsWin, ptsWB(i))
            Next
        Else
            hit = True
            For Each w As PointF In ptsWB
                hit = hit AndAlso IsInterior(ptsWin, w)
            Next
        End If
        If hit Then
            b.Selected = True
            If Not _elementsSelectable.Contains(b) Then _elementsSelectable.Add(b)
        End If
    End Sub

    'cancella il body dal modello 3d
    Public Shared Sub Delete(ByRef wall As Wall, ByRef b As Body)
        wall.Elements.Bodies.RemoveObj(b)
    End Sub

    'disegna il body
    Friend Shared Sub Draw(ByRef gr As Graphics, ByRef model As Model, ByRef body As Body, ScaleFactor As Single,
                            ViewingXMin As Single, ViewingXMax As Single,
                            ViewingYMin As Single, ViewingYMax As Single, PreFilterContext As PreFilterContextEnum, showId As Boolean)
        ' Like panels, bodies are drawn only in the wall-based context.
        If PreFilterContext <> PreFilterContextEnum.WallBased Then Exit Sub
        Dim ptsWB() As PointF = GetPointsInWB(body)
        Dim mybrush As Brush
        If body.Selected OrElse body.Highlighted Then
            mybrush = Brushes.Yellow
        Else
            mybrush = New SolidBrush(model.ColorPanel)
        End If
        gr.FillPolygon(mybrush, ptsWB)
        gr.DrawPolygon(Pens.Black, ptsWB)
        If showId Then
            Dim ptsV2F As New Vector2FCollection
            For Each pt As PointF In ptsWB
                ptsV2F.Add(pt.X, pt.Y)
            Next
            ModelDrawer.DrawString(gr, body.Id.ToString, GCentre(ptsV2F).x, GCentre(ptsV2F).y, Brushes.Black, BaseLyr.BaseMain.sfCenter, ScaleFactor, 0)
        End If
    End Sub

    ''' <summary>
    ''' The body's corners in the wall's system, from the computational nodes when the body has them.
    ''' </summary>
    Private Shared Function GetPointsInWB(ByVal body As Body) As PointF()
        Dim nodes() As Node = If(body.ComputationalNode Is Nothing OrElse body.ComputationalNode.Length < body.nNodes, body.Node, body.ComputationalNode)
        Dim pts(body.nNodes - 1) As PointF
        For i As Integer = 0 To body.nNodes - 1
            Dim v As Vector3F = body.Wall.GetReferenceSystem.ConvertFromGlobal(nodes(i).GetAsVector3F)
            pts(i) = New PointF(v.x, v.y)
        Next
        Return pts
    End Function

    ''' <summary>
    ''' Overlap test of a candidate body against the bodies already in the wall, as
    ''' PanelOperations.IsPanelSuperposition does for panels: a vertex or an edge midpoint of one
    ''' strictly inside the other, or a centroid inside the other including its border.
    ''' </summary>
    Public Shared Function IsBodySuperposition(ByVal cnode() As Node, ByVal w As Wall) As Boolean
        Dim pDisp(cnode.Length - 1) As Vector2F
        For i As Integer = 0 To cnode.Length - 1
            pDisp(i) = w.ConvertDispToLocal(cnode(i).GetAsVector3F).GetAsVector2F
        Next
        Dim mids As New List(Of Vector2F)
        For i As Integer = 0 To pDisp.Length - 1
            mids.Add(Midpoint(pDisp(i), pDisp((i + 1) Mod pDisp.Length)))
        Next
        Dim p As Vector2F = Centroid(pDisp)

        For Each b As Body In w.Elements.Bodies
            If b.ComputationalNode Is Nothing Then Continue For
            Dim Ptsb(b.ComputationalNode.Length - 1) As Vector2F
            For i As Integer = 0 To b.ComputationalNode.Length - 1
                Ptsb(i) = w.ConvertDispToLocal(b.ComputationalNode(i).GetAsVector3F).GetAsVector2F
            Next
            For Each po As Vector2F In pDisp
                If IsInteriorExcludeBorder(Ptsb, Ptsb.Length, po) Then Return True
            Next
            If IsInteriorIncludeBorder(Ptsb, Ptsb.Length, p) Then Return True
            If IsInteriorIncludeBorder(pDisp, pDisp.Length, Centroid(Ptsb)) Then Return True
            For Each po As Vector2F In mids
                If IsInteriorExcludeBorder(Ptsb, Ptsb.Length, po) Then Return True
            Next
        Next
        Return False
    End Function

    Private Shared Function Centroid(ByVal pts() As Vector2F) As Vector2F
        Dim x, y As Single
        For Each v As Vector2F In pts
            x += v.x
            y += v.y
        Next
        Return New Vector2F(x / pts.Length, y / pts.Length)
    End Function

End Class
