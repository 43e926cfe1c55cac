' Static helpers for wall panels. They hit-test a click or a selection window against a panel's
' outline in its wall's local plane, draw that outline with a fill chosen by selection, group and
' error flags, and remove a panel from its wall and mesh. They also run overlap and rectangularity
' checks and build display strings. GetPointsInWB is the shared first step for hit-testing and
' drawing: it projects four corner nodes into the wall reference system and returns them as
' PointF. Rectangle selection and drawing only do work in the WallBased prefilter context, and
' selection state is kept on the panel itself (Selected, Highlighted) and in the caller's list.
Option Explicit On
Option Strict On
Imports System.Drawing
Imports _3DMCore
Imports System.Drawing.Drawing2D
Imports BaseLyr.UtilBase
Imports BaseLyr
Imports BaseLyr.BaseMain

''' <summary>
''' Mixes Shared helpers with two instance functions (SomePanelsNoRectangol,
''' ShowPanelsIdNoRectangol), so those two need a PanelOperations instance to be called.
''' </summary>
Public Class PanelOperations

    'controlla se il click mouse ha selezionato una muratura
    Public Shared Function FindElementsSelectable(ByRef Panel As Panel, ByVal p As TDBPoint, ByRef elementSelectable As Object) As Boolean
        ' The click point p must already be in the same wall-local coordinates that GetPointsInWB
        ' produces, because it is compared directly against the projected outline.
        Dim myReturn As Boolean = False
        Dim ptsWB(3) As PointF 'Point Wall Based

        GetPointsInWB(Panel, ptsWB)
        ' Reset before the test so the caller gets Nothing on a miss instead of a value left over
        ' from an earlier call.
        elementSelectable = Nothing
        If IsInterior(ptsWB, p.GetAsPointF) Then
            Panel.Highlighted = False
            elementSelectable = Panel
            myReturn = True
        End If
        ptsWB = Nothing

        Return myReturn
    End Function

    Friend Shared Sub FindElementsSelectableInRectSelection(p As Panel, ByRef model As Model, ptsWin() As PointF, intersectMode As Boolean, _
                                                        ByRef _elementsSelectable As List(Of Object), _PreFilterContext As PreFilterContextEnum)
        ' The private helper fills this scratch list. Each panel in it is then marked Selected and
        ' appended to the caller's list only if absent, so repeated window selections never add
        ' duplicates.
        Dim currentElementsSelectable As New List(Of Object)

        ' Nothing is selected while model.ShowLineeDiPianta is False, even in WallBased context.
        If model.ShowLineeDiPianta = True AndAlso FindElementSelectableInRectSelection(p, ptsWin, intersectMode, currentElementsSelectable, _PreFilterContext) = True Then
            ' The helper only ever adds the panel p, so casting each Object back to Panel holds.
            For Each panel As Panel In currentElementsSelectable
                panel.Selected = True
                If _elementsSelectable.Contains(panel) = False Then
                    _elementsSelectable.Add(panel)
                End If
            Next
        End If
    End Sub

    Private Shared Function FindElementSelectableInRectSelection(p As Panel, ptsWin() As PointF, intersectMode As Boolean, _
                                                        ByRef currentElementsSelectable As List(Of Object), _PreFilterContext As PreFilterContextEnum) As Boolean
        Dim myreturn As Boolean = False
        Dim ptsWB(3) As PointF 'Point Wall Based


        ' In any context other than WallBased the function returns False and leaves the list as it
        ' was.
        If _PreFilterContext = PreFilterContextEnum.WallBased Then
            ' Cleared first so the list holds at most this one panel after the test.
            currentElementsSelectable.Clear()
            GetPointsInWB(p, ptsWB)
            ' Intersect mode: the panel qualifies if any of its four edges meets the window or any
            ' corner lies inside it. For i = 3 the edge wraps from ptsWB(3) back to ptsWB(0),
            ' closing the quadrilateral.
            If intersectMode = True Then
                For i As Integer = 0 To ptsWB.Count - 1
                    If i < ptsWB.Count - 1 Then
                        myreturn = myreturn OrElse InsideLineRectangle(ptsWin, New Vector2F(ptsWB(i)), New Vector2F(ptsWB(i + 1)))
                    Else
                        myreturn = myreturn OrElse InsideLineRectangle(ptsWin, New Vector2F(ptsWB(i)), New Vector2F(ptsWB(0)))
                    End If
                Next
                For Each w As PointF In ptsWB
                    myreturn = myreturn OrElse IsInterior(ptsWin, w)
                Next
            Else
                ' Containment mode starts True and ANDs each corner, so all four corners must lie
                ' inside ptsWin. One outside corner makes the result False.
                myreturn = True
                For Each w As PointF In ptsWB
                    myreturn = myreturn AndAlso IsInterior(ptsWin, w)
                Next
            End If
            If myreturn = True Then
                currentElementsSelectable.Add(p)
            End If
            ' Re-derived from the list, which holds p exactly when myreturn was True.
            myreturn = currentElementsSelectable.Count > 0
        End If

        Return myreturn
    End Function

    'cancella la muratura dal modello 3d
    Public Shared Sub Delete(ByRef wall As Wall, ByRef p As Panel)

        ' The panel is removed from the wall first, then any mesh regions that still point to it
        ' are removed.
        wall.Elements.Panels.RemoveObj(p)

        If Not p.Region Is Nothing Then
            ' Walks backwards so that RemoveObj does not shift the regions still to be visited. A
            ' match is made by panel Id, not by reference.
            For r As Integer = p.Region.Mesh.Count - 1 To 0 Step -1
                Dim Reg As TDBMeshRegion = CType(p.Region.Mesh.WBRegionCollection(r), TDBMeshRegion)
                If Not Reg Is Nothing AndAlso Not Reg.Panel Is Nothing AndAlso Reg.Panel.Id = p.Id Then
                    p.Region.Mesh.RemoveObj(Reg)
                End If
            Next
        End If
    End Sub

    'disegna la muratura
    Friend Shared Sub Draw(ByRef gr As Graphics, ByRef model As Model, ByRef panel As Panel, ScaleFactor As Single, _
                            ViewingXMin As Single, ViewingXMax As Single, _
                            ViewingYMin As Single, ViewingYMax As Single, PreFilterContext As PreFilterContextEnum, showId As Boolean)
        ' The None and LineeDiPianta cases draw nothing. Only WallBased dispatches to DrawWB.
        Select Case PreFilterContext
            Case PreFilterContextEnum.None
            Case PreFilterContextEnum.LineeDiPianta

            Case PreFilterContextEnum.WallBased
                DrawWB(gr, model, panel, ScaleFactor, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax, showId)

        End Select
    End Sub

    Private Shared Sub DrawWB(ByRef gr As Graphics, ByRef model As Model, ByRef panel As Panel, ByRef ScaleFactor As Single, ViewingXMin As Single, ViewingXMax As Single, ViewingYMin As Single, ViewingYMax As Single, showId As Boolean)
        Dim ptsWB(3) As PointF 'Point Wall Based
        Dim Ptscn(3) As BaseLyr.Vector3F

        Dim mybrush As Brush
        Dim myPen As Pen
        Dim myGroup As ElementGroup = Nothing


        GetPointsInWB(panel, ptsWB)

        ' Fill priority: selected or highlighted gives yellow. Otherwise a MaschioMurario group
        ' shown with ShowMaschi gets a DiagonalCross hatch, and a FasciaMuraria group shown with
        ' ShowFasce gets a ForwardDiagonal hatch. After that come the error colours, and finally
        ' model.ColorPanel. BelowToGroup fills myGroup by reference.
        If panel.Selected = True OrElse panel.Highlighted = True Then
            mybrush = Brushes.Yellow
            myPen = Pens.Yellow
        ElseIf BelowToGroup(myGroup, panel) = True AndAlso model.ShowMaschi = True AndAlso myGroup.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario Then
            Dim _colorMask As Color = myGroup.my_color
            If myGroup.Selected = True Then
                _colorMask = Color.Yellow
            End If
            Dim _colorPanel As Color = model.ColorPanel
            ' Inside the hatch branches IsNoRectDebug is checked last, so it wins over IsNoRect.
            ' In the solid branches below, IsNoRect is tested first and wins instead.
            If panel.IsNoRect = True Then
                _colorPanel = panel.GetColorError(False)
            End If
            If panel.IsNoRectDebug = True Then
                _colorPanel = panel.GetColorError(True)
            End If
            ' The hatch foreground is the group colour, or yellow when the group is selected. The
            ' background is the panel colour or its error colour.
            mybrush = New HatchBrush(HatchStyle.DiagonalCross, _colorMask, _colorPanel)
            myPen = Pens.Black
        ElseIf BelowToGroup(myGroup, panel) = True AndAlso model.ShowFasce = True AndAlso myGroup.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria Then
            Dim _colorMask As Color = myGroup.my_color
            If myGroup.Selected = True Then
                _colorMask = Color.Yellow
            End If
            Dim _colorPanel As Color = model.ColorPanel
            If panel.IsNoRect = True Then
                _colorPanel = panel.GetColorError(False)
            End If
            If panel.IsNoRectDebug = True Then
                _colorPanel = panel.GetColorError(True)
            End If
            mybrush = New HatchBrush(HatchStyle.ForwardDiagonal, _colorMask, _colorPanel)
            myPen = Pens.Black
        ElseIf panel.IsNoRect = True Then
            mybrush = New SolidBrush(panel.GetColorError(False))
            myPen = Pens.Black
        ElseIf panel.IsNoRectDebug = True Then
            mybrush = New SolidBrush(panel.GetColorError(True))
            myPen = Pens.Black
        Else
            mybrush = New SolidBrush(model.ColorPanel)
            myPen = Pens.Black
        End If

        gr.FillPolygon(mybrush, ptsWB)
        gr.DrawPolygon(myPen, ptsWB)
        ' Brushes.Yellow is a shared system brush and must not be disposed. Every other branch
        ' creates a new brush owned by this method.
        If mybrush IsNot Brushes.Yellow Then mybrush.Dispose()

        ' The corners are copied into a Vector2FCollection only to compute the centroid that
        ' positions the Id label.
        Dim ptsV2F As New Vector2FCollection
        For Each pts As PointF In ptsWB
            ptsV2F.Add(pts.X, pts.Y)
        Next

        If showId Then
            ' GCentre is evaluated twice, once for x and once for y. The label is drawn centred,
            ' scaled by ScaleFactor, with panel.B passed to DrawString.
            ModelDrawer.DrawString(gr, panel.Id.ToString, GCentre(ptsV2F).x, GCentre(ptsV2F).y, Brushes.Black, BaseLyr.BaseMain.sfCenter, ScaleFactor, panel.B)
        End If
    End Sub

    Private Shared Sub GetPointsInWB(ByRef panel As Panel, ByRef pts() As PointF)
        Dim PtsIn As Vector3F
        Dim PtsFin As Vector3F
        Dim PtsSin As Vector3F
        Dim PtsSfin As Vector3F

        ' Computational nodes are preferred when at least four exist. Otherwise Node(0..3) is
        ' used, so one of the two sets must have four entries. The output order follows the node
        ' order, and FillPolygon relies on that order tracing the outline.
        If panel.ComputationalNode Is Nothing OrElse panel.ComputationalNode.Count < 4 Then
            PtsIn = New Vector3F(panel.Node(0).x, panel.Node(0).y, panel.Node(0).z)
            PtsFin = New Vector3F(panel.Node(1).x, panel.Node(1).y, panel.Node(1).z)
            PtsSin = New Vector3F(panel.Node(2).x, panel.Node(2).y, panel.Node(2).z)
            PtsSfin = New Vector3F(panel.Node(3).x, panel.Node(3).y, panel.Node(3).z)
        Else
            PtsIn = New Vector3F(panel.ComputationalNode(0).x, panel.ComputationalNode(0).y, panel.ComputationalNode(0).z)
            PtsFin = New Vector3F(panel.ComputationalNode(1).x, panel.ComputationalNode(1).y, panel.ComputationalNode(1).z)
            PtsSin = New Vector3F(panel.ComputationalNode(2).x, panel.ComputationalNode(2).y, panel.ComputationalNode(2).z)
            PtsSfin = New Vector3F(panel.ComputationalNode(3).x, panel.ComputationalNode(3).y, panel.ComputationalNode(3).z)
        End If

        ' Converts each corner from global coordinates into the wall's reference system. Only x
        ' and y are kept afterwards, so z in the wall frame is dropped.
        PtsIn = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsIn)
        PtsFin = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsFin)
        PtsSin = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsSin)
        PtsSfin = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsSfin)

        pts(0) = New PointF(PtsIn.x, PtsIn.y)
        pts(1) = New PointF(PtsFin.x, PtsFin.y)
        pts(2) = New PointF(PtsSin.x, PtsSin.y)
        pts(3) = New PointF(PtsSfin.x, PtsSfin.y)
    End Sub

  
    'restituisce gli estremi del panel in Xmin, Ymin ,Xmax, Ymax
    Public Shared Sub GetExtremeAbscissa(ByRef panel As Panel, ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)

        ' Always uses Node, never ComputationalNode, so these bounds can differ from the outline
        ' drawn by DrawWB when computational nodes exist.
        Dim PtsIn As New BaseLyr.Vector3F(panel.Node(0).x, panel.Node(0).y, panel.Node(0).z)
        Dim PtsFin As New BaseLyr.Vector3F(panel.Node(1).x, panel.Node(1).y, panel.Node(1).z)
        Dim PtsSin As New BaseLyr.Vector3F(panel.Node(2).x, panel.Node(2).y, panel.Node(2).z)
        Dim PtsSfin As New BaseLyr.Vector3F(panel.Node(3).x, panel.Node(3).y, panel.Node(3).z)
        PtsIn = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsIn)
        PtsFin = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsFin)
        PtsSin = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsSin)
        PtsSfin = panel.Wall.GetReferenceSystem.ConvertFromGlobal(PtsSfin)

        ' Example: local x values 0, 2, 2, 0 give Xmin 0 and Xmax 2. The y bounds are found the
        ' same way.
        Xmin = Min(PtsIn.x, PtsFin.x, PtsSin.x, PtsSfin.x)
        Ymin = Min(PtsIn.y, PtsFin.y, PtsSin.y, PtsSfin.y)
        Xmax = Max(PtsIn.x, PtsFin.x, PtsSin.x, PtsSfin.x)
        Ymax = Max(PtsIn.y, PtsFin.y, PtsSin.y, PtsSfin.y)

    End Sub

    ''' <summary>
    ''' Linear scan over every group in the panel's model that returns the first group containing p.
    ''' On False, group is left unchanged.
    ''' </summary>
    Public Shared Function BelowToGroup(ByRef group As ElementGroup, p As Panel) As Boolean
        For Each g As ElementGroup In p.model.Elements.ElementGroups
            If g.Panels.Contains(p) Then
                group = g
                Return True
            End If
        Next
        Return False
    End Function


    Public Shared Function CheckLevelGroup(group As ElementGroup, _p As Panel) As Boolean
        ' A null or empty group passes. Otherwise the result is True only when the first panel in
        ' the group and _p share the same UpLevel object (a reference comparison, not value
        ' equality).
        If Not group Is Nothing AndAlso Not group.Panels Is Nothing AndAlso group.Panels.Count > 0 Then

            If CType(group.Panels.First, Panel).Region.Trace.UpLevel IsNot _p.Region.Trace.UpLevel Then
                Return False
            End If
        End If
        Return True
    End Function

    'verica se il panel indicato dal nodo è sovrapposto a qualche arco
    Public Shared Function IsPanelSuperpositionOverArches(ByVal node() As Node, ByVal w As Wall) As Boolean
        Dim Ptsp(3) As BaseLyr.Vector2F
        Dim pDisp(3) As BaseLyr.Vector2F
        Dim p As BaseLyr.Vector2F

        ' Corners are projected with ConvertToLocal, and only their centroid p is tested against
        ' the arches.
        For i As Integer = 0 To 3
            pDisp(i) = w.ConvertToLocal(node(i).GetAsVector3F).GetAsVector2F
        Next
        Dim PtsTot As New List(Of BaseLyr.Vector2F)
        For i As Integer = 0 To pDisp.Count - 1
            If i < pDisp.Count - 1 Then
                PtsTot.Add(BaseLyr.UtilBase.Midpoint(pDisp(i), pDisp(i + 1)))
            End If
            If i = pDisp.Count - 1 Then
                PtsTot.Add(BaseLyr.UtilBase.Midpoint(pDisp(i), pDisp(0)))
            End If
        Next
        p = BaseLyr.UtilBase.GCentre(pDisp(0), pDisp(1), pDisp(2), pDisp(3))

        For Each Tr As _3DMCore.Trace In w.Traces
            For Each R As TDBGeometryRegion In Tr.Regions
                If R.IsArch Then

                    ' Only the first four points of each arch region are used as its polygon. A
                    ' centroid on the border counts as overlapping.
                    For i As Integer = 0 To 3
                        Ptsp(i) = R.Points.TDBPointCollection(i).GetAsVector2F
                    Next

                    If UtilBase.IsInteriorIncludeBorder(Ptsp, Ptsp.Count, p) Then Return True

                End If
            Next
        Next

        Return False
    End Function

    Public Shared Function IsPanelSuperposition(ByVal cnode() As Node, ByVal w As Wall) As Boolean
        Dim Ptsp(3) As BaseLyr.Vector2F
        Dim pDisp(3) As BaseLyr.Vector2F
        Dim p As BaseLyr.Vector2F

        ' Both this panel and the existing panels are projected with ConvertDispToLocal, so the
        ' comparisons happen in one shared frame.
        For i As Integer = 0 To 3
            pDisp(i) = w.ConvertDispToLocal(cnode(i).GetAsVector3F).GetAsVector2F
        Next
        Dim PtsTot As New List(Of BaseLyr.Vector2F)
        ' Collects the four edge midpoints. For i = 3 the edge wraps to pDisp(0), giving the edges
        ' 0-1, 1-2, 2-3 and 3-0.
        For i As Integer = 0 To pDisp.Count - 1
            If i < pDisp.Count - 1 Then
                PtsTot.Add(BaseLyr.UtilBase.Midpoint(pDisp(i), pDisp(i + 1)))
            End If
            If i = pDisp.Count - 1 Then
                PtsTot.Add(BaseLyr.UtilBase.Midpoint(pDisp(i), pDisp(0)))
            End If
        Next
        p = BaseLyr.UtilBase.GCentre(pDisp(0), pDisp(1), pDisp(2), pDisp(3))

        ' Each existing panel needs at least four computational nodes. The first test that hits
        ' returns True, so the order of the tests only affects speed.
        For Each pa As Panel In w.Elements.Panels
            For i As Integer = 0 To 3
                Ptsp(i) = w.ConvertDispToLocal(pa.ComputationalNode(i).GetAsVector3F).GetAsVector2F
            Next
            Dim pCent As BaseLyr.Vector2F = BaseLyr.UtilBase.GCentre(Ptsp(0), Ptsp(1), Ptsp(2), Ptsp(3))

            'verifica se un pannello contiene il vertice di un altro pannello
            For Each po As BaseLyr.Vector2F In pDisp
                ' Vertices and midpoints use the border-excluding test, so panels that merely
                ' share an edge or a corner are not reported. The centre tests include the border.
                If UtilBase.IsInteriorExcludeBorder(Ptsp, Ptsp.Count, po) Then Return True
            Next

            'verifica se un pannello contiene il centro dell'altro
            If UtilBase.IsInteriorIncludeBorder(Ptsp, Ptsp.Count, p) Then Return True

            'verifica se il centro di un pannello è contento da un pannello
            If UtilBase.IsInteriorIncludeBorder(pDisp, pDisp.Count, pCent) Then Return True

            'verifica se il punto medio di un lato di un pannello è contenuto in un altro pannello
            For Each po As BaseLyr.Vector2F In PtsTot
                If UtilBase.IsInteriorExcludeBorder(Ptsp.ToArray, Ptsp.Count, po) Then Return True
            Next

        Next

        Return False
    End Function

    Public Shared Function IsRectangol(p As Panel, tol As Single, ByRef scarto As Single) As Boolean
        Dim myreturn As Boolean = True
        ' Any node count other than four fails at once with scarto set to -1.
        If p.ComputationalNode.Count <> 4 Then
            scarto = -1
            Return False
        End If
        ' Compares node 0 with node 3 and node 1 with node 2 in x and y, then node 0 with node 1
        ' and node 2 with node 3 in z. The first pair beyond tol returns False with scarto set to
        ' the excess. Example: tol 0.01 and |x0 - x3| = 0.05 give scarto 0.04.
        If Math.Abs(p.ComputationalNode(0).x - p.ComputationalNode(3).x) > tol Then myreturn = False : scarto = Math.Abs(p.ComputationalNode(0).x - p.ComputationalNode(3).x) - tol : Return myreturn
        If Math.Abs(p.ComputationalNode(0).y - p.ComputationalNode(3).y) > tol Then myreturn = False : scarto = Math.Abs(p.ComputationalNode(0).y - p.ComputationalNode(3).y) - tol : Return myreturn

        If Math.Abs(p.ComputationalNode(1).x - p.ComputationalNode(2).x) > tol Then myreturn = False : scarto = Math.Abs(p.ComputationalNode(1).x - p.ComputationalNode(2).x) - tol : Return myreturn
        If Math.Abs(p.ComputationalNode(1).y - p.ComputationalNode(2).y) > tol Then myreturn = False : scarto = Math.Abs(p.ComputationalNode(1).y - p.ComputationalNode(2).y) - tol : Return myreturn

        If Math.Abs(p.ComputationalNode(0).z - p.ComputationalNode(1).z) > tol Then myreturn = False : scarto = Math.Abs(p.ComputationalNode(0).z - p.ComputationalNode(1).z) - tol : Return myreturn
        If Math.Abs(p.ComputationalNode(2).z - p.ComputationalNode(3).z) > tol Then myreturn = False : scarto = Math.Abs(p.ComputationalNode(2).z - p.ComputationalNode(3).z) - tol : Return myreturn

        ' On success scarto is left untouched, so the caller sees whatever it passed in.
        Return myreturn
    End Function

    Public Function SomePanelsNoRectangol(ByRef m As Model) As Boolean
        For Each w As Wall In m.Elements.Walls
            ' Walls with no elements or no panels are skipped. The first panel flagged IsNoRect
            ' ends the scan with True.
            If w.Elements Is Nothing OrElse w.Elements.Panels Is Nothing OrElse w.Elements.Panels.Count = 0 Then
                Continue For
            End If
            For Each p As Panel In w.Elements.Panels
                If p.IsNoRect = True Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function
    Public Function ShowPanelsIdNoRectangol(ByRef m As Model) As String
        Dim myString As String = ""
        ' Returns Nothing when no panel is flagged. Otherwise it returns every flagged Id followed
        ' by ", ", so Ids 3 and 7 give "3, 7, " with a trailing separator.
        If SomePanelsNoRectangol(m) = True Then
            For Each w As Wall In m.Elements.Walls
                For Each p As Panel In w.Elements.Panels
                    If p.IsNoRect = True Then
                        myString &= p.Id.ToString & ", "
                    End If
                Next
            Next
            Return myString
        End If
        Return Nothing
    End Function

    Public Shared Function ReinforcementString(p As FaceElement) As String
        Dim myreturn As String = ""
        ' True means nothing has been written yet. The first name found replaces the string, and
        ' later ones are appended after " - ".
        Dim ListProperiesAreDifference As Boolean = True
        ' With overrides present the order is CAM, Fibers, Material, Thickness. Thickness gets the
        ' "spessore:" label and "cm" only when it comes first. Example: CAM named X plus thickness
        ' 12 give "X - 12".
        If p.OverridingFeatures Is Nothing = False Then
            If p.OverridingFeatures.OverrideCAM = True Then
                myreturn = p.OverridingFeatures.CAM.Name
                ListProperiesAreDifference = False
            End If
            If p.OverridingFeatures.OverrideFibers = True Then
                If ListProperiesAreDifference = True Then
                    myreturn = p.OverridingFeatures.Fibers.Name
                    ListProperiesAreDifference = False
                Else
                    myreturn &= " - " & p.OverridingFeatures.Fibers.Name
                End If
            End If
            If p.OverridingFeatures.OverrideMaterial = True Then
                If ListProperiesAreDifference = True Then
                    myreturn = p.OverridingFeatures.Material.Name
                    ListProperiesAreDifference = False
                Else
                    myreturn &= " - " & p.OverridingFeatures.Material.Name
                End If
            End If
            If p.OverridingFeatures.OverrideThickness = True Then
                If ListProperiesAreDifference = True Then
                    myreturn = "spessore: " & p.OverridingFeatures.Thickness & "cm"
                    ListProperiesAreDifference = False
                Else
                    myreturn &= " - " & p.OverridingFeatures.Thickness
                End If
            End If
        Else
            If p.GetMasonryMaterial Is Nothing = False Then
                ' Without overrides, only material reinforcements whose state is NotApplied are
                ' listed, each suffixed "(da materiale)" and joined by " - ".
                For Each c As OverridingReinforce In p.GetMasonryMaterial.CC
                    If c.ReinforceState = OverridingReinforce.ReinforceStateEnum.NotApplied Then
                        If ListProperiesAreDifference = False Then myreturn &= " - "
                        myreturn &= c.Reinforce.Name & "(da materiale)"
                        ListProperiesAreDifference = False
                    End If
                Next
                
            End If
        End If
        ' When nothing was collected along either path, a single "-" is returned rather than an
        ' empty string.
        If ListProperiesAreDifference = True Then
            myreturn = "-"
        End If
        Return myreturn
    End Function

End Class
