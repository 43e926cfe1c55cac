' Traces mesh lines from unpaired nodes across a fill region. For each such node,
' CheckIntersection finds where a straight line through it crosses the current orthogonal
' segments; if the node belongs to a divider line, it walks those crossings outward in the
' divider's direction. Each step calls a CheckIntersectionUtility overload, which reuses or
' inserts the crossing node, may add a parallel segment from the current node to it, splits the
' crossed segment with SpezzaTratto and removes the crossing from the shared list. The node list,
' both segment lists and the crossing list are changed in place across steps, so node indices
' stored in segments must stay valid throughout.
Imports _3DMCore
Imports BaseLyr
Imports System.Math


Partial Public Class ModelMesher

    ''' <summary>
    ''' For each unpaired node P it builds the crossing list EL afresh, then consumes it step by
    ''' step through the divider overload of CheckIntersectionUtility, which advances FirstNode
    ''' along the traced line. Nodes and segments added for one P are already present when the next
    ''' P is processed.
    ''' </summary>
    Private Shared Function CheckIntersection(ByVal _fill As TDBGeometryRegion,
                          ByVal Openings As List(Of TDBGeometryRegion),
                          ByVal Dividers As List(Of TDBMeshDividerLine),
                          ByVal IsVert As Boolean,
                          ByRef TrattiOrtogonali As List(Of tratto),
                          ByRef TrattiParalleli As List(Of tratto),
                          ByRef NodiNonAccoppiati As List(Of Vector3F),
                          ByRef nodi As List(Of Vector3F)) As Boolean

        Dim EL As New List(Of Intersection)
        Dim LastKey = nodi.Count - 1
        For Each P In NodiNonAccoppiati
            ' SidxP is -1 when P is not stored in nodi exactly, and then no segment is skipped by
            ' the endpoint test below.
            Dim SidxP = nodi.IndexOf(P)
            EL.Clear()
            ' ----------------------------
            For j40 As Integer = TrattiOrtogonali.Count - 1 To 0 Step -1
                If (TrattiOrtogonali.Item(j40).NodeI < 0 OrElse TrattiOrtogonali.Item(j40).NodeJ < 0) Then
                    TrattiOrtogonali.RemoveAt(j40)
                End If
            Next
            ' ----------------------------
            For Each T As tratto In TrattiOrtogonali
                ' Segments ending at P itself are skipped, since they would meet the line at P
                ' with zero distance.
                If T.NodeI <> SidxP AndAlso T.NodeJ <> SidxP Then
                    Dim P0 As Vector3F = nodi.Item(T.NodeI)
                    Dim P1 As Vector3F = nodi.Item(T.NodeJ)
                    Dim A As Vector3F = P0
                    Dim B As Vector3F = P1
                    Dim AA As Vector3F = New Vector3F
                    ' The crossing is computed only when AlignNodes reports 0 for P against the
                    ' fill sides 0-1 and 2-3. B.y must differ from A.y because the slope divides
                    ' by it.
                    If IsVert Then
                        Dim k = ModelOperations.AlignNodes(P, _fill.NodiSorted(0), _fill.NodiSorted(1), 1, Nothing)
                        Dim k5 = ModelOperations.AlignNodes(P, _fill.NodiSorted(2), _fill.NodiSorted(3), 1, Nothing)
                        If k = 0 AndAlso k5 = 0 AndAlso B.y - A.y <> 0 Then
                            Dim Ax = A.x
                            ' The line through P is horizontal: x on AB at height P.y. Example:
                            ' A=(0,0), B=(2,4), P=(5,2) gives m=0.5, AA=(1,2) and Distance 1-5 =
                            ' -4, so the crossing lies on P's negative x side.
                            Dim m = (B.x - A.x) / (B.y - A.y)
                            AA.x = (m * (P.y - A.y)) + Ax
                            AA.y = P.y
                            ' The point on the infinite line through A and B counts only if
                            ' AlignNodes places it on the segment itself.
                            If (ModelOperations.AlignNodes(AA, A, B, 1, Nothing) > 0) Then
                                Dim itspoint As New Intersection(T, AA, AA.x - P.x)
                                EL.Add(itspoint)
                            End If
                        End If
                    Else
                        ' Other branch: the fill sides tested are 1-2 and 0-3, and the line
                        ' through P is vertical, so the signed Distance is measured along y.
                        Dim k = ModelOperations.AlignNodes(P, _fill.NodiSorted(1), _fill.NodiSorted(2), 1, Nothing)
                        Dim k5 = ModelOperations.AlignNodes(P, _fill.NodiSorted(0), _fill.NodiSorted(3), 1, Nothing)
                        If k = 0 AndAlso k5 = 0 AndAlso B.x - A.x <> 0 Then
                            Dim x = A.y
                            ' Example: A=(0,0), B=(4,2), P=(2,5) gives m=0.5, AA=(2,1) and
                            ' Distance 1-5 = -4.
                            Dim m = (B.y - A.y) / (B.x - A.x)
                            AA.x = P.x : AA.y = (m * (P.x - A.x)) + x
                            If (ModelOperations.AlignNodes(AA, A, B, 1, Nothing) > 0) Then
                                Dim itspoint As New Intersection(T, AA, AA.y - P.y)
                                EL.Add(itspoint)
                            End If
                        End If
                    End If
                End If
            Next
            If EL.Count > 0 Then

                Dim Y = False
                Dim FirstNode = P
                Dim DividerFoundIdx = -1
                Dim IsGreaterDiv = 0
                Dim currn40 As TDBMeshDividerLine = Nothing
                ' Finds the first divider whose NodiSorted contains P by exact equality. The sign
                ' of the divider's p1-p0 component sets the walk direction: +1 toward positive
                ' Distance, -1 toward negative.
                For j55 As Integer = 0 To Dividers.Count - 1
                    currn40 = Dividers.Item(j55)
                    DividerFoundIdx = Array.IndexOf(currn40.NodiSorted, P)
                    If DividerFoundIdx > -1 Then
                        If IsVert Then
                            If currn40.p1.x - currn40.p0.x > 0 Then
                                IsGreaterDiv = 1
                                Exit For
                            Else
                                IsGreaterDiv = -1
                                Exit For
                            End If
                        Else
                            If currn40.p1.y - currn40.p0.y > 0 Then
                                IsGreaterDiv = 1
                                Exit For
                            Else
                                IsGreaterDiv = -1
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' If no divider holds P, DividerFoundIdx ends as -1, either from the last divider
                ' tried or from the start when Dividers is empty, and P is left untraced.
                Y = CBool(DividerFoundIdx > -1)
                If Y Then
                    If IsVert Then
                        If IsGreaterDiv > 0 Then
                            ' The loop ends because each call removes the chosen crossing from EL,
                            ' so it runs at most EL.Count times. It also ends when the utility
                            ' clears Y.
                            While Y
                                ' Takes the nearest crossing at or ahead of P. Distances stay
                                ' measured from the original P, and ascending order still gives
                                ' the next crossing outward.
                                Dim llist = EL.Where(Function(x) x.Distance >= 0).OrderBy(Function(x) x.Distance).Select(Function(x) x).ToList
                                If llist.Count > 0 Then
                                    Dim ll = llist.First
                                    CheckIntersectionUtility(_fill, Openings, currn40, 1, LastKey, nodi, FirstNode, TrattiParalleli, TrattiOrtogonali, EL, ll, Y)
                                Else
                                    Y = False
                                End If
                            End While
                        Else
                            While Y
                                ' Ascending order with Last picks the negative crossing closest to
                                ' P. Example: Distances -5, -1 and 3 give -1 first, then -5.
                                Dim llist = EL.Where(Function(x) x.Distance <= 0).OrderBy(Function(x) x.Distance).Select(Function(x) x).ToList
                                If llist.Count > 0 Then
                                    Dim ll = llist.Last
                                    CheckIntersectionUtility(_fill, Openings, currn40, 2, LastKey, nodi, FirstNode, TrattiParalleli, TrattiOrtogonali, EL, ll, Y)
                                Else
                                    Y = False
                                End If
                            End While
                        End If
                    Else
                        ' Here IsGreaterDiv is always +1 or -1, so the Else branch is the positive
                        ' direction.
                        If IsGreaterDiv < 0 Then
                            While Y
                                Dim llist = EL.Where(Function(x) x.Distance <= 0).OrderBy(Function(x) x.Distance).Select(Function(x) x).ToList
                                If llist.Count > 0 Then
                                    Dim ll = llist.Last
                                    CheckIntersectionUtility(_fill, Openings, currn40, 3, LastKey, nodi, FirstNode, TrattiParalleli, TrattiOrtogonali, EL, ll, Y)
                                Else
                                    Y = False
                                End If
                            End While
                        Else
                            While Y
                                Dim llist = EL.Where(Function(x) x.Distance >= 0).OrderBy(Function(x) x.Distance).Select(Function(x) x).ToList
                                If llist.Count > 0 Then
                                    Dim ll = llist.First
                                    CheckIntersectionUtility(_fill, Openings, currn40, 4, LastKey, nodi, FirstNode, TrattiParalleli, TrattiOrtogonali, EL, ll, Y)
                                Else
                                    Y = False
                                End If
                            End While
                        End If
                    End If
                End If
            End If
        Next
        ' Returns True on every path; the results are the in-place changes to nodi and both
        ' segment lists.
        Return True
    End Function

    ''' <summary>
    ''' One step of a trace, ending at a mesh limit, or at an opening edge that is not also a mesh
    ''' conditioner edge. Only the NodeI end of the crossed segment is tested for coincidence; any
    ''' other crossing gets a new node.
    ''' </summary>
    Private Shared Sub CheckIntersectionUtility(ByVal _fill As TDBGeometryRegion,
                            ByVal Openings As List(Of TDBGeometryRegion),
                            ByVal MeshConditioners As List(Of TDBGeometryRegion),
                            IdOperation As Integer,
                            ByRef NodeLastKey As Integer,
                            ByRef nodi As List(Of Vector3F),
                            ByRef FirstNode As Vector3F,
                            ByRef TrattiParalleli As List(Of tratto),
                            ByRef TrattiOrtogonali As List(Of tratto),
                            ByRef intersections As List(Of Intersection),
                            i As Intersection,
                            ByRef continua As Boolean)

        Dim SecondNode As Vector3F
        Dim SecondNodeKey As Integer
        Dim SecondNodeInserted As Boolean = False
        Dim AddLastLine As Boolean = False
        Dim newtrattoparallelo As tratto = Nothing
        Dim Dist01 As Single
        ' FirstNode may not be stored exactly, so the shared IndexOf helper is tried when
        ' List.IndexOf finds nothing.
        Dim idxNodeNewTratto = nodi.IndexOf(FirstNode)
        If idxNodeNewTratto = -1 Then
            idxNodeNewTratto = IndexOf(nodi, FirstNode)
        End If

        If nodi.Item(i.Tratto.NodeI).Subtracted(i.Point).Abs < Tollerance Then
            SecondNode = nodi.Item(i.Tratto.NodeI)
            SecondNodeKey = nodi.IndexOf(SecondNode)
            If SecondNodeKey = -1 Then
                SecondNodeKey = IndexOf(nodi, SecondNode)
            End If
            Dist01 = FirstNode.Subtracted(SecondNode).Abs
            If Dist01 > Tollerance Then
                newtrattoparallelo = New tratto(idxNodeNewTratto,
                                                            SecondNodeKey, 0, False, False, Nothing, False, Nothing)
                ' Adds only if no parallel segment with Gamma 0 already joins the same two
                ' nodes in the same order.
                AddLastLine = (TrattiParalleli.Where(Function(x) x.Gamma = 0 AndAlso x.NodeI = newtrattoparallelo.NodeI AndAlso x.NodeJ = newtrattoparallelo.NodeJ).Select(Function(x) x).Count = 0)
            Else
                ' The crossing coincides with FirstNode: no segment is built, and SecondNodeKey is
                ' not used because SecondNodeInserted stays False.
                SecondNode = FirstNode
            End If
        Else
            Dist01 = FirstNode.Subtracted(i.Point).Abs
            If Dist01 > Tollerance Then
                SecondNode = i.Point
                ' An interior crossing becomes a new node, and its key is the split point of the
                ' crossed segment.
                SecondNodeKey = AddNodo(nodi,
                                        SecondNode)
                newtrattoparallelo = New tratto(idxNodeNewTratto,
                                                            SecondNodeKey, 0, False, False, Nothing, False, Nothing)
                AddLastLine = (TrattiParalleli.Where(Function(x) x.Gamma = 0 AndAlso x.NodeI = newtrattoparallelo.NodeI AndAlso x.NodeJ = newtrattoparallelo.NodeJ).Select(Function(x) x).Count = 0)
            Else
                ' Even when the crossing collapses onto FirstNode, SecondNodeInserted is set, so
                ' the crossed segment is split at FirstNode's own index.
                SecondNode = FirstNode
                SecondNodeKey = idxNodeNewTratto
            End If
            SecondNodeInserted = True
        End If

        If AddLastLine Then
            ' A candidate is dropped when both its ends lie on the same opening, so no parallel
            ' line is drawn along or inside one. And evaluates both IsOnRegion calls.
            For Each [Opening] As TDBGeometryRegion In [Openings]
                If [Opening] IsNot Nothing Then
                    If [Opening].IsOnRegion(New TDBPoint(FirstNode), 1) And [Opening].IsOnRegion(New TDBPoint(SecondNode), 1) Then
                        AddLastLine = False
                    End If
                End If
            Next

        End If

        If AddLastLine AndAlso Dist01 > Tollerance Then AddTratto(TrattiParalleli, newtrattoparallelo)

        If SecondNodeInserted Then SpezzaTratto(TrattiOrtogonali,
                                                            i.Tratto,
                                                            SecondNodeKey)
        ' Removing the consumed crossing from the caller's list lets the caller's While loop
        ' advance.
        intersections.Remove(i)

        ' The trace moves on from the reached node. It stops on a limit segment or on an opening
        ' edge that is not also a mesh conditioner edge.
        FirstNode = SecondNode
        If i.Tratto.IsLimit OrElse IsNodeOfOpeningsOrMeshConditioners(Openings, MeshConditioners, SecondNode) Then continua = False


    End Sub

    ''' <summary>
    ''' Divider-driven step called by CheckIntersection. It differs from the other overload in four
    ''' ways: either end of the crossed segment may be reused, an interior crossing must lie on the
    ''' divider, a parallel segment is added only when FirstNode sits on some orthogonal segment,
    ''' and the trace stops at the divider's p1.
    ''' </summary>
    Private Shared Sub CheckIntersectionUtility(ByVal _fill As TDBGeometryRegion,
                            ByVal Openings As List(Of TDBGeometryRegion),
                            ByVal Divider As TDBMeshDividerLine,
                            IdOperation As Integer,
                            ByRef NodeLastKey As Integer,
                            ByRef nodi As List(Of Vector3F),
                            ByRef FirstNode As Vector3F,
                            ByRef TrattiParalleli As List(Of tratto),
                            ByRef TrattiOrtogonali As List(Of tratto),
                            ByRef intersections As List(Of Intersection),
                            i As Intersection,
                            ByRef continua As Boolean)

        Dim SecndNode As Vector3F
        Dim SecndNodeKey As Integer
        Dim withIns = False
        Dim Dist01 As Single

        Dim idxNodeNewTratto = nodi.IndexOf(FirstNode)

        ' withIns records whether FirstNode lies on any current orthogonal segment; without that,
        ' no parallel segment is added in this step.
        For Each i0 In TrattiOrtogonali
            Dim r = ModelOperations.AlignNodes(FirstNode, nodi.Item(i0.NodeI), nodi.Item(i0.NodeJ), 1, Nothing)
            If r > 0 Then
                withIns = True
                Exit For
            End If
        Next

        Dim AddLastLine = False
        Dim DistOK = False
        Dim newtrattoparallelo As tratto = Nothing
        ' A crossing within Tollerance of NodeI reuses that node, so no new node is created and
        ' the crossed segment is not split.
        If nodi.Item(i.Tratto.NodeI).Subtracted(i.Point).Abs < Tollerance Then
            SecndNode = nodi.Item(i.Tratto.NodeI)
            SecndNodeKey = i.Tratto.NodeI
            Dist01 = FirstNode.Subtracted(SecndNode).Abs
            If Dist01 > Tollerance Then
                newtrattoparallelo = New tratto(idxNodeNewTratto, SecndNodeKey, 0, False, False, Nothing, False, Nothing)
                AddLastLine = (TrattiParalleli.Where(Function(x) x.Gamma = 0 AndAlso x.NodeI = newtrattoparallelo.NodeI AndAlso x.NodeJ = newtrattoparallelo.NodeJ).Select(Function(x) x).Count = 0)
            Else
                SecndNode = FirstNode
            End If
        ElseIf nodi.Item(i.Tratto.NodeJ).Subtracted(i.Point).Abs < Tollerance Then
            SecndNode = nodi.Item(i.Tratto.NodeJ)
            Dist01 = FirstNode.Subtracted(SecndNode).Abs
            If Dist01 > Tollerance Then
                newtrattoparallelo = New tratto(idxNodeNewTratto, nodi.IndexOf(SecndNode), 0, False, False, Nothing, False, Nothing)
                AddLastLine = (TrattiParalleli.Where(Function(x) x.Gamma = 0 AndAlso x.NodeI = newtrattoparallelo.NodeI AndAlso x.NodeJ = newtrattoparallelo.NodeJ).Select(Function(x) x).Count = 0)
            Else
                SecndNode = FirstNode
            End If
        Else
            Dist01 = FirstNode.Subtracted(i.Point).Abs
            If Dist01 > Tollerance Then
                SecndNode = i.Point
                ' An interior crossing is used only if it lies on the divider segment p0-p1.
                ' Otherwise the trace stops here, and the crossing is still removed.
                If ModelOperations.AlignNodes(SecndNode, Divider.p0.GetAsVector3F, Divider.p1.GetAsVector3F, 1, Nothing) > 0 Then

                    SecndNodeKey = AddNodo(nodi, SecndNode)
                    ' Re-reading the stored node makes SecndNode equal the list entry, so later
                    ' exact IndexOf lookups in SpezzaTratto and the next step find it.
                    SecndNode = nodi.Item(SecndNodeKey)

                    newtrattoparallelo = New tratto(idxNodeNewTratto, SecndNodeKey, 0, False, False, Nothing, False, Nothing)
                    AddLastLine = (TrattiParalleli.Where(Function(x) x.Gamma = 0 AndAlso x.NodeI = newtrattoparallelo.NodeI AndAlso x.NodeJ = newtrattoparallelo.NodeJ).Select(Function(x) x).Count = 0)
                Else
                    continua = False
                End If
            Else
                SecndNode = FirstNode
                SecndNodeKey = idxNodeNewTratto
            End If
            ' Only the interior case can split the crossed segment, and only while the trace
            ' continues. A crossing off the divider clears continua, which also prevents the
            ' split.
            DistOK = continua
        End If

        If AddLastLine Then
            For Each [Opening] As TDBGeometryRegion In [Openings]
                If [Opening] IsNot Nothing Then
                    If [Opening].IsOnRegion(New TDBPoint(FirstNode), 1) And [Opening].IsOnRegion(New TDBPoint(SecndNode), 1) Then
                        AddLastLine = False
                    End If
                End If
            Next
        End If


        If AddLastLine AndAlso Dist01 > Tollerance Then
            ' The parallel segment is kept only when withIns found FirstNode on an orthogonal
            ' segment.
            If withIns Then
                AddTratto(TrattiParalleli, newtrattoparallelo)
            End If
        End If
        If DistOK Then
            SpezzaTratto(TrattiOrtogonali, i.Tratto, nodi.IndexOf(SecndNode))
        End If
        intersections.Remove(i)
        FirstNode = SecndNode
        ' Reaching the divider's end point p1 within Tollerance ends the walk even if crossings
        ' remain.
        If Divider.p1.GetAsVector3F.Subtracted(FirstNode).Abs < Tollerance Then

            continua = False
        End If


    End Sub

    ''' <summary>
    ''' Returns True only when p lies on an edge of some opening and on no edge of any mesh
    ''' conditioner. Each region's NodiSorted needs at least four entries, read as a closed
    ''' quadrilateral. When p is found on an opening, MeshConditioners must not be Nothing.
    ''' </summary>
    Private Shared Function IsNodeOfOpeningsOrMeshConditioners(ByVal Openings As List(Of TDBGeometryRegion),
                            ByVal MeshConditioners As List(Of TDBGeometryRegion),
                            p As Vector3F) As Boolean

        Dim res As Boolean = False

        If Openings IsNot Nothing Then
            For Each [Opening] As TDBGeometryRegion In Openings
                ' Edges 0-1, 1-2 and 2-3; the closing edge 0-3 is tested after this loop.
                For i As Integer = 0 To 2
                    If ModelOperations.AlignNodes(p, CType([Opening].NodiSorted(i), Vector3F), CType([Opening].NodiSorted(i + 1), Vector3F), 1, Nothing) > 0 Then
                        res = True
                        Exit For
                    End If
                Next
                If ModelOperations.AlignNodes(p, CType([Opening].NodiSorted(0), Vector3F), CType([Opening].NodiSorted(3), Vector3F), 1, Nothing) > 0 Then
                    res = True
                    Exit For
                End If
            Next
        End If

        ' Mesh conditioners are checked only after an opening edge matched. A match on any
        ' conditioner edge turns the result back to False.
        If res Then
            For Each [MC] As TDBGeometryRegion In MeshConditioners
                If Not res Then Exit For
                For i As Integer = 0 To 2
                    If ModelOperations.AlignNodes(p, CType([MC].NodiSorted(i), Vector3F), CType([MC].NodiSorted(i + 1), Vector3F), 1, Nothing) > 0 Then
                        res = False
                        Exit For
                    End If
                Next
                If ModelOperations.AlignNodes(p, CType([MC].NodiSorted(0), Vector3F), CType([MC].NodiSorted(3), Vector3F), 1, Nothing) > 0 Then
                    res = False
                    Exit For
                End If
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' Replaces the segment with two halves, NodeI to NodeKey and NodeKey to NodeJ. Both halves
    ''' keep its limit, opening and mesh conditioner data, and Gamma is reset to 0. Example:
    ''' splitting 3-7 at 12 gives 3-12 and 12-7.
    ''' </summary>
    Private Shared Sub SpezzaTratto(ByRef Tratti As List(Of tratto), ByVal TrattoDaSpezzare As tratto, ByVal NodeKey As Integer)
        Tratti.Remove(TrattoDaSpezzare)
        AddTratto(Tratti, New tratto(TrattoDaSpezzare.NodeI,
                                         NodeKey, 0, TrattoDaSpezzare.IsLimit, TrattoDaSpezzare.IsOpening, TrattoDaSpezzare.Opening, TrattoDaSpezzare.IsMeshConditioner, TrattoDaSpezzare.MeshConditioner))
        AddTratto(Tratti, New tratto(NodeKey,
                                         TrattoDaSpezzare.NodeJ, 0, TrattoDaSpezzare.IsLimit, TrattoDaSpezzare.IsOpening, TrattoDaSpezzare.Opening, TrattoDaSpezzare.IsMeshConditioner, TrattoDaSpezzare.MeshConditioner))
    End Sub

End Class
