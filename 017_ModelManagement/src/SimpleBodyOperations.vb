' Provides shared operations for the SimpleBody elements held in the compound bodies of the
' model's first wall surface. These cover snapping and hit-testing against their polygons, drawing
' them in plan or in a wall's working buffer, deleting them, rebuilding their nodes after a vertex
' is dragged, filling in missing vertex heights from a plane, and detecting overlaps with other
' bodies or with the viewport. Most routines cast the body to WallElement to read Node (node
' objects) and NodeA (vertex vectors), and they keep InputPoints and UserVertices matching those
' nodes. An edit goes from InputPoints to UserVertices and then to new nodes through updateNodes,
' which sets IsToUpdate. UpdateFloorAmmorsAndCNodes later recomputes floor ammors, computational
' nodes and error state for flagged bodies. The class has no fields of its own and reads shared
' state from ModelDesigner.SnapSetting and ModelSelector.ElementsSelected.
Option Strict Off

Imports System.Drawing
Imports _3DMCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' Every member is Shared, so the class is called like a module and never instantiated; all state
''' it touches lives on the model, the bodies and the selector.
''' </summary>
Public Class SimpleBodyOperations

#Region "FIND SNAP"
    ''' <summary>
    ''' Tries the enabled snap kinds against the body outline and returns on the first hit closer
    ''' than toll. For end points and midpoints it moves p onto the found point and fills the
    ''' caller's snap; for a near-edge hit it builds a new SnapPoint instead and leaves p unchanged.
    ''' </summary>
    Public Shared Function FindSnap(ByVal sb As SimpleBody, _
                                     ByRef p As TDBPoint, _
                                     ByVal toll As Single, _
                                     ByRef snap As SnapPoint) As Boolean

        ' When none of the three snap kinds is enabled the loop is skipped and the function falls
        ' through to False.
        If ModelDesigner.SnapSetting.EndPoint Or ModelDesigner.SnapSetting.MidlePoint Or ModelDesigner.SnapSetting.NearOrIntersect Then

            ' The cursor is lifted to the height of the first node so that, on a level body, the
            ' 3D distances below reduce to plan distances.
            Dim p1 As New Vector3F(p.x, p.y, CType(sb, WallElement).Node(0).z)
            Dim nodeA1 As New Vector3F
            Dim nodeA2 As New Vector3F
            Dim midlePoint As New Vector3F

            ' The loop runs one step past the last index. At j = Count, nodeA1 wraps to NodeA(0),
            ' so the closing edge also gets its midpoint and near tests, while the end-point test
            ' is skipped because vertex 0 was already tried at j = 0. With 4 vertices, j runs 0 to
            ' 4 and the edges are (0,1), (1,2), (2,3) and (3,0).
            For j As Integer = 0 To CType(sb, WallElement).NodeA.Count

                If j > 0 Then
                    ' nodeA2 holds a copy of the previous vertex, so the pair (nodeA2, nodeA1) is
                    ' the current edge; at j = 0 there is no edge yet.
                    nodeA2 = New Vector3F(nodeA1)
                End If
                If j = CType(sb, WallElement).NodeA.Count Then
                    nodeA1 = CType(sb, WallElement).NodeA(0)
                Else
                    nodeA1 = CType(sb, WallElement).NodeA(j)
                    'Check end points
                    If ModelDesigner.SnapSetting.EndPoint Then
                        ' Within one pass the vertex is tried before the midpoint and the edge,
                        ' and across passes the first hit in vertex order wins. A cursor near both
                        ' vertex 2 and the midpoint of edge (0,1) therefore snaps to the midpoint,
                        ' which is reached at j = 1.
                        If nodeA1.Subtracted(p1).Abs < toll Then
                            p.Assign(nodeA1.x, nodeA1.y)
                            snap.SetSnap(SnapTypeEnum.ENDPOINT, p)
                            FindSnap = True
                            Exit Function
                        End If
                    End If
                End If
                'Check middle points
                If j > 0 Then
                    ' The midpoint is computed on every pass after the first, even when midpoint
                    ' snapping is off, because only the test that follows is gated by the flag.
                    midlePoint = nodeA2.SummedWith(nodeA1).MultipliedBy(0.5F)
                    If ModelDesigner.SnapSetting.MidlePoint Then
                        If midlePoint.Subtracted(p1).Abs < toll Then
                            p.Assign(midlePoint.x, midlePoint.y)
                            snap.SetSnap(SnapTypeEnum.MidlePoint, p)
                            FindSnap = True
                            Exit Function
                        End If
                    End If
                End If

                'Check near points
                Dim nearPoint As New Vector3F
                If ModelDesigner.SnapSetting.NearOrIntersect AndAlso j > 0 Then
                    ' nearPoint is handed to IsNear together with the edge ends and the tolerance,
                    ' and its value afterwards becomes the snap position.
                    If ModelOperations.IsNear(nodeA2, nodeA1, p1, nearPoint, toll) Then

                        ' The snap object is replaced rather than updated here, and it records the
                        ' near point with both ends of the edge it lies on.
                        snap = New SnapPoint
                        snap.SetSnap(SnapTypeEnum.IntersectionPoint, New TDBPoint(nearPoint), New TDBPoint(nodeA2), New TDBPoint(nodeA1))
                        FindSnap = True
                        Exit Function
                    End If
                End If

            Next

        End If

        ' Reached when snapping is disabled or when no vertex, midpoint or edge passed its
        ' tolerance test.
        FindSnap = False

    End Function
#End Region

#Region "FIND ELEMENT SELECTABLE IN EDITING"

    ''' <summary>
    ''' Click hit-test used while editing. It projects NodeA onto the plan and reports sb through
    ''' elementSelectable when solai display and selection are both on and p lies inside that
    ''' polygon. A miss always leaves elementSelectable as Nothing.
    ''' </summary>
    Public Shared Function FindElementsSelectable(ByRef model As Model, _
                                                  ByRef sb As SimpleBody, _
                                                  ByVal p As TDBPoint, _
                                                  ByRef elementSelectable As Object, _
                                                  ByVal _PreFilterContext As BaseMain.PreFilterContextEnum) As Boolean

        Dim isSelectable As Boolean = False
        ' The array is sized to NodeA exactly; an empty NodeA gives a zero-length array.
        Dim ptsPb(sb.NodeA.Count - 1) As PointF
        Dim i As Integer = 0
        For Each val As Vector3F In sb.NodeA
            ptsPb(i) = New PointF(val.x, val.y)
            i += 1
        Next
        elementSelectable = Nothing
        ' AndAlso means the polygon test runs only when both model flags are on, so with either
        ' flag off the body can never be picked by clicking.
        If model.ShowSolai AndAlso model.SelectSolai AndAlso UtilBase.IsInterior(ptsPb, p.GetAsPointF) Then
            elementSelectable = sb
            isSelectable = True
        End If

        ptsPb = Nothing
        Return isSelectable

    End Function

#End Region

#Region "FIND ELEMENTS SOLAI DA SELEZIONARE IN RECT SELECTION"
    ''' <summary>
    ''' Rectangle selection on one level. It walks the wall's compound bodies whose level value
    ''' equals level.Level and tests each body against the window. Hits are marked Selected and
    ''' appended to _elementsSelectable unless already present. Bodies that miss are not deselected
    ''' here, so earlier selections remain.
    ''' </summary>
    Public Shared Sub FindElementsSelectableInRectSelection(ByRef model As Model, _
                                                             ByRef _elementsSelectable As List(Of Object), _
                                                             ByVal wall As Wall, _
                                                             ByVal level As TDBFloorLevel, _
                                                             ByVal ptsWin() As PointF, _
                                                             ByVal intersectMode As Boolean)
        Dim sb As SimpleBody
        If model.ShowSolai AndAlso model.SelectSolai Then
            For Each cbodyWall As CompoundBody In CType(wall, Surface).Elements.CBodies
                ' The level is matched by comparing Level values, not by object identity as
                ' IsFloorSuperposition and GetContiguosCBodies do.
                If cbodyWall.FloorLevel.Level = level.Level Then
                    For Each sb In cbodyWall.Elements
                        Dim elementSelectable As Object = Nothing
                        If FindElementSelectableInRectSelection(sb, ptsWin, intersectMode, elementSelectable) Then
                            sb.Selected = True
                            If (Not _elementsSelectable.Contains(elementSelectable)) Then
                                _elementsSelectable.Add(elementSelectable)
                            End If
                        End If
                    Next
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Decides whether one body is caught by the selection window. In intersect mode a single edge
    ''' of the Node polygon touching the window, or a single NodeA vertex inside it, is enough. In
    ''' the other mode every NodeA vertex must be inside. A square with one corner outside the
    ''' window is caught in intersect mode only.
    ''' </summary>
    Private Shared Function FindElementSelectableInRectSelection(ByVal sb As SimpleBody, _
                                                                ByVal ptsWin() As PointF, _
                                                                ByVal intersectMode As Boolean, _
                                                                ByRef elementSelectable As Object) As Boolean

        ' This local shares the public function's name and carries the running result through both
        ' branches.
        Dim FindElementsSelectable As Boolean
        If intersectMode Then
            FindElementsSelectable = False
            ' The last index pairs Node(i) with Node(0), so the closing edge of the polygon is
            ' tested too.
            For i As Integer = 0 To CType(sb, WallElement).Node.Count - 1
                If i < CType(sb, WallElement).Node.Count - 1 Then
                    ' OrElse stops evaluating the remaining geometry tests once any edge or vertex
                    ' has already matched.
                    FindElementsSelectable = FindElementsSelectable _
                                            OrElse (UtilBase.InsideLineRectangle(ptsWin, CType(sb, WallElement).Node(i).GetAsVector3F.GetAsVector2F, CType(sb, WallElement).Node(i + 1).GetAsVector3F.GetAsVector2F))
                Else
                    FindElementsSelectable = FindElementsSelectable _
                                            OrElse (UtilBase.InsideLineRectangle(ptsWin, CType(sb, WallElement).Node(i).GetAsVector3F.GetAsVector2F, CType(sb, WallElement).Node(0).GetAsVector3F.GetAsVector2F))
                End If
            Next

            For Each val As Vector3F In CType(sb, WallElement).NodeA
                FindElementsSelectable = FindElementsSelectable _
                                        OrElse (UtilBase.IsInterior(ptsWin, New PointF(val.x, val.y)))
            Next
        Else
            ' Starting from True lets the AndAlso chain express "all vertices inside"; with no
            ' NodeA vertices the result stays True.
            FindElementsSelectable = True
            For Each val As Vector3F In CType(sb, WallElement).NodeA
                FindElementsSelectable = FindElementsSelectable _
                                        AndAlso (UtilBase.IsInterior(ptsWin, New PointF(val.x, val.y)))
            Next
        End If

        elementSelectable = Nothing
        If FindElementsSelectable Then
            elementSelectable = sb
        End If

        Return FindElementsSelectable

    End Function

