' Handles the unpaired mesh nodes of a fill region by looking for the orthogonal segments that a
' line through each node crosses. For each node in NodiNonAccoppiati, CheckIntersection draws a
' horizontal or a vertical line through the node, as IsVert selects. It collects each crossing as
' an Intersection that holds a signed distance, then works out whether the node belongs to an
' opening, a mesh conditioner or the fill itself. That owner and the node's slot in NodiSorted
' choose a search direction and one of four modes, and CheckIntersectionUtility is called on the
' nearest crossing in that direction. The segment and node lists are shared ByRef with the
' utility, so any change it makes carries over to later nodes.
Imports _3DMCore
Imports BaseLyr

Partial Public Class ModelMesher



    ''' <summary>
    ''' Always returns True, so results come back only through the lists shared with
    ''' CheckIntersectionUtility. IsVert True tests a line of fixed y through each node, solving for
    ''' x; False tests a line of fixed x, solving for y.
    ''' </summary>
    Private Shared Function CheckIntersection(_fill As TDBGeometryRegion, Openings As List(Of TDBGeometryRegion), MeshConditioners As List(Of TDBGeometryRegion), _
                                                    IsVert As Boolean, ByRef TrattiOrtogonali As List(Of tratto), ByRef TrattiParalleli As List(Of tratto), ByRef NodiNonAccoppiati As List(Of Vector3F), ByRef nodi As List(Of Vector3F)) As Boolean
        'non faccio lo unshared con le spalline è un'operazione troppo cara
        'controlliamo che il fill sia tutto accoppiato ai muri , altrimenti lo forziamo dicendo che se ci sono punti che non coincidono o devo tagliare il muro o devo tagliare 
        Dim Intersections As New List(Of Intersection)

        ' Taken once before any node is handled, so every utility call gets the last index of nodi
        ' as it stood on entry.
        Dim LastNodeIndex As Integer = nodi.Count - 1
        For Each vec As Vector3F In NodiNonAccoppiati
            Dim vi As Vector3F
            Dim vj As Vector3F


            ' IndexOf finds the first equal node; if vec is not in nodi the index is -1 and no
            ' segment is skipped below, because segments with negative indices are removed first.
            Dim Index As Integer = nodi.IndexOf(vec)
            ' The list is reused for every node, so it is emptied before this node's crossings are
            ' collected.
            Intersections.Clear()

            ' Runs backwards so that RemoveAt does not shift items not yet visited; a negative end
            ' index would make the nodi(...) lookups below throw.
            For index2 As Integer = TrattiOrtogonali.Count - 1 To 0 Step -1
                If TrattiOrtogonali(index2).NodeI < 0 OrElse TrattiOrtogonali(index2).NodeJ < 0 Then
                    TrattiOrtogonali.RemoveAt(index2)
                End If
            Next

            For Each ts As tratto In TrattiOrtogonali
                ' Segments that already end at vec are not tested against it.
                If ts.NodeI = Index OrElse ts.NodeJ = Index Then Continue For
                vi = nodi(ts.NodeI)
                vj = nodi(ts.NodeJ)

                Dim vector1 As Vector3F = vi
                Dim vector2 As Vector3F = vj
                Dim vint As New Vector3F
                'Se sto controllando i nodi verticali cerco le intersezioni orizzontali
                If IsVert Then
                    'Controllo che vector sia su quela che nei nodi verticali è la x
                    If AlignNodes(vec, _fill.NodiSorted(0), _fill.NodiSorted(1)) = 0 AndAlso AlignNodes(vec, _fill.NodiSorted(2), _fill.NodiSorted(3)) = 0 Then
                        ' Segments with equal y are parallel to the line through vec and would
                        ' give a zero divisor, so they are skipped.
                        If Not vector2.y - vector1.y = 0 Then
                            Dim q As Single = vector1.x
                            ' Inverse slope dx/dy, used to solve x at vec.y. Example: segment
                            ' (0,0)-(2,4) and vec (5,2) give m = 0.5, vint = (1,2) and distance 1
                            ' - 5 = -4, a crossing on the smaller-x side.
                            Dim m As Single = (vector2.x - vector1.x) / (vector2.y - vector1.y)
                            vint.x = m * (vec.y - vector1.y) + q
                            vint.y = vec.y
                            ' A crossing is kept only when AlignNodes returns a positive value for
                            ' it against the segment end points; the stored distance is signed
                            ' along x.
                            If AlignNodes(vint, vector1, vector2) > 0 Then
                                Dim inter As New Intersection(ts, vint, vint.x - vec.x)
                                Intersections.Add(inter)
                            End If
                        End If
                    End If
                Else 'Se sto controllando i nodi vertici cerco Le intersezioni verticali
                    'Controllo che vector sia su quela che nei nodi verticali è la y
                    If AlignNodes(vec, _fill.NodiSorted(1), _fill.NodiSorted(2)) = 0 AndAlso AlignNodes(vec, _fill.NodiSorted(0), _fill.NodiSorted(3)) = 0 Then
                        ' Mirror of the other pass: segments with equal x are skipped to avoid a
                        ' zero divisor.
                        If Not vector2.x - vector1.x = 0 Then
                            Dim q As Single = vector1.y
                            ' Slope dy/dx, used to solve y at vec.x. Example: segment (0,0)-(4,2)
                            ' and vec (1,5) give m = 0.5, vint = (1,0.5) and distance 0.5 - 5 =
                            ' -4.5, a crossing below vec.
                            Dim m As Single = (vector2.y - vector1.y) / (vector2.x - vector1.x)
                            vint.x = vec.x
                            vint.y = m * (vec.x - vector1.x) + q
                            'Controllo che l'intersezione tra i nodi verticali e l'asse ortogonale ai vertici stia sullo stesso muro paralleo 
                            If AlignNodes(vint, vector1, vector2) > 0 Then
                                Dim inter As New Intersection(ts, vint, vint.y - vec.y)
                                Intersections.Add(inter)
                            End If
                        End If
                    End If
                End If
            Next
            ' With no crossings the node is left alone.
            If Intersections.Count > 0 Then
                'Controllo che non ce un'apertura attaccata a vec
                Dim Found As Boolean = False
                Dim Pos As Integer = -1
                ' The first opening that lists vec among its sorted nodes decides the owner. The
                ' loop stops there even when the arch rule below discards the match, so later
                ' openings are not checked.
                For i As Integer = 0 To Openings.Count - 1
                    Dim op As TDBGeometryRegion = Openings(i)
                    Pos = Array.IndexOf(op.NodiSorted, vec)
                    If Pos > -1 Then
                        ' In the horizontal pass, a match at slot 2 or 3 of an opening topped by
                        ' an arch that is not in error state is discarded. The search then falls
                        ' through to the mesh conditioners and the fill.
                        If Not IsVert AndAlso op.Finishment2 IsNot Nothing AndAlso op.Finishment2.IsArchOnTop() AndAlso Not DirectCast(op.Finishment2.Arch, TDBObjectRegion).ErrorState AndAlso Pos > 1 Then
                            Pos = -1
                        End If
                        Exit For
                    End If
                Next
                Found = Pos > -1
                If Not Found Then
                    For i As Integer = 0 To MeshConditioners.Count - 1
                        Dim cond As TDBGeometryRegion = MeshConditioners(i)
                        Pos = Array.IndexOf(cond.NodiSorted, vec)
                        If Pos > -1 Then
                            ' Likewise, in the horizontal pass a general-purpose local-mesh
                            ' conditioner matched at slot 0 or 1 is discarded.
                            If Not IsVert AndAlso cond.LocalMesh IsNot Nothing AndAlso cond.LocalMesh.Purpose = LocalMesh.PurposeEnum.General AndAlso Pos < 2 Then
                                Pos = -1
                            End If
                            Exit For
                        End If
                    Next
                End If
                Found = Pos > -1
                Dim newvec As Vector3F
                Dim Shd As Boolean = False
                ' The fill's own node list is searched only when no opening or conditioner claims
                ' vec; Shd records that vec is a fill node.
                If Not Found Then
                    Pos = Array.IndexOf(_fill.NodiSorted, vec)
                    If Pos > -1 Then
                        Shd = True
                    End If
                End If
                ' If vec belongs to none of the three, Found stays False and none of the loops
                ' below run.
                Found = Pos > -1
                newvec = vec
                If Shd Then
                    If IsVert Then
                        ' For fill nodes in the vertical pass, slots 0 and 3 search towards
                        ' positive distances with mode 1 and the other slots towards negative
                        ' distances with mode 2.
                        Select Case Pos
                            Case 0, 3
                                ' Repeats until Found becomes False or no candidate remains. Found
                                ' and Intersections change here only through the utility call, so
                                ' without such a change the same crossing is picked again.
                                Do While Found
                                    ' A zero distance counts on both sides, so a crossing exactly
                                    ' at vec can be picked in either direction; First after the
                                    ' ascending sort is the smallest non-negative distance.
                                    Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance >= 0 Order By x.Distance Select x).ToList()
                                    If Nearest.Count > 0 Then
                                        Dim inter As Intersection = Nearest.First()
                                        CheckIntersectionUtility(_fill, Openings, MeshConditioners, 1, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                    Else
                                        Found = False
                                    End If
                                Loop
                            Case Else
                                Do While Found
                                    ' Last after the ascending sort is the non-positive distance
                                    ' closest to zero, which is the nearest crossing on the
                                    ' negative side.
                                    Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance <= 0 Order By x.Distance Select x).ToList()
                                    If Nearest.Count > 0 Then
                                        Dim inter As Intersection = Nearest.Last()
                                        CheckIntersectionUtility(_fill, Openings, MeshConditioners, 2, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                    Else
                                        Found = False
                                    End If
                                Loop
                        End Select
                    Else
                        ' Horizontal pass on fill nodes: slots 2 and 3 search the negative side
                        ' with mode 3, and slots 0 and 1 search the positive side with mode 4.
                        Select Case Pos
                            Case Is > 1
                                Do While Found
                                    Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance <= 0 Order By x.Distance Select x).ToList()
                                    If Nearest.Count > 0 Then
                                        Dim inter As Intersection = Nearest.Last()
                                        CheckIntersectionUtility(_fill, Openings, MeshConditioners, 3, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                    Else
                                        Found = False
                                    End If
                                Loop
                            Case Else
                                Do While Found
                                    Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance >= 0 Order By x.Distance Select x).ToList()
                                    If Nearest.Count > 0 Then
                                        Dim inter As Intersection = Nearest.First()
                                        CheckIntersectionUtility(_fill, Openings, MeshConditioners, 4, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                    Else
                                        Found = False
                                    End If
                                Loop
                        End Select
                    End If
                ElseIf IsVert Then
                    ' Opening or conditioner node in the vertical pass: slots 1 and 2 search the
                    ' positive side with mode 1 and the other slots the negative side with mode 2,
                    ' the reverse of the fill mapping.
                    Select Case Pos
                        Case 1, 2
                            Do While Found
                                Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance >= 0 Order By x.Distance Select x).ToList()
                                If Nearest.Count > 0 Then
                                    Dim inter As Intersection = Nearest.First()
                                    CheckIntersectionUtility(_fill, Openings, MeshConditioners, 1, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                Else
                                    Found = False
                                End If
                            Loop
                        Case Else
                            Do While Found
                                Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance <= 0 Order By x.Distance Select x).ToList()
                                If Nearest.Count > 0 Then
                                    Dim inter As Intersection = Nearest.Last()
                                    CheckIntersectionUtility(_fill, Openings, MeshConditioners, 2, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                Else
                                    Found = False
                                End If
                            Loop
                    End Select
                Else
                    ' Opening or conditioner node in the horizontal pass: slots 0 and 1 search the
                    ' negative side with mode 3 and higher slots the positive side with mode 4,
                    ' again reversed from the fill.
                    Select Case Pos
                        Case Is < 2
                            Do While Found
                                Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance <= 0 Order By x.Distance Select x).ToList()
                                If Nearest.Count > 0 Then
                                    Dim inter As Intersection = Nearest.Last()
                                    CheckIntersectionUtility(_fill, Openings, MeshConditioners, 3, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                Else
                                    Found = False
                                End If
                            Loop
                        Case Else
                            Do While Found
                                Dim Nearest As List(Of Intersection) = (From x In Intersections Where x.Distance >= 0 Order By x.Distance Select x).ToList()
                                If Nearest.Count > 0 Then
                                    Dim inter As Intersection = Nearest.First()
                                    CheckIntersectionUtility(_fill, Openings, MeshConditioners, 4, LastNodeIndex, nodi, newvec, TrattiParalleli, TrattiOrtogonali, Intersections, inter, Found)
                                Else
                                    Found = False
                                End If
                            Loop
                    End Select
                End If
            End If
        Next 'Con il prossimo nodo di apertura
        ' Always True, whatever was found or changed.
        Return True
    End Function

End Class
