' Draws a vertex in the irregular-bodies view as a filled triangle made from its first three
' computational nodes, projected into its wall's local plane. Draw does nothing in the WallBoxes
' context. DrawWB picks the colours from the selection and highlight state, and GetPointsInWB
' supplies the three corner points.
Imports _3DMCore
Imports _3DMCore.Vertex
Imports _3DMCore.WallElement
Imports BaseLyr
Imports BaseLyr.BaseMain

<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1705")> _
Public Class VertexOperations
#Region "Draw"
    Friend Shared Sub Draw(ByRef gr As Drawing.Graphics, ByRef model As _3DMCore.Model, ByRef vertex As Vertex, _
                          ByVal ScaleFactor As Single, ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single, _
                          ByVal PreFilterContext As PreFilterContextEnum)
        ' Only the IrregularBodies context draws anything; the WallBoxes case is matched and left
        ' empty.
        Select Case PreFilterContext
            Case PreFilterContextEnum.WallBoxes
            Case PreFilterContextEnum.IrregularBodies
                DrawWB(gr, model, vertex, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax)
        End Select
    End Sub

    Private Shared Sub DrawWB(ByRef gr As Drawing.Graphics, ByRef model As _3DMCore.Model, ByRef vertex As Vertex, _
                                ByRef ScaleFactor As Single, ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single)
        Dim ptsLoc(2) As Vector3F
        Dim ptsWin(2) As Drawing.PointF

        Call GetPointsInWB(vertex, ptsWin)

        'Setting Colours
        Dim BrushVert As Drawing.Brush
        Dim BrushPen As Drawing.Pen
        ' Selected or highlighted vertices are filled yellow with a yellow outline. Any other
        ' vertex gets a new brush from model.ColorPanel with a black outline, and only that brush
        ' is disposed at the end because the others are shared stock objects.
        If vertex.Selected OrElse vertex.Highlighted Then
            BrushVert = Drawing.Brushes.Yellow
            BrushPen = Drawing.Pens.Yellow
        Else
            If vertex.Highlighted Then
                BrushVert = Drawing.Brushes.Yellow
                BrushPen = Drawing.Pens.Black
            Else
                If vertex.Selected Then
                    BrushVert = Drawing.Brushes.Red
                    BrushPen = Drawing.Pens.Black
                Else
                    BrushVert = New Drawing.SolidBrush(model.ColorPanel)
                    BrushPen = Drawing.Pens.Black
                End If
            End If
        End If

        'Painting
        If vertex.Highlighted = True Then
            ' Fills the triangle and strokes two of its edges. The code below then fills it again
            ' and draws the closed outline, which adds the third edge.
            gr.FillPolygon(BrushVert, ptsWin)
            For i As Integer = 0 To 1
                gr.DrawLine(BrushPen, ptsWin(i), ptsWin(i + 1))
            Next
        Else
            gr.FillPolygon(BrushVert, ptsWin)
            For i As Integer = 0 To 1
                gr.DrawLine(BrushPen, ptsWin(i), ptsWin(i + 1))
            Next
        End If
        gr.FillPolygon(BrushVert, ptsWin)
        gr.DrawPolygon(BrushPen, ptsWin)
        If Not (vertex.Selected OrElse vertex.Highlighted) Then BrushVert.Dispose()
    End Sub

    ''' <summary>
    ''' Reads nodes 0 to 2 of the vertex as a WallElement and converts each from global coordinates
    ''' to the wall's reference system. It keeps x and y and drops the local z. pts must already
    ''' hold at least three entries, as DrawWB allocates.
    ''' </summary>
    Private Shared Sub GetPointsInWB(ByRef vertex As Vertex, ByRef pts As Drawing.PointF())
        Dim p0 As Vector3F
        Dim p1 As Vector3F
        Dim p2 As Vector3F
        p0 = New Vector3F(CType(vertex, WallElement).ComputationalNode(0).x, CType(vertex, WallElement).ComputationalNode(0).y, CType(vertex, WallElement).ComputationalNode(0).z)
        p1 = New Vector3F(CType(vertex, WallElement).ComputationalNode(1).x, CType(vertex, WallElement).ComputationalNode(1).y, CType(vertex, WallElement).ComputationalNode(1).z)
        p2 = New Vector3F(CType(vertex, WallElement).ComputationalNode(2).x, CType(vertex, WallElement).ComputationalNode(2).y, CType(vertex, WallElement).ComputationalNode(2).z)

        p0 = CType(vertex, WallElement).Wall.GetReferenceSystem.ConvertFromGlobal(p0)
        p1 = CType(vertex, WallElement).Wall.GetReferenceSystem.ConvertFromGlobal(p1)
        p2 = CType(vertex, WallElement).Wall.GetReferenceSystem.ConvertFromGlobal(p2)

        pts(0) = New Drawing.PointF(p0.x, p0.y)
        pts(1) = New Drawing.PointF(p1.x, p1.y)
        pts(2) = New Drawing.PointF(p2.x, p2.y)
    End Sub
#End Region


End Class