#End Region

#Region "DELETE ELEMENT"
    ''' <summary>
    ''' The deletion order matters. The body leaves the undo list and its compound body first, and
    ''' then is detached from its nodes. An emptied compound body is deleted. Node records and floor
    ''' ammors that reference the body are then cleared. Finally, any Rigid siblings are moved to
    ''' compound bodies of their own before the old compound body is deleted.
    ''' </summary>
    Friend Shared Sub Delete(ByVal sb As SimpleBody)

        'UndoRedo Management
        UndoAndRedoOperations.RemoveFromUndoList(sb)

        'Remove Simplebody from his CompoundBody
        sb.CBody.Elements.Remove(sb.Index)

        'Nodes Management
        CType(sb, WallElement).RemoveElementToNode(True, True)

        'Check if i had to delete a compound body
        If CType(sb.CBody.Elements, CollectionBase).Count = 0 Then
            ' When this was the last body, its compound body goes here, and the later sibling
            ' block is skipped because the count is zero.
            CompoundBodyOperations.Delete(sb.CBody)
        End If

        'Remove all Nodes that are possibly not used
        For Each nodes As Node In CType(sb, WallElement).Node
            ' Each node also drops this body from its EvoNodeFloorsCorner list, so no corner
            ' record keeps pointing at the deleted body.
            sb.model.Elements.RemoveNode(nodes, True)
            nodes.EvoNodeFloorsCorner.RemoveObj(sb)
        Next

        'Remove eventually floorAmmors
        Dim toDelete As Boolean
        For Each simpledgeedge As SimpleBodyEdge In sb.Edge
            If simpledgeedge.IsOnTrace IsNot Nothing Then
                ' The loop runs backwards so that RemoveAt does not shift items not yet visited:
                ' with items 0 to 3, removing 3 and then 2 leaves 0 and 1 where they were.
                For j As Integer = simpledgeedge.IsOnTrace.FloorAmmors.Count - 1 To 0 Step -1
                    toDelete = False
                    ' Items are matched to the deleted body by reference identity, so ammors
                    ' belonging to other bodies on the same trace stay.
                    If CType(simpledgeedge.IsOnTrace.FloorAmmors.TDBOutOfPlaneInfoCollection(j), TDBFloorOutOfPlaneItem).SimpleBody Is sb Then
                        toDelete = True
                    End If
                    If toDelete Then
                        simpledgeedge.IsOnTrace.FloorAmmors.RemoveAt(j)
                    End If
                Next
            End If
        Next

        ' When siblings remain, each Rigid sibling is moved into a freshly added compound body at
        ' the same level on the first wall, and then the old compound body is deleted; siblings of
        ' any other structural behaviour are not moved first.
        If CType(sb.CBody.Elements, CollectionBase).Count > 0 Then
            For Each otherBody As SimpleBody In sb.CBody.Elements
                If otherBody.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                    Dim cb As CompoundBody = CType(sb.model.Elements.Walls.WallCollection(0), Surface).AddCompoundBody(sb.CBody.FloorLevel.Level)
                    otherBody.CBody = cb
                    cb.Add(otherBody, False)
                End If
            Next
            CompoundBodyOperations.Delete(sb.CBody)
        End If

        'Plus
        If sb.model.currFaceElementsId IsNot Nothing AndAlso sb.model.currFaceElementsId.Contains(sb.Id) Then sb.model.currFaceElementsId.Remove(sb.Id)

        ' Marks the model so that later refresh passes know something has changed.
        sb.model.SomeToUpdate = True
    End Sub

#End Region

#Region "UPDATE SOLAI FLOOR AMMORS"
    ''' <summary>
    ''' Refreshes derived data for the simple bodies of the first wall. Bodies flagged IsToUpdate,
    ''' or all bodies when UpdateAll is set, get their edge links, floor ammors, computational
    ''' nodes, error state and node registration recomputed, and their format flag is cleared. Every
    ''' body, flagged or not, then has UserVertices and InputPoints rebuilt from its nodes.
    ''' </summary>
    Public Shared Sub UpdateFloorAmmorsAndCNodes(ByVal model As Model, ByVal UpdateAll As Boolean, Optional ByVal FromPostLoaded As Boolean = False, Optional ByRef _frmwait As frmWait = Nothing, Optional ByVal showfrmwait As Boolean = False)
        Dim item As Integer = 0
        Dim firstWall As Wall = model.Elements.Walls.WallCollection(0)
        ' The total number of simple bodies is the progress denominator, while item counts only
        ' updated bodies, so the bar stops short of count unless every body is updated.
        Dim count As Integer = CType(firstWall, Surface).Elements.CBodies.CountSB
        ' The progress text comes from the language dictionary, and a different key is used when
        ' the call follows a load.
        Dim stringFW As String = Language.GetFromDictionary("frmWait", "AggiornamentoFloorAmmors")
        If FromPostLoaded Then
            stringFW = Language.GetFromDictionary("frmWait", "ElaborazioneFloorAmmors")
        End If

        ' The loop over compound bodies runs only when the first wall exists.
        If firstWall IsNot Nothing Then
            For Each cbodyWall As CompoundBody In CType(firstWall, Surface).Elements.CBodies
                For Each sbody As SimpleBody In cbodyWall.Elements

                    If (sbody.IsToUpdate Or UpdateAll) Then
                        ' showfrmwait set to True needs a non-null _frmwait, because the form is
                        ' used without a check.
                        If showfrmwait Then _frmwait.SetString(stringFW & (CType(sbody, Element).ElementName(False)), item, count)
                        UpdateEdgeElementOnMe(sbody)
                        ' After a load the floor ammors already present are kept, and only the
                        ' other derived data is recomputed.
                        If Not FromPostLoaded Then sbody.SetFloorAmmors()
                        sbody.SetComputationalNodes(ModelElementFinder.ToleranceType.Minimum, False)
                        ' The error check runs after the computational nodes are set, so it
                        ' inspects the edge data just produced.
                        CheckSimpleBodyState(sbody)
                        CType(sbody, WallElement).AddElementToNode(True, True)

                        'Update the flag
                        CType(sbody.Format, PastableFormat).IsToUpdate = False
                        item += 1

                    End If
                    ' Because this runs for every body, UserVertices and InputPoints always match
                    ' the current node positions after the call.
                    UpdateUserVerticesInputPoints(sbody)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' For each edge, finds the first wall with a positive Id that both end nodes report among
    ''' their afference walls, and passes that shared wall to FindElementsOnMe. The edge gets
    ''' Nothing when no wall carries both ends.
    ''' </summary>
    Public Shared Sub UpdateEdgeElementOnMe(ByVal s As SimpleBody)
        For Each ss As SimpleBodyEdge In s.Edge

            Dim wnodes0 As List(Of Wall) = WallOperations.NodeAfferenceWalls(ss.Node0)
            Dim wnodes1 As List(Of Wall) = WallOperations.NodeAfferenceWalls(ss.Node1)

            Dim wallCommon As Surface = Nothing
            For Each w As Wall In s.model.Elements.Walls
                ' Only walls with a positive Id are candidates, and the scan follows the order of
                ' the model's wall collection.
                If w.Id > 0 Then
                    If wnodes0.Contains(w) AndAlso wnodes1.Contains(w) Then
                        wallCommon = w
                        Exit For
                    End If
                End If
            Next
            ss.FindElementsOnMe(wallCommon)
        Next

    End Sub

    ''' <summary>
    ''' Adds at most one to ErrorState per call, for the first edge that has a positive
    ''' DownloadCoefficient but an empty or missing ec. Calling it again adds again, because nothing
    ''' here resets the counter.
    ''' </summary>
    Private Shared Sub CheckSimpleBodyState(ByVal s As SimpleBody)
        For Each sEdge As SimpleBodyEdge In s.Edge
            If sEdge.DownloadCoefficient > 0 Then
                If sEdge.ec Is Nothing OrElse sEdge.ec.Count = 0 Then
                    ' Exit For keeps the increment to one, even when several edges fail.
                    s.ErrorState += 1
                    Exit For
                End If
            End If
        Next
    End Sub

#End Region

#Region "DRAW SIMPLE BODY"
    ''' <summary>
    ''' Copies the plan x, y of each Node into a new array sized from NodeA. It relies on Node
    ''' having no more entries than NodeA. Because point is ByRef and replaced, the size of the
    ''' caller's array does not matter.
    ''' </summary>
    Friend Shared Sub GetPointsInPB(ByRef sb As SimpleBody, ByRef point() As PointF)
        Dim ptsPb(CType(sb, WallElement).NodeA.Count - 1) As PointF
        Dim i As Integer = 0
        For Each val As Node In CType(sb, WallElement).Node
            ptsPb(i) = New PointF(val.x, val.y)
            i += 1
        Next
        point = ptsPb
    End Sub

    ''' <summary>
    ''' Draws one body in plan. When a viewport is given and the body does not overlap it, the body
    ''' is skipped; a NaN ViewingXMin disables this culling. The fill is yellow for selected or
    ''' highlighted bodies. Otherwise it follows the colour criterion: the Format brush, the Load
    ''' brush (gray without a load), or red or light green from ErrorState. The outline, texture
    ''' arrows and optional Id are drawn on top.
    ''' </summary>
    Public Shared Sub DrawPB(ByVal gr As Graphics, _
                              ByVal model As Model, _
                              ByVal sb As SimpleBody, _
                              ByVal highlighted As Boolean, _
                              ByVal ScaleFactor As Single, _
                              Optional ByVal colorCriteria As TDB.ColorCriteria = TDB.ColorCriteria.NONE, _
                              Optional ByVal ViewingXMin As Single = Single.NaN, _
                              Optional ByVal ViewingXMax As Single = Single.NaN, _
                              Optional ByVal ViewingYMin As Single = Single.NaN, _
                              Optional ByVal ViewingYMax As Single = Single.NaN)

        'Ottimizzazione 27.05.2019
        If Single.IsNaN(ViewingXMin) OrElse IsFloorScreenSuperposition(sb, ViewingXMin, ViewingXMax, ViewingYMin, ViewingYMax) Then

            ' 1) Colleziono "vertici unici" , cioè senza vertici successivi coincidenti
            Dim ptsPb(CType(sb, WallElement).NodeA.Count - 1) As PointF

            GetPointsInPB(sb, ptsPb)

            ' The width is divided by ScaleFactor, so with ScaleFactor 3 the pen is 0.5 units
            ' wide; the stroke shrinks in model units as the view zooms in.
            Dim penInfoSbodyBorder As New Pen(Brushes.Black, CSng(1.5 / ScaleFactor))

            Dim brushFill As Brush
            If sb.Selected Or highlighted Then
                brushFill = Brushes.Yellow
            Else
                Select Case colorCriteria
                    Case TDB.ColorCriteria.Format
                        brushFill = CType(sb.Format, PastableFormat).ObjectBrush
                    Case TDB.ColorCriteria.Load
                        If sb.Load Is Nothing Then
                            brushFill = Brushes.Gray
                        Else
                            brushFill = CType(sb.Load, PastableFormat).ObjectBrush
                        End If
                    Case Else
                        ' Red marks bodies that CheckSimpleBodyState has counted as faulty; only
                        ' the default colour criterion shows this state.
                        If CType(sb, WallElement).ErrorState > 0 Then
                            brushFill = Brushes.Red
                            ' Painting an errored body also flags its compound body for update, so
                            ' drawing has this side effect.
                            sb.CBody.IsToUpdate = True
                        Else
                            brushFill = Brushes.LightGreen
                        End If
                End Select
            End If

            ' 3) Disegno il poligono: colore di riempimento
            gr.FillPolygon(brushFill, ptsPb)

            ' 4) Disegno il poligono: colore di bordo (nero)
            gr.DrawPolygon(penInfoSbodyBorder, ptsPb)

            ' 5) Disegno informazioni su tessitura e inclinazione
            ptsPb = Nothing

            ' The two uniform texture types draw a cross: one arrow along the texture direction
            ' and one along that direction rotated 90 degrees about z.
            If sb.Texture.Type = FloorTexture.TextureTypes.Uniform02 OrElse sb.Texture.Type = FloorTexture.TextureTypes.Uniform13 Then
                DrawArrow(gr, sb, penInfoSbodyBorder, sb.Texture.Direction)
                Dim DirectionRot As New Vector3F(sb.Texture.Direction)
                DirectionRot.RotateAbout(Vector3F.AxisSpecification.z, UtilBase.ToRad(90))
                DrawArrow(gr, sb, penInfoSbodyBorder, DirectionRot)
            ElseIf sb.Texture.Type = FloorTexture.TextureTypes.Uniform02 Or sb.Texture.Type = FloorTexture.TextureTypes.Uniform13 Or sb.Texture.Type = FloorTexture.TextureTypes.Single02 Then
                DrawArrow(gr, sb, penInfoSbodyBorder, sb.Texture.Direction)
            ElseIf sb.Texture.Type = FloorTexture.TextureTypes.Direction Then
                ' vrot is rotated cumulatively, so the four segments lie at 0, 45, 90 and 135
                ' degrees; each runs through the centroid both ways, giving eight evenly spaced
                ' spokes.
                DrawArrow(gr, sb, penInfoSbodyBorder, sb.Texture.Direction)
                Dim vrot As New Vector3F(sb.Texture.Direction)
                vrot.RotateAbout(Vector3F.AxisSpecification.z, UtilBase.ToRad(45))
                DrawArrow(gr, sb, penInfoSbodyBorder, vrot)
                vrot.RotateAbout(Vector3F.AxisSpecification.z, UtilBase.ToRad(45))
                DrawArrow(gr, sb, penInfoSbodyBorder, vrot)
                vrot.RotateAbout(Vector3F.AxisSpecification.z, UtilBase.ToRad(45))
                DrawArrow(gr, sb, penInfoSbodyBorder, vrot)
            End If
            ' The pen is disposed only after every DrawArrow call, because those calls stroke with
            ' it.
            penInfoSbodyBorder.Dispose()

            ' The Id is drawn last so it sits on top of the fill, border and arrows.
            If model.ShowFloorID Then
                DrawFloorId(gr, sb, ScaleFactor)
            End If

        End If

    End Sub

#Region "DRAW - Selected"
    ''' <summary>
    ''' Overlay for selection. If EdgeHighlighted is a valid edge index (0 to nNodes - 1), only that
    ''' edge is stroked, in thick magenta. Any other value falls back to a red outline of the whole
    ''' polygon, drawn only when the body is selected. Both widths are divided by ScaleFactor, like
    ''' the plan border.
    ''' </summary>
    Public Shared Sub DrawPB_Selected(ByVal gr As Graphics, _
                                       ByVal model As Model, _
                                       ByVal sb As SimpleBody, _
                                       ByVal ScaleFactor As Single)

        Dim penBorderSelected As New Pen(Brushes.Magenta, 10 / ScaleFactor)
        Dim penSelected As New Pen(Brushes.Red, 8 / ScaleFactor)

        'Se la sarebbe selezionata, lo highlight è diverso a seconda se si selezione un intero solaio oppure solo un lato
        If sb.EdgeHighlighted >= 0 AndAlso sb.EdgeHighlighted < CType(sb, WallElement).nNodes Then
            gr.DrawLine(penBorderSelected, sb.Edge(sb.EdgeHighlighted).Node0.GetAsPointF, sb.Edge(sb.EdgeHighlighted).Node1.GetAsPointF)
        Else
            'se il solaio è selezionato lo ridisegno e rifinisco il bordo con un penSelect
            If sb.Selected Then
                Dim ptsPb(CType(sb, WallElement).NodeA.Count - 1) As PointF
                GetPointsInPB(sb, ptsPb)

                gr.DrawPolygon(penSelected, ptsPb)
            End If
        End If
        penBorderSelected.Dispose()
        penSelected.Dispose()

    End Sub
#End Region

#Region "DRAW - FloorID"
    ''' <summary>
    ''' Writes the element Id in black inside a white ellipse at the centroid G. It rescales by
    ''' 1/ScaleFactor and flips y so the text is upright at a fixed size, then multiplies
    ''' coordinates back by ScaleFactor and negates y to land at the same model position. The
    ''' original transform is restored on both exit paths.
    ''' </summary>
    Private Shared Sub DrawFloorId(ByVal gr As Graphics, ByVal sb As SimpleBody, ByVal ScaleFactor As Single)
        Dim strID As String = CType(sb, StructuralElement).Id.ToString
        ' The transform is saved so that both the early return and the normal end can put it back.
        Dim TempTrasformation As Drawing2D.Matrix = gr.Transform.Clone
        gr.ScaleTransform(CSng(1 / ScaleFactor), CSng(-1 / ScaleFactor))

        'Scrittura ID in bianco
        Dim fontSize As Single = 18
        ' The font size is multiplied by ScaleFactor to offset the 1/ScaleFactor scale just
        ' applied.
        Dim idFont As New Font("Segoe UI", CSng(fontSize * ScaleFactor), FontStyle.Bold, GraphicsUnit.Pixel, CType(0, Byte))

        Dim gCentre As PointF
        ' A body without a centroid gets no label; the transform and font are released before
        ' returning.
        If sb.G IsNot Nothing Then
            gCentre = sb.G.GetAsPointF
        Else
            gr.Transform = TempTrasformation
            TempTrasformation.Dispose()
            idFont.Dispose()
            Return
        End If

        'Stabilisco le coordinate dell'ellisse bianco dentro cui sarà poi disegnato l'id
        Dim idOvalPosX As Single = gCentre.X - (Convert.ToSingle(strID.Length) * fontSize / 8 * 3)
        Dim idOvalPosY As Single = gCentre.Y + (fontSize / 2)
        Dim idOvalWidth As Single = (Convert.ToSingle(strID.Length) * fontSize / 4 * 3)
        Dim idOvalHeight As Single = fontSize

        ' The ellipse is centred on G. For Id "123" the width is 3 * 18 / 4 * 3 = 40.5 and the
        ' left edge is G.X - 20.25. The height is 18 with its top at G.Y + 9, which after the y
        ' flip spans G.Y - 9 to G.Y + 9.
        gr.FillEllipse(Brushes.White, ScaleFactor * idOvalPosX, -ScaleFactor * idOvalPosY, ScaleFactor * idOvalWidth, ScaleFactor * idOvalHeight)
        ' The string is placed at the same scaled and flipped point as the ellipse centre, using
        ' the format held in BaseMain.sfCenter.
        gr.DrawString(strID, idFont, Brushes.Black, ScaleFactor * gCentre.X, (-ScaleFactor) * gCentre.Y, BaseMain.sfCenter)

        gr.Transform = TempTrasformation
        TempTrasformation.Dispose()
        idFont.Dispose()
    End Sub
#End Region

    'WB = Working Buffer --> questo disegno viene fatto nel working buffer, dopo aver cambiato il sistema di assi di riferimento
    Public Shared Sub DrawWB(ByVal gr As Graphics, _
                              ByVal model As Model, _
                              ByVal sb As SimpleBody, _
                              ByVal highlighted As Boolean, _
                              ByVal ScaleFactor As Single, _
                              ByVal wall As Wall, _
                              ByVal colorCriteria As TDB.ColorCriteria)

        ' 1) Colleziono i punti del poligono in "working buffer"
        Dim pts As New List(Of PointF)
        ' Points come from GetPointsInWB: NodeA and then NodeB, expressed in the wall's own
        ' reference system.
        GetPointsInWB(sb, wall, pts)

        Dim penInfoSbodyBorder As New Pen(Brushes.Black, CSng(1.5 / ScaleFactor))

        ' 3) Disegno il poligono
        Dim currBrush As Brush
        ' Unlike DrawPB, only selection, the Format brush or light green are used here; there is
        ' no load or error colouring, and no arrows or Id.
        If sb.Selected Or highlighted Then
            currBrush = Brushes.Yellow
        Else
            Select Case colorCriteria
                Case TDB.ColorCriteria.Format
                    currBrush = CType(sb.Format, PastableFormat).ObjectBrush
                Case Else
                    currBrush = New SolidBrush(Color.LightGreen)
            End Select

        End If

        gr.FillPolygon(currBrush, pts.ToArray)
        gr.DrawPolygon(penInfoSbodyBorder, pts.ToArray)
        pts = Nothing

    End Sub

    ''' <summary>
    ''' Appends to pts without clearing it. The NodeA vertices are converted from global into the
    ''' wall's reference system first, followed by the NodeB vertices, and the local z is dropped.
    ''' The polygon is therefore the NodeA sequence followed by the NodeB sequence.
    ''' </summary>
    Private Shared Sub GetPointsInWB(ByVal sb As SimpleBody, ByVal wall As Wall, ByRef pts As List(Of PointF))
        For Each pt As Vector3F In CType(sb, WallElement).NodeA

            Dim p As Vector3F = CType(wall, Element).GetReferenceSystem.ConvertFromGlobal(pt)
            pts.Add(New PointF(p.x, p.y))
        Next

        For Each pt As Vector3F In CType(sb, WallElement).NodeB
            Dim p As Vector3F = CType(wall, Element).GetReferenceSystem.ConvertFromGlobal(pt)
            pts.Add(New PointF(p.x, p.y))
        Next
    End Sub

    ''' <summary>
    ''' Draws a four-point polyline through G: G+v+shift, G+v, G-v, G-v-shift. shift is v shortened
    ''' to 20% and turned 150 degrees, so each end gets a short barb, and the two barbs mirror each
    ''' other through G. With v = (7, 0), shift is about (-1.21, 0.70), giving points G+(5.79,
    ''' 0.70), G+(7, 0), G+(-7, 0) and G+(-5.79, -0.70).
    ''' </summary>
    Private Shared Sub DrawArrow(ByVal gr As Graphics, _
                                  ByVal sb As SimpleBody, _
                                  ByVal penBorder As Pen, _
                                  ByVal Direction As Vector3F)
        Dim pts(3) As PointF

        Dim v As New Vector3F(Direction)
        ' v is sized from the body's MinimumRadius and then shortened to 70%, so the arrow scales
        ' with the body and stays inside it.
        v.ScaleTo(sb.MinimumRadius)
        v.Multiply(0.7)
        Dim shift As New Vector3F(v)

        ' Direction textures get no barb: with shift zeroed, the first and last points coincide
        ' with the ends and the arrow is a plain segment.
        If sb.Texture.Type = FloorTexture.TextureTypes.Direction Then
            shift.Multiply(0)
        Else
            shift.Multiply(0.2 / 1)
            shift.RotateAbout(Vector3F.AxisSpecification.z, UtilBase.ToRad(150))
        End If

        pts(0) = New PointF(sb.G.x, sb.G.y)
        With pts(0)
            .X += CSng((v.x + shift.x) / 1)
            .Y += CSng((v.y + shift.y) / 1)
        End With

        pts(1) = New PointF(sb.G.x, sb.G.y)
        With pts(1)
            .X += CSng((v.x) / 1)
            .Y += CSng((v.y) / 1)
        End With

        pts(2) = New PointF(sb.G.x, sb.G.y)
        With pts(2)
            .X -= CSng((v.x) / 1)
            .Y -= CSng((v.y) / 1)
        End With

        pts(3) = New PointF(sb.G.x, sb.G.y)
        With pts(3)
            .X -= CSng((v.x + shift.x) / 1)
            .Y -= CSng((v.y + shift.y) / 1)
        End With

        'Colore e Spessore Linea
        gr.DrawLines(penBorder, pts)
    End Sub

#End Region

#Region "Template"


    ''' <summary>
    ''' Assigns the template to every selected SimpleBody, ignoring other selected objects. It then
    ''' calls UpDateCbody, which splits the body's compound body so that each member sits in a new
    ''' compound body flagged for update.
    ''' </summary>
    Public Shared Sub ApplyTemplate(ByVal temp As FloorTemplate)

        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf (ModelSelector.ElementsSelected(i)) Is SimpleBody Then
                Dim sb As SimpleBody = CType(ModelSelector.ElementsSelected(i), SimpleBody)
                sb.Format = temp
                ' When two selected bodies shared a compound body, the second call splits the new
                ' compound body the first call put it in.
                UpDateCbody(sb.CBody)
            End If
        Next
    End Sub


#End Region

#Region "Texture"
    ''' <summary>
    ''' Gives every selected SimpleBody a new FloorTexture of the requested type and flags it for
    ''' update, so no two bodies end up sharing one texture object.
    ''' </summary>
    Public Shared Sub ApplyTexture(ByVal TT As FloorTexture.TextureTypes)

        For i As Integer = 0 To ModelSelector.ElementsSelected.Count - 1
            If TypeOf (ModelSelector.ElementsSelected(i)) Is SimpleBody Then
                Dim sb As SimpleBody = CType(ModelSelector.ElementsSelected(i), SimpleBody)
                Dim text As New FloorTexture(sb)
                ' The enum goes through Int16 and back, which leaves any value in Int16 range
                ' unchanged.
                text.SetType(CType(Convert.ToInt16(TT), FloorTexture.TextureTypes))
                sb.Texture = text
                sb.IsToUpdate = True
            End If
        Next

    End Sub


#End Region

    ''' <summary>
    ''' Sets the update flag on every simple body of the first wall; passing False clears it
    ''' everywhere.
    ''' </summary>
    Public Shared Sub SetAllSBodiesIsToUpdate(ByVal model As Model, Optional ByVal update As Boolean = True)
        For Each cbodyWall As CompoundBody In CType(model.Elements.Walls.WallCollection(0), Surface).Elements.CBodies
            For Each sbody As SimpleBody In cbodyWall.Elements
                sbody.IsToUpdate = update
            Next
        Next
    End Sub

#Region "CopyTexture"
    ''' <summary>
    ''' Copies the texture settings from oldSolaio to newSolaio and rebuilds
    ''' newSolaio.FloorAmmorsFromCopy keyed by edge index. Nothing happens when either body is
    ''' Nothing.
    ''' </summary>
    Public Shared Sub CopyTexture(ByRef oldSolaio As SimpleBody, ByRef newSolaio As SimpleBody)
        If newSolaio IsNot Nothing AndAlso oldSolaio IsNot Nothing Then
            newSolaio.Texture.ProportionalEdge = oldSolaio.Texture.ProportionalEdge
            newSolaio.Texture.SetType(oldSolaio.Texture.Type)
            newSolaio.Texture.CustomEdgeQuota = oldSolaio.Texture.CustomEdgeQuota
            ' Edges whose query returns an empty list get no key, so the sorted list can have
            ' gaps, for example keys 0 and 2 only.
            newSolaio.FloorAmmorsFromCopy = New SortedList(Of Integer, TDBFloorOutOfPlaneItem)
            For i As Integer = 0 To CType(oldSolaio, WallElement).nNodes - 1
                ' The old body's edge links are refreshed before each per-edge SetFloorAmmors
                ' call, so every query sees current links.
                UpdateEdgeElementOnMe(oldSolaio)
                Dim FloorAmmorsFromCopy As List(Of TDBFloorOutOfPlaneItem) = oldSolaio.SetFloorAmmors(i)
                ' Only the first item returned for an edge is kept.
                If FloorAmmorsFromCopy.Count > 0 Then
                    newSolaio.FloorAmmorsFromCopy.Add(i, FloorAmmorsFromCopy(0))
                End If
            Next
        End If
    End Sub
#End Region

#Region "CopyAreaLoad"
    ''' <summary>
    ''' Gives the new body the old body's Load; nothing happens when either body is Nothing.
    ''' </summary>
    Public Shared Sub CopyAreaLoad(ByRef oldSolaio As SimpleBody, ByRef newSolaio As SimpleBody)
        If newSolaio IsNot Nothing AndAlso oldSolaio IsNot Nothing Then
            newSolaio.Load = oldSolaio.Load
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Completa la quota implicita del solaio. Il solaio e' quello nel buffer di selezione
    ''' </summary>
    ''' <param name="FailCase"></param>
    ''' <returns></returns>
    ''' <remarks>Chiamare la funzione NECESSARIAMENTE PRIMA della ChromaticManagement.Insert (che inserisce nel compound body)
    ''' altrimenti ha gia' inserito nel compound head; quindi il solaio sara' gia' nel giusto compound
    ''' la quota del compound body cambia --> il solaio esce e va inserito nel compound body giusto (roba da ridere se stessimo nella stessa funzione!)</remarks>
    Public Shared Function CompleteZ(ByRef FailCase As TDBFloor.CompleteZFailCaseEnum) As Boolean
        ' Fits a plane through the selected body's nodes that already have a height (boolZ) and
        ' computes the height of every other node from it. The heights must stay within the
        ' compound body's level band.
        Dim initialZ As Single
        FailCase = TDBFloor.CompleteZFailCaseEnum.Success
        Dim cont As Integer
        ' The arrays have 11 slots (indices 0 to 10), but cont stops at 10, so at most ten points
        ' are gathered.
        Dim Maxpoints = 10
        'Get the 3 points which have the z specified
        'Get the equation of the points which have the z specified
        ' a*x + b*y + c*z = d
        Dim x(Maxpoints) As Single
        Dim y(Maxpoints) As Single
        Dim z(Maxpoints) As Single
        cont = 0
        ' The first selected element is used as a SimpleBody under Option Strict Off, so the
        ' selection must start with one.
        Dim sb As SimpleBody = ModelSelector.ElementsSelected(0)
        Dim NumPtnoZ As Integer
        For i As Integer = 0 To sb.Node.Count - 1
            If sb.Node(i).boolZ Then
                ' initialZ is the height of the first known node, and z(0) holds the same node's
                ' height, so the plane is anchored at that point.
                If cont = 0 Then
                    initialZ = sb.Node(i).z
                End If
                If cont >= Maxpoints Then
                    Exit For
                End If
                x(cont) = sb.Node(i).x
                y(cont) = sb.Node(i).y
                z(cont) = sb.Node(i).z
                cont += 1
            End If
        Next
        ' With fewer than three known heights, nodes without one are added at initialZ, so one
        ' known height yields a horizontal plane at that height.
        If cont < 3 Then
            For i As Integer = 0 To sb.Node.Count - 1
                If Not sb.Node(i).boolZ Then
                    If cont >= Maxpoints Then
                        Exit For
                    End If
                    x(cont) = sb.Node(i).x
                    y(cont) = sb.Node(i).y
                    z(cont) = initialZ
                    cont += 1
                End If
            Next
        End If

        Dim Num1, Num2, Den As Single
        ' Subx and suby are the plane's x and y slopes. Taking Det2(a, b, c, d) as a*d - b*c, for
        ' the points (0,0,0), (1,0,1), (0,1,0): Num1 = -1, Num2 = 0 and Den = 1. That gives subx =
        ' -1 and suby = 0, so the node (2, 3) gets z = 0 + 2 = 2, which lies on the plane z = x.
        Num1 = UtilBase.Det2(y(1) - y(0), z(1) - z(0), y(2) - y(0), z(2) - z(0))
        Num2 = UtilBase.Det2(x(1) - x(0), z(1) - z(0), x(2) - x(0), z(2) - z(0))
        Den = UtilBase.Det2(x(1) - x(0), y(1) - y(0), x(2) - x(0), y(2) - y(0))
        ' A zero Den means the first three points are collinear in plan. Later points are tried as
        ' the third one, and the result is NoPlaneDefined only if all of them are collinear too.
        If Den = 0 Then
            For j As Integer = 3 To cont - 1
                Den = UtilBase.Det2(x(1) - x(0), y(1) - y(0), x(j) - x(0), y(j) - y(0))
                If Den <> 0 Then
                    NumPtnoZ = j
                    Exit For
                End If
            Next
            If Den = 0 Then
                FailCase = TDBFloor.CompleteZFailCaseEnum.NoPlaneDefined
                Return False
            End If
            ' NumPtnoZ replaces index 2 as the third point in both numerators, so they match the
            ' Den just found.
            Num1 = UtilBase.Det2(y(1) - y(0), z(1) - z(0), y(NumPtnoZ) - y(0), z(NumPtnoZ) - z(0))
            Num2 = UtilBase.Det2(x(1) - x(0), z(1) - z(0), x(NumPtnoZ) - x(0), z(NumPtnoZ) - z(0))
        End If
        Dim subx As Single = Num1 / Den
        Dim suby As Single = Num2 / Den

        For i As Integer = 0 To sb.Node.Count - 1
            If Not sb.Node(i).boolZ Then
                Dim zz As Single
                ' This equals z(0) - subx * (x - x(0)) + suby * (y - y(0)), the plane height at
                ' the node's plan position.
                zz = CSng(initialZ - subx * sb.Node(i).x + suby * sb.Node(i).y + subx * x(0) - suby * y(0))
                ' Rounding to three decimals lets tiny float overshoot pass: 300.0004 rounds to
                ' 300.0 and is accepted against a level of 300.
                If Math.Round(zz, 3) > sb.CBody.FloorLevel.Level Then
                    FailCase = TDBFloor.CompleteZFailCaseEnum.TooHigh
                    Return False
                End If
                If Math.Round(zz, 3) < sb.CBody.LowerLevel Then
                    FailCase = TDBFloor.CompleteZFailCaseEnum.TooLow
                    Return False
                End If
                ' Nodes are written one by one, so a failure further on leaves the earlier nodes
                ' already updated.
                sb.Node(i).z = zz
                sb.Node(i).boolZ = True
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Completa la quota implicita del solaio. Il solaio e' quello nel buffer di selezione
    ''' </summary>
    ''' <param name="FailCase"></param>
    ''' <returns>Restituisce la collezione di nodi completati mantenendo invariato il solaio (funzione di appoggio)</returns>
    ''' <remarks>Chiamare la funzione NECESSARIAMENTE PRIMA della ChromaticManagement.Insert (che inserisce nel compound body)
    ''' altrimenti ha gia' inserito nel compound head; quindi il solaio sara' gia' nel giusto compound
    ''' la quota del compound body cambia --> il solaio esce e va inserito nel compound body giusto (roba da ridere se stessimo nella stessa funzione!)</remarks>
    Public Shared Function CompleteZTemp(ByRef FailCase As TDBFloor.CompleteZFailCaseEnum, ByVal p1 As Node, ByVal p2 As Node, ByVal p3 As Node) As NodeCollection
        ' Dichiarazioni
        Dim subz, Num1, Num2, Den As Single
        ' Uses the same plane formula as CompleteZ, but on the plane through p1, p2 and p3 and
        ' without touching the selected body. It returns a collection of copies of the nodes
        ' lacking height, each with its computed z. Nothing is returned on a degenerate plane,
        ' with FailCase still Success, and on TooHigh or TooLow, with FailCase set.
        Dim nColl As New NodeCollection
        FailCase = TDBFloor.CompleteZFailCaseEnum.Success

        '' Setup dati
        Dim Maxpoints = 10
        Dim x(Maxpoints) As Single
        Dim y(Maxpoints) As Single
        Dim z(Maxpoints) As Single

        x(0) = p1.x : y(0) = p1.y : z(0) = p1.z
        x(1) = p2.x : y(1) = p2.y : z(1) = p2.z
        x(2) = p3.x : y(2) = p3.y : z(2) = p3.z

        ' The body comes from the selector's first selected simple body rather than from
        ' ModelSelector.ElementsSelected as in CompleteZ.
        Dim sb As SimpleBody = ModelSelector.GetSelectedSimpleBody.SimpleBodyCollection(0)
        '' Determino le tre costanti di rototraslazione per portare il piano parallelo a xy

        Num1 = UtilBase.Det2(y(1) - y(0), z(1) - z(0), y(2) - y(0), z(2) - z(0))
        Num2 = UtilBase.Det2(x(1) - x(0), z(1) - z(0), x(2) - x(0), z(2) - z(0))
        Den = UtilBase.Det2(x(1) - x(0), y(1) - y(0), x(2) - x(0), y(2) - y(0))

        ' Collinear p1, p2 and p3 in plan define no plane; callers can tell this case apart
        ' because FailCase stays Success.
        If Den = 0 Then
            Return Nothing
        End If

        Dim subx As Single = Num1 / Den
        Dim suby As Single = Num2 / Den

        '' Per ogni punto senza quota nel simplebody, lo modifico, controllo, lo aggiungo alla collezione e lo marco come modificato
        For i As Integer = 0 To sb.Node.Count - 1
            If Not sb.Node(i).boolZ Then
                ' The heights here are anchored at z(0), the height of p1.
                subz = CSng(z(0) - subx * sb.Node(i).x + suby * sb.Node(i).y + subx * x(0) - suby * y(0))

                If Math.Round(subz, 3) > sb.CBody.FloorLevel.Level Then
                    FailCase = TDBFloor.CompleteZFailCaseEnum.TooHigh
                    Return Nothing
                ElseIf Math.Round(subz, 3) < sb.CBody.LowerLevel Then
                    FailCase = TDBFloor.CompleteZFailCaseEnum.TooLow
                    Return Nothing
                End If
                ' A new Node is built from the body's node, so the body's own nodes keep their
                ' height and boolZ.
                Dim n As New Node(sb.Node(i))
                n.z = subz
                nColl.AddIfNotPresent(n, 1, False)
                n.boolZ = True
            End If
        Next

        Return nColl
    End Function

#Region "IsTympanum"
    ''' <summary>
    ''' Treats a body as a tympanum when any node's height differs from the first node's by more
    ''' than 0.01; bodies with fewer than two nodes return False. For heights 300, 300 and 350 the
    ''' result is True at the third node.
    ''' </summary>
    Public Shared Function IsTympanum(ByVal fl As SimpleBody) As Boolean
        'IF THE HEIGHT ARE NOT EQUALS
        For i As Integer = 1 To CType(fl, WallElement).Node.Count - 1
            If Math.Abs(CType(fl, WallElement).Node(0).z - CType(fl, WallElement).Node(i).z) > 0.01 Then
                Return True
            End If
        Next

        Return False

    End Function
#End Region

#Region "CanBeGroupedWith under the same CB"

    ''' <summary>
    ''' Reports whether two bodies touch in plan. Each vertex of s is tested against each vertex of
    ''' r (within 1 cm) and against each edge of r. Each vertex of r is then tested against the
    ''' edges of s. Inner edges use a very tight on-segment tolerance and the closing edge uses
    ''' tollbreak. Two rectangles sharing a side therefore group.
    ''' </summary>
    Public Shared Function CanBeGroupedWith(ByVal s As SimpleBody, ByVal r As SimpleBody) As Boolean
        Dim tollbreak As Single = 0.01 '1 cm di tolleranza
        'Check primo sbody con secondo
        For Each p As Vector2F In s.InputPoints
            ' Stopping at Count - 2 pairs each point with the next one; the closing edge from the
            ' last point to the first is tested after the inner loop.
            For ins As Integer = 0 To r.InputPoints.Count - 2
                If UtilBase.DistanceBetween(p, r.InputPoints(ins)) <= tollbreak Then Return True
                If p.IsOn(r.InputPoints(ins), r.InputPoints(ins + 1), 0.00001F) Then Return True
            Next
            If p.IsOn(r.InputPoints(0), r.InputPoints(r.InputPoints.Count - 1), tollbreak) Then Return True
        Next

        'Check secondo sbody con primo
        For Each p As Vector2F In r.InputPoints
            ' This reverse pass tests only edges, not vertex-to-vertex distance.
            For ins As Integer = 0 To s.InputPoints.Count - 2
                If p.IsOn(s.InputPoints(ins), s.InputPoints(ins + 1), 0.00001F) Then Return True
            Next
            If p.IsOn(s.InputPoints(0), s.InputPoints(s.InputPoints.Count - 1), tollbreak) Then Return True
        Next

        Return False
    End Function

#End Region

    ''' <summary>
    ''' Returns the plan points from GetPointsInPB as a list, in the same order.
    ''' </summary>
    Public Shared Function GetPointsAsListInPB(ByRef sb As SimpleBody) As List(Of PointF)
        Dim resultList As New List(Of PointF)
        Dim ptsPb(CType(sb, WallElement).NodeA.Count - 1) As PointF
        GetPointsInPB(sb, ptsPb)

        For i As Integer = 0 To ptsPb.Count - 1
            resultList.Add(ptsPb(i))
        Next

        Return resultList
    End Function

    ''' <summary>
    ''' Tells whether any compound body on the first wall sits exactly at level and has at least one
    ''' body; the level is compared as an exact Single.
    ''' </summary>
    Public Shared Function LevelContainsElements(ByVal model As Model, ByVal level As Single) As Boolean
        Dim firstWall As Wall = model.Elements.Walls.WallCollection(0)
        For Each cbodyWall As CompoundBody In CType(firstWall, Surface).Elements.CBodies
            If cbodyWall.FloorLevel.Level = level AndAlso CType(cbodyWall.Elements, CollectionBase).Count > 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks whether the points lie on one plane, using each point's data as its height. Fewer
    ''' than three points fail and exactly three pass. Otherwise a plane is taken through points 0
    ''' and 1 and a third point, and every point must satisfy the plane equation within tol.
    ''' </summary>
    Private Shared Function CheckComplanarityPoints(ByVal pts As TDBPointCollection, ByVal tol As Single) As Boolean

        If CType(pts, CollectionBase).Count < 3 Then
            Return False
        ElseIf CType(pts, CollectionBase).Count = 3 Then
            Return True
        End If
        Dim pando As TDBPoint
        ' The third plane point is the first one from index 2 on for which IsAlignedWith with
        ' points 1 and 0 returns 0.
        For i As Integer = 2 To CType(pts, CollectionBase).Count - 1
            If UtilBase.IsAlignedWith(pts(i).GetAsVector3F, _
                                       pts(1).GetAsVector3F, _
                                       pts(0).GetAsVector3F, 1) = 0 Then
                pando = pts(i)
                Exit For
            End If
        Next


        ' GetAsVector3F is given data as the height, matching the eq.Z * pt.data term in the check
        ' below.
        Dim eq As Vector4F = ModelOperations.GetPlane(pts(0).GetAsVector3F(pts(0).data), _
                                                pts(1).GetAsVector3F(pts(1).data), _
                                                pando.GetAsVector3F(pando.data))
        For Each pt As TDBPoint In pts
            If Math.Abs(eq.X * pt.x + _
                        eq.Y * pt.y + _
                        eq.Z * pt.data + _
                        eq.W) > tol Then

                ' The first point off the plane shows a critical message and ends the check with
                ' False.
                ShowMessage.ShowMsg("Le quote delle linee di pianta corrispondenti ai lati del solaio appena imputato non individuano un piano. Il solaio verrà realizzato alle quota di piano.", _
                        MsgBoxStyle.Critical, _
                        "3DMacro", False, False, -1)

                Return False
            End If
        Next

        Return True

    End Function

#Region "UpdateZpoint"
    ''' <summary>
    ''' Offers to align each point's height with the height of a tympanum plan trace that meets it.
    ''' For each point, the traces found there on the level are scanned. Inside each trace, a region
    ''' filled regularly and marked as a tympanum is compared at its GlobalPoints(2) and then
    ''' GlobalPoints(3). When the plan positions coincide within 0.01 and the heights differ, the
    ''' user is asked.
    ''' </summary>
    Public Shared Sub UpdateZpoint(ByVal model As Model, ByRef points As TDBPointCollection, ByVal level As TDBFloorLevel)
        Dim pointsReturned As New TDBPointCollection

        ' The empty collection made above is replaced at once by the clone, and all edits go to
        ' pointsReturned.
        pointsReturned = points.Clone
        Dim TraceList As New List(Of Trace)

        For Each p As TDBPoint In pointsReturned
            TraceList = TraceOperations.FindTraceAtPoint(model, p, level, BaseMain.PreFilterContextEnum.LAYER_SIMPLEBODY, ModeOfUseEnum.SelectByClick, False, False, Nothing)

            If TraceList.Count > 0 Then
                For Each currentTrace As Trace In TraceList
                    Dim pointUpdated As Boolean = False
                    For Each simpleSurface As TDBGeometryRegion In currentTrace.Regions
                        If simpleSurface.FillRegular AndAlso simpleSurface.IsTympanum Then
                            ' Corner 2 is checked first, and corner 3 only when corner 2 does not
                            ' coincide with the point.
                            If simpleSurface.GlobalPoints(2).GetAsVector2F.IsCoincidentWith(p.GetAsVector2F, 0.01) Then
                                If p.data <> simpleSurface.GlobalPoints(2).z Then
                                    If ShowMessage.ShowMsg("Nel punto di coordinate " & p.GetAsString & " converge una linea di pianta avente la quota " & simpleSurface.GlobalPoints(2).z.ToString & " cm. Vuoi impostare tale quota o preferisci mantenere la quota " & p.data.ToString & " cm?", _
                                    MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                    "3DMacro", False, False, -1) = MsgBoxResult.Yes Then 'cambiare la quota al punto
                                        p.data = simpleSurface.GlobalPoints(2).z
                                        pointUpdated = True
                                        ' A Yes ends the scan of regions; the flag then also ends
                                        ' the scan of traces, so each point is updated at most
                                        ' once.
                                        Exit For
                                    End If
                                End If
                            Else
                                If simpleSurface.GlobalPoints(3).GetAsVector2F.IsCoincidentWith(p.GetAsVector2F, 0.01) Then
                                    If p.data <> simpleSurface.GlobalPoints(3).z Then
                                        If ShowMessage.ShowMsg("Nel punto di coordinate " & p.GetAsString & " converge una linea di pianta avente la quota " & simpleSurface.GlobalPoints(3).z.ToString & " cm. Vuoi impostare tale quota o preferisci mantenere la quota " & p.data.ToString & " cm?", _
                                        MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                                        "3DMacro", False, False, -1) = MsgBoxResult.Yes Then 'cambiare la quota al punto
                                            p.data = simpleSurface.GlobalPoints(3).z
                                            pointUpdated = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    Next
                    ' A No leaves pointUpdated False, so later traces at the same point can still
                    ' offer their height.
                    If pointUpdated Then Exit For
                Next
            End If


        Next

        ' points is reassigned only when the edited heights are coplanar; otherwise
        ' CheckComplanarityPoints has shown its message and points is left as it was.
        If CheckComplanarityPoints(pointsReturned, 0.01) Then
            points = pointsReturned
        End If

    End Sub
#End Region

#Region "IsFloorSuperposition"
    ''' <summary>
    ''' Returns the Id of the first other body on the same level object that overlaps sbody, or -1.
    ''' The tests run in this order: each centroid inside the other polygon, coincident centroids,
    ''' each polygon's vertices inside the other, and each polygon's edge midpoints inside the
    ''' other. All interior tests use the border-excluding check, so bodies that only share edges or
    ''' vertices are not reported.
    ''' </summary>
    Public Shared Function IsFloorSuperposition(ByVal sbody As SimpleBody, ByVal level As TDBFloorLevel) As Integer

        ' Edge midpoints include the closing edge from the last input point back to the first.
        Dim midPointsSB As New List(Of Vector2F)
        For i As Integer = 0 To sbody.InputPoints.Count - 1
            If i <> sbody.InputPoints.Count - 1 Then
                midPointsSB.Add(UtilBase.Midpoint(sbody.InputPoints(i), sbody.InputPoints(i + 1)))
            End If
            If i = sbody.InputPoints.Count - 1 Then
                midPointsSB.Add(UtilBase.Midpoint(sbody.InputPoints(i), sbody.InputPoints(0)))
            End If
        Next

        Dim wal = sbody.model.Elements.Walls.WallCollection(0)
        Dim midPointsSbody As List(Of Vector2F) = New List(Of Vector2F)
        For Each cbodyWall As CompoundBody In CType(wal, Surface).Elements.CBodies
            ' The level is matched by object identity, not by value.
            If cbodyWall.FloorLevel Is level Then
                For Each simpleb As SimpleBody In cbodyWall.Elements
                    ' A body is skipped when it is sbody itself or carries the same Id.
                    If simpleb IsNot sbody AndAlso CType(simpleb, StructuralElement).Id <> CType(sbody, StructuralElement).Id Then
                        midPointsSbody.Clear()
                        For j As Integer = 0 To simpleb.InputPoints.Count - 1
                            If j <> simpleb.InputPoints.Count - 1 Then
                                midPointsSbody.Add(UtilBase.Midpoint(simpleb.InputPoints(j), simpleb.InputPoints(j + 1)))
                            End If
                            If j = simpleb.InputPoints.Count - 1 Then
                                midPointsSbody.Add(UtilBase.Midpoint(simpleb.InputPoints(j), simpleb.InputPoints(0)))
                            End If
                        Next

                        If UtilBase.IsInteriorExcludeBorder(sbody.InputPoints.ToList.ToArray, sbody.InputPoints.Count, simpleb.G.GetAsVector2F) Then 'solaio tbr dentro l'altro
                            'il solaio contenuto è messo in lista alla fine
                            Return CType(simpleb, StructuralElement).Id
                        End If

                        If UtilBase.IsInteriorExcludeBorder(simpleb.InputPoints.ToList.ToArray, simpleb.InputPoints.Count, sbody.G.GetAsVector2F) Then 'solaio appena impotato dentro l'altro escludendo i bordi
                            Return CType(simpleb, StructuralElement).Id
                        End If

                        'CONTROLLO SE IL BARICENTRO DEL SOLAIO TBR é UGUALE AL BARICENTRO DEL SINGOLO SOLAIO IMPUTATO
                        If simpleb.G.GetAsVector2F.Subtracted(sbody.G.GetAsVector2F).Abs < 0.001 Then
                            ' Centroids closer than 0.001 are taken as the same body placed twice,
                            ' which the interior tests could miss for identical outlines.
                            Return CType(simpleb, StructuralElement).Id
                        End If

                        For Each pointSbody As Vector2F In simpleb.InputPoints
                            If UtilBase.IsInteriorExcludeBorder(sbody.InputPoints.ToList.ToArray, sbody.InputPoints.Count, pointSbody) Then 'verifica se c'è un punto del singolo solaio dentro la faccia del solaio imputato
                                'il solaio contenuto è messo in lista alla fine
                                Return CType(simpleb, StructuralElement).Id
                            End If
                        Next

                        For Each pointSolaio As Vector2F In sbody.InputPoints
                            If UtilBase.IsInteriorExcludeBorder(simpleb.InputPoints.ToList.ToArray, simpleb.InputPoints.Count, pointSolaio) Then 'appena imputato dentro un altro
                                'il solaio contenuto è messo in lista alla fine
                                Return CType(simpleb, StructuralElement).Id
                            End If
                        Next


                        For Each ptsbSolaio As Vector2F In midPointsSB
                            If UtilBase.IsInteriorExcludeBorder(simpleb.InputPoints.ToList.ToArray, simpleb.InputPoints.Count, ptsbSolaio) Then 'i punti medi dell'appena imputato stanno dentro 
                                'il solaio contenuto è messo in lista alla fine
                                Return CType(simpleb, StructuralElement).Id
                            End If
                        Next


                        For Each ptsbSolaio As Vector2F In midPointsSbody
                            If UtilBase.IsInteriorExcludeBorder(sbody.InputPoints.ToList.ToArray, sbody.InputPoints.Count, ptsbSolaio) Then  'i punti medi dei solai compresi nell'appena imputato
                                'il solaio contenuto è messo in lista alla fine
                                Return CType(simpleb, StructuralElement).Id
                            End If
                        Next
                    End If
                Next
            End If
        Next

        Return -1
    End Function
#End Region

#Region "IsFloorScreenSuperposition"
    ''' <summary>
    ''' Culling test for DrawPB: reports whether the body overlaps the viewing rectangle. It uses
    ''' the same sequence of centroid, vertex and midpoint containment tests as
    ''' IsFloorSuperposition, with the rectangle in place of the other body.
    ''' </summary>
    Public Shared Function IsFloorScreenSuperposition(ByVal sbody As SimpleBody, ByVal ViewingXMin As Single, ByVal ViewingXMax As Single, ByVal ViewingYMin As Single, ByVal ViewingYMax As Single) As Boolean
        ' When painting to a bitmap every body counts as visible, so nothing is culled.
        If sbody.model.IsPaintOnBmp Then
            Return True
        End If

        Dim midPointsSB As New List(Of Vector2F)
        For i As Integer = 0 To sbody.InputPoints.Count - 1
            If i <> sbody.InputPoints.Count - 1 Then
                midPointsSB.Add(UtilBase.Midpoint(sbody.InputPoints(i), sbody.InputPoints(i + 1)))
            End If
            If i = sbody.InputPoints.Count - 1 Then
                midPointsSB.Add(UtilBase.Midpoint(sbody.InputPoints(i), sbody.InputPoints(0)))
            End If
        Next

        Dim vertices As New List(Of Vector2F)
        ' The rectangle corners go min-min, max-min, max-max, min-max, so consecutive corners form
        ' its four sides.
        vertices.Add(New Vector2F(ViewingXMin, ViewingYMin, 0, False))
        vertices.Add(New Vector2F(ViewingXMax, ViewingYMin, 0, False))
        vertices.Add(New Vector2F(ViewingXMax, ViewingYMax, 0, False))
        vertices.Add(New Vector2F(ViewingXMin, ViewingYMax, 0, False))

        Dim midPointsSbody As New List(Of Vector2F)
        midPointsSbody.Add(UtilBase.Midpoint(vertices(0), vertices(1)))
        midPointsSbody.Add(UtilBase.Midpoint(vertices(1), vertices(2)))
        midPointsSbody.Add(UtilBase.Midpoint(vertices(2), vertices(3)))
        midPointsSbody.Add(UtilBase.Midpoint(vertices(3), vertices(0)))

        ' The centre of the four corners is the middle of the viewport.
        Dim gCentreSbody As Vector2F = UtilBase.GCentre(vertices(0), vertices(1), vertices(2), vertices(3))

        ' This catches a body that covers the whole view, where no vertex or midpoint of either
        ' shape lies inside the other.
        If UtilBase.IsInteriorExcludeBorder(sbody.InputPoints.ToList.ToArray, sbody.InputPoints.Count, gCentreSbody) Then ' Sbody dentro lo schermo escludendo i bordi
            Return True
        End If

        If UtilBase.IsInteriorExcludeBorder(vertices.ToArray, vertices.Count, sbody.G.GetAsVector2F) Then ' baricentro Solaio è dentro lo schermo
            Return True
        End If

        'CONTROLLO SE IL BARICENTRO DEL SOLAIO TBR é UGUALE AL BARICENTRO DEL SINGOLO SOLAIO IMPUTATO
        If gCentreSbody.Subtracted(sbody.G.GetAsVector2F).Abs < 0.001 Then
            Return True
        End If

        For Each vertex As Vector2F In vertices
            If UtilBase.IsInteriorExcludeBorder(sbody.InputPoints.ToList.ToArray, sbody.InputPoints.Count, vertex) Then ' I Vertici dello schermo sono dentro Sbody 
                Return True
            End If
        Next

        For Each pointSolaio As Vector2F In sbody.InputPoints
            If UtilBase.IsInteriorExcludeBorder(vertices.ToArray, vertices.Count, pointSolaio) Then ' InputPointSbody sono dentro lo schermo
                Return True
            End If
        Next

        For Each midPointSbody As Vector2F In midPointsSB
            If UtilBase.IsInteriorExcludeBorder(vertices.ToArray, vertices.Count, midPointSbody) Then '  i punti medi di Sbody sono dentro lo schermo
                Return True
            End If
        Next

        For Each midPointScreen As Vector2F In midPointsSbody
            If UtilBase.IsInteriorExcludeBorder(sbody.InputPoints.ToList.ToArray, sbody.InputPoints.Count, midPointScreen) Then  ' i punti centrali dello schermo sono dentro Sbody 
                Return True
            End If
        Next

        Return False
    End Function
#End Region

#Region "GetContiguosCBodies"
    ''' <summary>
    ''' Collects, once each, the compound bodies on the same level object that hold a Rigid body
    ''' other than sb, with a normal parallel to sb's within 0.01, and aligned with it. Aligned
    ''' means that IsAlignedWith returns 1 for a vertex of one body against some edge of the other,
    ''' checked in both directions.
    ''' </summary>
    Public Shared Function GetContiguosCBodies(ByVal model As Model, ByVal sb As SimpleBody) As List(Of CompoundBody)
        Dim sbInputPoints As TDBPointCollection = sb.UserVertices
        Dim level As TDBFloorLevel = sb.CBody.FloorLevel
        Dim contiguosList As New List(Of CompoundBody)
        Dim wal = model.Elements.Walls.WallCollection(0)
        For Each cbodyWall As CompoundBody In CType(wal, Surface).Elements.CBodies
            If cbodyWall.FloorLevel Is level Then
                For Each simpleb As SimpleBody In cbodyWall.Elements
                    ' Only Rigid bodies make their compound body a candidate.
                    If simpleb.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then 'considero i crom
                        ' A body without a normal is never matched.
                        If sb IsNot simpleb AndAlso sb.Normal IsNot Nothing AndAlso sb.Normal.IsParallel(simpleb.Normal, 0.01F) Then
                            'sb è affacciato sul piano orizzontale o verticale.

                            'Allineamento Punto - Sbody
                            sbInputPoints = sb.UserVertices
                            ' Each test also checks the closing edge from the last vertex back to
                            ' the first, alongside edge (i, i+1).
                            For Each p As TDBPoint In simpleb.UserVertices 'per ogni punto dell'altro solaio contiguo guardo se è allineato con sb.userVertices
                                For i As Integer = 0 To sbInputPoints.Count - 2
                                    If UtilBase.IsAlignedWith(p.GetAsVector2F, sbInputPoints(i).GetAsVector2F, sbInputPoints(i + 1).GetAsVector2F, 1) = 1 OrElse
                                       UtilBase.IsAlignedWith(p.GetAsVector2F, sbInputPoints.GetLast.GetAsVector2F, sbInputPoints(0).GetAsVector2F, 1) = 1 Then
                                        If Not contiguosList.Contains(cbodyWall) Then contiguosList.Add(cbodyWall)
                                    End If
                                Next
                            Next

                            'Allineamento Punto - Smile
                            sbInputPoints = simpleb.UserVertices 'per i punti del simplebody guardo se sono allineati coi userVertices dell'altro sbody
                            ' This second pass swaps the roles, testing sb's vertices against
                            ' simpleb's edges.
                            For Each p As TDBPoint In sb.UserVertices
                                For i As Integer = 0 To simpleb.UserVertices.Count - 2
                                    If UtilBase.IsAlignedWith(p.GetAsVector2F, sbInputPoints(i).GetAsVector2F, sbInputPoints(i + 1).GetAsVector2F, 1) = 1 OrElse
                                       UtilBase.IsAlignedWith(p.GetAsVector2F, sbInputPoints.GetLast.GetAsVector2F, sbInputPoints(0).GetAsVector2F, 1) = 1 Then
                                        If Not contiguosList.Contains(cbodyWall) Then contiguosList.Add(cbodyWall)
                                    End If
                                Next
                            Next
                        End If
                    End If
                Next
            End If
        Next
        Return contiguosList
    End Function
#End Region

#Region "Update sbody if some element is changed"
    ''' <summary>
    ''' Declared without As, so its Boolean results come back as Object. The checks run in this
    ''' order: the body's own flag, its format's flag and a positive ErrorState. Then come the flags
    ''' of any wall under an edge, and of the walls or frame geometry behind each download element
    ''' on an edge.
    ''' </summary>
    Public Shared Function IsToUpdate(ByVal sb As SimpleBody)

        If sb.IsToUpdate Then Return True

        'Controllo il FormatObj
        If CType(sb.Format, PastableFormat).IsToUpdate Then Return True
        ' A body with a recorded error is always reported as needing an update.
        If CType(sb, WallElement).ErrorState > 0 Then Return True

        'If element on me -> If the element (i.e. a wall, a plan trace, a ceiling, a download) is changed...
        For Each sbEdge As SimpleBodyEdge In sb.Edge
            If sbEdge.IsOnWall IsNot Nothing AndAlso sbEdge.IsOnWall.IsToUpdate Then Return True
            ' Panels and bodies forward to their wall. Frames forward to their geometry frame and
            ' that frame's afference walls. Other element types never cause an update here.
            For Each elementOnme As DownloadElement In sbEdge.DownloadElements
                Select Case elementOnme.Element.Type
                    Case _3DMCore.ElementType.Panel
                        If CType(elementOnme.Element, Panel).Wall.IsToUpdate Then Return True
                    Case _3DMCore.ElementType.Body
                        If CType(elementOnme.Element, Body).Wall.IsToUpdate Then Return True
                    Case _3DMCore.ElementType.Frame 'code for load on frame-elements
                        If CType(elementOnme.Element, Frame).GeometryFrame IsNot Nothing Then
                            If CType(elementOnme.Element, Frame).GeometryFrame.IsToUpdate Then Return True
                            If CType(elementOnme.Element, Frame).GeometryFrame.AfferenceWalls IsNot Nothing AndAlso CType(elementOnme.Element, Frame).GeometryFrame.AfferenceWalls.Count > 0 Then
                                For Each aw As Wall In CType(elementOnme.Element, Frame).GeometryFrame.AfferenceWalls
                                    If CType(aw, Surface).IsToUpdate Then Return True
                                Next
                            End If
                        End If
                End Select
            Next
        Next

        Return False
    End Function
#End Region

    ''' <summary>
    ''' Moves every body out of CBody into a new compound body of its own at the same level on the
    ''' first wall, flagging both the body and the new compound body. Three bodies give three new
    ''' compound bodies, and CBody is left empty but not deleted.
    ''' </summary>
    Public Shared Sub UpDateCbody(ByVal CBody As CompoundBody)
        Dim currModel As Model = CType(CBody, Element).model
        Dim newCbody As CompoundBody
        Dim level As TDBFloorLevel = CBody.FloorLevel
        ' The loop runs backwards because each pass removes a body from the collection being
        ' indexed.
        For i As Integer = CType(CBody.Elements, CollectionBase).Count - 1 To 0 Step -1
            Dim sbody As SimpleBody = CBody.Elements.SimpleBodyCollection(i)
            CType(CBody.Elements, ElementCollectionBase).RemoveObj(sbody)
            newCbody = CType(currModel.Elements.Walls.WallCollection(0), Surface).AddCompoundBody(level.Level)
            newCbody.Add(sbody, False)
            sbody.CBody = newCbody
            newCbody.IsToUpdate = True
            sbody.IsToUpdate = True
        Next

    End Sub
    ''' <summary>
    ''' Builds InputPoints from the UserVertices points only when InputPoints is missing and
    ''' UserVertices has entries; otherwise nothing changes.
    ''' </summary>
    Public Shared Sub UpdateInputPoints(ByVal sb As SimpleBody)
        If sb.InputPoints Is Nothing AndAlso sb.UserVertices IsNot Nothing AndAlso CType(sb.UserVertices, CollectionBase).Count > 0 Then
            sb.InputPoints = New Vector2FCollection
            For i As Integer = 0 To CType(sb.UserVertices, CollectionBase).Count - 1
                sb.InputPoints.Add(sb.UserVertices(i).Point)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds UserVertices and InputPoints from the current nodes, carrying each node's height
    ''' into both.
    ''' </summary>
    Public Shared Sub UpdateUserVerticesInputPoints(ByVal sb As SimpleBody)
        sb.UserVertices = New TDBPointCollection
        For i As Integer = 0 To CType(sb, WallElement).Node.Count - 1
            sb.UserVertices.Add(New TDBPoint(CType(sb, WallElement).Node(i).x, CType(sb, WallElement).Node(i).y, CType(sb, WallElement).Node(i).z, False))
            ' The height is also stored in data, the field that UpdateUserVertices and
            ' CheckComplanarityPoints read as height.
            sb.UserVertices.GetLast.data = CType(sb, WallElement).Node(i).z
        Next
        ' The node's z is passed as the third constructor argument, which UpdateUserVertices later
        ' reads back as data.
        sb.InputPoints = New Vector2FCollection
        For i As Integer = 0 To CType(sb, WallElement).Node.Count - 1
            sb.InputPoints.Add(New Vector2F(CType(sb, WallElement).Node(i).x, CType(sb, WallElement).Node(i).y, CType(sb, WallElement).Node(i).z, False))
        Next
    End Sub

    ''' <summary>
    ''' Copies InputPoints into new UserVertices, carrying data as the height; a missing or empty
    ''' InputPoints leaves UserVertices as it was.
    ''' </summary>
    Public Shared Sub UpdateUserVertices(ByVal sb As SimpleBody)
        If sb.InputPoints IsNot Nothing AndAlso sb.InputPoints.Count > 0 Then
            sb.UserVertices = New TDBPointCollection
            For i As Integer = 0 To sb.InputPoints.Count - 1
                sb.UserVertices.Add(New TDBPoint(sb.InputPoints(i).x, sb.InputPoints(i).y, sb.InputPoints(i).data, False))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves a rectangle corner to pfin while keeping the other sides axis-aligned. It needs at
    ''' least four input points ordered so that point 1 shares y with 0 and point 3 shares x with 0.
    ''' For 0(0,0), 1(10,0), 2(10,5), 3(0,5), dragging 0 to (-2,-1) moves 3 to (-2,5) and 1 to
    ''' (10,-1). It returns True in the simple-body context even when no corner matched.
    ''' </summary>
    Public Shared Function StrechRectangular(ByRef sb As SimpleBody, _
                                             ByVal piniz As SnapPoint, _
                                             ByVal pfin As SnapPoint, _
                                             ByVal prefilterContext As BaseMain.PreFilterContextEnum, _
                                             ByVal update As Boolean) As Boolean

        If prefilterContext = BaseMain.PreFilterContextEnum.LAYER_SIMPLEBODY Then
            Dim m As Integer = 0
            Do

                ' A corner counts as the dragged one when it lies within 0.1 of piniz.
                If sb.InputPoints(m).IsCoincidentWith(piniz.Point.GetAsVector2F, 0.1) Then

                    If m = 0 Then
                        'x
                        sb.InputPoints(3).x = pfin.Point.x
                        'y
                        sb.InputPoints(1).y = pfin.Point.y
                    ElseIf m = 1 Then
                        'x
                        sb.InputPoints(2).x = pfin.Point.x
                        'y
                        sb.InputPoints(0).y = pfin.Point.y
                    ElseIf m = 2 Then
                        'x
                        sb.InputPoints(1).x = pfin.Point.x
                        'y
                        sb.InputPoints(3).y = pfin.Point.y
                    ElseIf m = 3 Then
                        'x
                        sb.InputPoints(0).x = pfin.Point.x
                        'y
                        sb.InputPoints(2).y = pfin.Point.y
                    End If

                    'Modifica valori
                    sb.InputPoints(m).x = pfin.Point.x
                    sb.InputPoints(m).y = pfin.Point.y

                End If

                m += 1
            Loop While (m <= 3)

            ' The InputPoints edit is passed on to UserVertices first, and then updateNodes
            ' rebuilds the nodes and derived data.
            If update Then
                UpdateUserVertices(sb)
                updateNodes(sb)
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Moves every vertex within 0.1 of piniz to pfin. The move is refused with a message when pfin
    ''' falls within 0.1 of any existing vertex, which includes dropping a vertex back where it
    ''' started.
    ''' </summary>
    Public Shared Function StrechPoly(ByRef sb As SimpleBody, _
                                             ByVal piniz As SnapPoint, _
                                             ByVal pfin As SnapPoint, _
                                             ByVal prefilterContext As BaseMain.PreFilterContextEnum, _
                                             ByVal update As Boolean) As Boolean

        If prefilterContext = BaseMain.PreFilterContextEnum.LAYER_SIMPLEBODY Then

            'CONTROLLO VERTICI SOVRAPPOSTI
            For m As Integer = 0 To sb.InputPoints.Count - 1
                ' A refused move returns before any vertex is changed.
                If sb.InputPoints(m).IsCoincidentWith(pfin.Point.GetAsVector2F, 0.1) Then
                    ShowMessage.ShowMsg("Attenzione: impossibile creare solai con nodi coincidenti.",
                                        MsgBoxStyle.Critical,
                                        "3DMacro", False, False, -1)
                    Return False
                End If
            Next

            For m As Integer = 0 To sb.InputPoints.Count - 1
                If sb.InputPoints(m).IsCoincidentWith(piniz.Point.GetAsVector2F, 0.1) Then
                    'Modifica valori
                    sb.InputPoints(m).x = pfin.Point.x
                    sb.InputPoints(m).y = pfin.Point.y
                End If
            Next

            ' With update False only InputPoints changes, and the caller is left to sync the
            ' vertices and nodes.
            If update Then
                UpdateUserVertices(sb)
                updateNodes(sb)
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the body's node topology from InputPoints. It remembers the old nodes and detaches
    ''' the body from them, then catches a node at each input point. From these it sets corner and
    ''' mesh nodes, refreshes the vertex lists and edge links, and recomputes geometric nodes, floor
    ''' ammors and computational nodes. Finally it reattaches the body and removes the old nodes.
    ''' </summary>
    Public Shared Sub updateNodes(ByVal sb As SimpleBody)

        Dim oldNodes(CType(sb, WallElement).Node.Count - 1) As Node
        For n As Integer = 0 To CType(sb, WallElement).Node.Count - 1
            oldNodes(n) = CType(sb, WallElement).Node(n)
        Next
        ' Detaching first means the old nodes no longer list this body when the removal pass runs
        ' at the end.
        CType(sb, WallElement).RemoveElementToNode(True, True)

        Dim newNodes(sb.InputPoints.Count - 1) As Node
        For j As Integer = 0 To sb.InputPoints.Count - 1
            ' Each input point is matched with CatchNode at Minimum tolerance and its data as
            ' height; the caught node's wall type is reset to Undefined below.
            newNodes(j) = sb.model.Elements.CatchNode(100, sb.InputPoints(j).x, sb.InputPoints(j).y, sb.InputPoints(j).data, ModelElementFinder.ToleranceType.Minimum, False)
            newNodes(j).EvoNodeWallType = Node.EvoNodeWallTypeEnum.Undefined
        Next

        'Cerco i 4 punti del poligono modificato
        sb.SetCornerNodes(newNodes.Count, newNodes)
        sb.SetMeshNodes(newNodes.Count, newNodes)
        ' Caught nodes may sit slightly away from the input points, so both vertex lists are
        ' rewritten from the actual node positions.
        UpdateUserVerticesInputPoints(sb)
        UpdateEdgeElementOnMe(sb)
        Dim z As New Vector3F(0, 0, 1)
        ' Geometric nodes are set with the vertical unit vector (0, 0, 1).
        sb.SetGeometricNodes(z)
        sb.SetFloorAmmors()
        sb.SetComputationalNodes(ModelElementFinder.ToleranceType.DXF, False)
        ' The body is reattached before old nodes are removed, so an old node that CatchNode
        ' returned again is already attached to the body when the removal pass reaches it.
        CType(sb, WallElement).AddElementToNode(True, True)

        'un nodo viene eliminato dallo slato del modello se non è condiviso con altri elementi.
        For i As Integer = 0 To oldNodes.Count - 1
            sb.model.Elements.RemoveNode(oldNodes(i), True)
        Next

        ' The flag lets the next UpdateFloorAmmorsAndCNodes pass recompute this body.
        sb.IsToUpdate = True

    End Sub

End Class
