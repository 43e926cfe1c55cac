' Meshes a wall fill region into four-node panels. SetNodiTemp and SetNodiTemp3 first put a
' region's corners into NodiSorted in a fixed order chosen from the signs of its side vectors, and
' MeshRegion relies on that order to build the region's plane. MeshRegion then collects nodes and
' horizontal and vertical segments from openings, mesh conditioners, divider lines and the fill
' border. It hands them to GeneraPanels, which walks closed right-up-left-down loops over the
' segments and emits each loop as a panel through AddPanelsAndBodies. The node and segment lists
' of the last run are left in shared fields.
Imports System.Drawing.Drawing2D
Imports _3DMCore
Imports BaseLyr
Imports BelleLio


Partial Public Class ModelMesher

    ''' <summary>
    ''' With Create, rebuilds r's sorted corners after clipping its edges against the edges of fill,
    ''' whose NodiSorted must already be set; without Create, clears both arrays. For each edge i→j
    ''' of r that FindIntersectionTwoLines reports as crossing a fill edge, the crossing point
    ''' replaces corner i, or corner j when i is listed in KeyNodiInterni, so corners lying past
    ''' fill are pulled onto its border. The corners are then reordered the same way as in
    ''' SetNodiTemp.
    ''' </summary>
    Private Shared Sub SetNodiTemp3(ByRef fill As TDBGeometryRegion, ByRef r As TDBGeometryRegion, ByRef KeyNodiInterni As List(Of Integer), Create As Boolean)
        If Create = True Then
            r.NodiKeys = New Integer() {-1, -1, -1, -1}
            r.NodiSorted = New Vector3F() {New Vector3F, New Vector3F, New Vector3F, New Vector3F}
            Dim nodi(3) As Vector3F
            For i = 0 To 3
                nodi(i) = r.Points(i).GetAsVector3F
            Next
            Dim n As Vector3F = Nothing
            Dim j, ii As Integer
            For i = 0 To 3
                ' j wraps from 3 back to 0 so the four edges form a closed loop; k does the same
                ' for fill's edges.
                j = i + 1 : If j > 3 Then j = 0
                For ii = 0 To 3
                    Dim k = ii + 1 : If k > 3 Then k = 0
                    If ModelOperations.FindIntersectionTwoLines(r.Points(i).GetAsVector3F, r.Points(j).GetAsVector3F,
                        fill.NodiSorted(ii), fill.NodiSorted(k), n, True, True, False, True, 1) = True Then
                        If KeyNodiInterni.Contains(i) = False Then
                            nodi(i) = n
                        Else
                            nodi(j) = n
                        End If
                    End If
                Next
            Next
            ' dy measures the side from corner 0 to 3 and dx the side from 0 to 1, each falling
            ' back to the opposite side when zero. If either is still zero, no branch below
            ' matches and NodiSorted stays as four zero vectors.
            Dim dy As Single = nodi(3).y - nodi(0).y
            If dy = 0 Then dy = nodi(2).y - nodi(1).y
            Dim dx As Single = nodi(1).x - nodi(0).x
            If dx = 0 Then dx = nodi(2).x - nodi(3).x
            ' The sign pair picks the permutation that, for an axis-aligned rectangle, leaves
            ' corner 0 at the smallest x and y with 1, 2, 3 following counter-clockwise. Example:
            ' corners (10,0),(0,0),(0,5),(10,5) give dy=5 and dx=-10, so the third branch swaps
            ' the pairs and yields (0,0),(10,0),(10,5),(0,5).
            If dy < 0 AndAlso dx < 0 Then
                r.NodiSorted(0) = nodi(2)
                r.NodiSorted(1) = nodi(3)
                r.NodiSorted(2) = nodi(0)
                r.NodiSorted(3) = nodi(1)
            ElseIf dy < 0 AndAlso dx > 0 Then
                r.NodiSorted(0) = nodi(3)
                r.NodiSorted(1) = nodi(2)
                r.NodiSorted(2) = nodi(1)
                r.NodiSorted(3) = nodi(0)
            ElseIf dy > 0 AndAlso dx < 0 Then
                r.NodiSorted(0) = nodi(1)
                r.NodiSorted(1) = nodi(0)
                r.NodiSorted(2) = nodi(3)
                r.NodiSorted(3) = nodi(2)
            ElseIf dy > 0 AndAlso dx > 0 Then
                For i = 0 To 3
                    r.NodiSorted(i) = nodi(i)
                Next
            End If
            nodi = Nothing

        Else
            r.NodiKeys = Nothing
            r.NodiSorted = Nothing
        End If
    End Sub

    ''' <summary>
    ''' A divider line is reduced to a single node, its start point p0, with key -1.
    ''' </summary>
    Private Shared Sub SetNodiTemp(ByRef r As TDBMeshDividerLine)
        r.NodiKeys = New Integer() {-1}
        r.NodiSorted = New Vector3F() {r.p0.GetAsVector3F}
    End Sub

    ''' <summary>
    ''' Fills r.NodiSorted with four corners in the same order SetNodiTemp3 uses, and resets
    ''' NodiKeys to -1. A region whose points 3 and 2 coincide is handled as a triangle and padded
    ''' back to four corners by repeating one of them.
    ''' </summary>
    Private Shared Sub SetNodiTemp(ByRef r As TDBGeometryRegion, FillFittizia As Boolean)
        r.NodiKeys = New Integer() {-1, -1, -1, -1}
        r.NodiSorted = New Vector3F() {New Vector3F, New Vector3F, New Vector3F, New Vector3F}
        Dim nodi(3) As Vector3F
        Dim dy, dx As Single
        If Math.Abs(r.Points(3).Subtracted(r.Points(2)).Abs) = 0 Then
            ReDim nodi(2)
            For i = 0 To 2
                nodi(i) = r.Points(i).GetAsVector3F
            Next
            ' The three triangle corners sorted by ascending y; LINQ Order By is stable, so ties
            ' keep their order in Points.
            Dim nodi1 As List(Of Vector3F) = (From x In nodi Order By x.y Select x).ToList
            dy = nodi1(2).y - nodi1(0).y
            If dy = 0 Then dy = nodi1(2).y - nodi1(1).y
            dx = nodi1(1).x - nodi1(0).x
            If dx = 0 Then dx = nodi1(2).x - nodi1(0).x
            ReDim nodi(3)
            ' Example: points (0,0),(4,0),(0,3),(0,3) sort to (0,0),(4,0),(0,3). The lowest and
            ' highest corners share x=0, so the middle corner is doubled, giving
            ' (0,0),(4,0),(4,0),(0,3), and dy=3, dx=4 keep that order. When the lowest and highest
            ' corners differ in x, the lowest corner is doubled instead, as corner 3.
            If nodi1(0).x = nodi1(2).x Then
                nodi(0) = nodi1(0)
                nodi(1) = nodi1(1)
                nodi(2) = nodi1(1)
                nodi(3) = nodi1(2)
            Else
                nodi(0) = nodi1(0)
                nodi(1) = nodi1(1)
                nodi(2) = nodi1(2)
                nodi(3) = nodi1(0)
            End If

        Else
            For i = 0 To 3
                nodi(i) = r.Points(i).GetAsVector3F
            Next
            dy = nodi(3).y - nodi(0).y
            If dy = 0 Then dy = nodi(2).y - nodi(1).y
            dx = nodi(1).x - nodi(0).x
            If dx = 0 Then dx = nodi(2).x - nodi(3).x
        End If

        If dy < 0 AndAlso dx < 0 Then
            r.NodiSorted(0) = nodi(2)
            r.NodiSorted(1) = nodi(3)
            r.NodiSorted(2) = nodi(0)
            r.NodiSorted(3) = nodi(1)
        ElseIf dy < 0 AndAlso dx > 0 Then
            r.NodiSorted(0) = nodi(3)
            r.NodiSorted(1) = nodi(2)
            r.NodiSorted(2) = nodi(1)
            r.NodiSorted(3) = nodi(0)
        ElseIf dy > 0 AndAlso dx < 0 Then
            r.NodiSorted(0) = nodi(1)
            r.NodiSorted(1) = nodi(0)
            r.NodiSorted(2) = nodi(3)
            r.NodiSorted(3) = nodi(2)
        ElseIf dy > 0 AndAlso dx > 0 Then
            For i = 0 To 3
                r.NodiSorted(i) = nodi(i)
            Next
        End If
        nodi = Nothing
    End Sub

    ''' <summary>
    ''' Expects _fill.NodiSorted to be set already by SetNodiTemp or SetNodiTemp3, since the plane
    ''' and every border alignment call receive it. Builds the node and segment graph, aligns
    ''' opening and conditioner borders to it and passes it to GeneraPanels.
    ''' </summary>
    Private Shared Sub MeshRegion(ByRef model As Model, _fill As TDBGeometryRegion,
                                  Openings As List(Of TDBGeometryRegion),
                                  MeshConditioners As List(Of TDBGeometryRegion),
                                  DividersOrizzontali As List(Of TDBMeshDividerLine),
                                  DividersVerticali As List(Of TDBMeshDividerLine),
                                  Discretizza As Boolean,
                                  Optional origFill As TDBGeometryRegion = Nothing)
        Dim RegionsSorted As New SortedList(Of Integer, Element)
        Dim rs As ReferenceSystem = _fill.Trace.wall.MainReferenceSystem
        Dim modelDelta As Single = _fill.Trace.DeltaModel
        ' A zero DeltaModel would give a zero normal, so it becomes 1; after normalization only
        ' its sign matters, giving (0,0,1) or (0,0,-1).
        If modelDelta = 0 Then modelDelta = modelDelta + 1
        Dim normal As Vector3F = New Vector3F(0, 0, modelDelta)
        normal.Normalize()
        Dim tr As Vector3F = New Vector3F(0, 0, 0)
        ' Every panel corner is later projected onto this plane through corners 2, 3 and 0. If its
        ' Z component is zero, corners 0, 1, 2 are tried instead; the padded triangles from
        ' SetNodiTemp repeat a corner, so one of the two triples can be degenerate.
        Dim Phi As Vector4F = ModelOperations.GetPlane(_fill.NodiSorted(2).SummedWith(tr),
                                                       _fill.NodiSorted(3).SummedWith(tr),
                                                       _fill.NodiSorted(0).SummedWith(tr))
        If Phi.Z = 0 Then
            Phi = ModelOperations.GetPlane(_fill.NodiSorted(0).SummedWith(tr),
                                          _fill.NodiSorted(1).SummedWith(tr),
                                          _fill.NodiSorted(2).SummedWith(tr))
        End If

        Dim nodi As List(Of Vector3F) = Nothing
        Dim verticali As List(Of tratto) = Nothing
        Dim orizzontali As List(Of tratto) = Nothing

        Dim rifaiAlgoritmoNodi As Boolean = True
        Dim repeated As Integer = 0
        Dim repeatedMax = 100
        ' Each pass rebuilds nodes and segments from scratch. A pass repeats only while
        ' rifaiAlgoritmoNodi is set True, and repeatedMax caps the passes at 100, so a layout that
        ' does not settle ends in the warning below instead of looping forever.
        While rifaiAlgoritmoNodi = True AndAlso repeated < repeatedMax
            rifaiAlgoritmoNodi = False
            repeated = repeated + 1
            nodi = New List(Of Vector3F)
            verticali = New List(Of tratto)
            orizzontali = New List(Of tratto)
            Dim verticaliUpper As New List(Of tratto)
            Dim verticaliLower As New List(Of tratto)
            Dim nodiUpper As New List(Of Vector3F)
            Dim nodiUpperDividers As New List(Of Vector3F)

            Dim Repeated2 As Boolean = True
            While Repeated2 = True
                Repeated2 = False
                nodi.Clear()
                verticali.Clear()
                orizzontali.Clear()

                GeneraAllineamentiBordiRegions(Openings, _fill.NodiSorted, nodi, verticali, orizzontali, True)
                GeneraAllineamentiBordiRegions(MeshConditioners, _fill.NodiSorted, nodi, verticali, orizzontali, False)

                ' Snapshot of the opening and conditioner nodes before any divider nodes exist.
                ' Horizontal divider nodes are then added to one copy and vertical divider nodes
                ' to the other, and CheckIntersection receives the copy that matches its
                ' direction.
                For i = 0 To nodi.Count - 1
                    nodiUpperDividers.Add(nodi(i))
                    nodiUpper.Add(nodi(i))
                Next
                AddNodiDividers(DividersOrizzontali, _fill.NodiSorted, nodi, nodiUpperDividers)
                AddNodiDividers(DividersVerticali, _fill.NodiSorted, nodi, nodiUpper)


                ' il seguente aggiunge contorno
                GeneraAllineamentiBordiRegioneFill(_fill, nodi, verticali, orizzontali)

                ' serve ad aggiungere tutti i nodi coincidenti 
                CheckIntersection(_fill, Openings, MeshConditioners, True, verticali, orizzontali, nodiUpperDividers, nodi)
                ' The Boolean flag flips together with the order of the two segment lists, so each
                ' direction is checked against crossings from the other.
                CheckIntersection(_fill, Openings, MeshConditioners, False, orizzontali, verticali, nodiUpper, nodi)
                CheckIntersection(_fill, Openings, DividersOrizzontali, True, verticali, orizzontali, nodiUpperDividers, nodi)
                CheckIntersection(_fill, Openings, DividersVerticali, False, orizzontali, verticali, nodiUpper, nodi)
                ' Both divider checks are run again, so this round sees the segment and node lists
                ' as already extended by the first round.
                CheckIntersection(_fill, Openings, DividersOrizzontali, True, verticali, orizzontali, nodiUpperDividers, nodi)
                CheckIntersection(_fill, Openings, DividersVerticali, False, orizzontali, verticali, nodiUpper, nodi)
            End While
        End While
        ' Panels are generated only when the node loop ended below the iteration cap. Window and
        ' conditioner borders are first aligned to the final node set.
        If repeated < repeatedMax Then
            ' alloggio alle estremità le finestre
            SetAllineamentiBordoFinestre(_fill, Openings, nodi, verticali, orizzontali, True)
            SetAllineamentiBordoFinestre(_fill, MeshConditioners, nodi, verticali, orizzontali, False)

            GeneraPanels(_fill, normal, rs, Phi, nodi, verticali, orizzontali, MeshConditioners, Discretizza, origFill)
        Else
            Logger.Log("ModelMesher>MeshTrace: trace{" & _fill.ToString & "} abort operations because is reached max num of iterations allowed = " & repeated.ToString, DebugLevel.Warning, True)
        End If

        ' ai fini debug
        nodiShared = nodi
        ' These fields are assigned on both the panel path and the abort path, so they hold the
        ' lists from the last attempt.
        orizzontaliShared = orizzontali
        verticaliShared = verticali
    End Sub

    Private Shared Sub GeneraPanelsOld(_fill As TDBGeometryRegion, normal As Vector3F, rs As ReferenceSystem, Phi As Vector4F,
                                    ByRef nodi As List(Of Vector3F),
                                    ByRef verticali As List(Of tratto),
                                    ByRef orizzontali As List(Of tratto),
                                    Discretizza As Boolean)
    End Sub

    ''' <summary>
    ''' Treats each node _n0 as a bottom-left corner and looks for the closed cell around it. n1 is
    ''' the next node to the right along orizzontali, n2 the next one up from n1 along verticali and
    ''' n3 a node to the left of n2; a downward walk from n3 must then land back on _n0. When a step
    ''' fails, the search slides further along that edge through the Jump labels. Each cell found is
    ''' projected onto Phi and passed to AddPanelsAndBodies along with the conditioner covering it.
    ''' </summary>
    Private Shared Sub GeneraPanels(_fill As TDBGeometryRegion, normal As Vector3F, rs As ReferenceSystem, Phi As Vector4F,
                                     ByRef nodi As List(Of Vector3F),
                                     ByRef verticali As List(Of tratto),
                                     ByRef orizzontali As List(Of tratto),
                                     ByRef meshConditioners As List(Of TDBGeometryRegion),
                                     Discretizza As Boolean,
                                     Optional origFill As TDBGeometryRegion = Nothing)
        ' Effectively unlimited unless the model enables MeshLenCheck, in which case maxMeshLen is
        ' passed on to AddPanelsAndBodies.
        Dim maxPanelLen As Single = 10000000000.0
        If _fill.model.MeshLenCheck = True Then maxPanelLen = _fill.model.maxMeshLen

        ' trovo tutti i pannelli con 4 nodi
        Dim nodi_n(3) As Integer
        For Each _n0 As Vector3F In nodi
            ' p0
            nodi_n(0) = nodi.IndexOf(_n0) ' OK
            Dim n0, n1, n2, n3 As Vector3F
            Dim ii As Integer = 0
            Dim jj As Integer = 0
            Dim Overlaying As Boolean
            Dim Overlayed As Boolean
            Dim t As Integer = 0
            n1 = FindNode(nodi, orizzontali, _n0, LocationEnum.right, Nothing, Overlaying, Overlayed)
Jump0:
            If n1 IsNot Nothing Then
                If Overlaying = True Then ii = ii + 1
                If Overlayed = True Then t = t + 1
                nodi_n(1) = nodi.IndexOf(n1) ' OK
                n2 = FindNode(nodi, verticali, n1, LocationEnum.top, Nothing, Overlaying, Overlayed)
Jump1:
                ' No vertical rises from n1, so the cell is tried as a triangle with n2 collapsed
                ' onto n1. If the walk down from n3 reaches _n0, the panel is emitted and the next
                ' _n0 starts. Otherwise n1 moves one node further right and the search restarts at
                ' Jump0.
                If n2 Is Nothing Then
                    n2 = n1
                    n3 = FindNode(nodi, orizzontali, n2, LocationEnum.left, _n0, Overlaying, Overlayed)
                    If n3 IsNot Nothing Then

                        ' n3
                        ' sali a estremità
                        n0 = FindNode(nodi, verticali, n3, LocationEnum.bottom, Nothing, Overlaying, Overlayed)
                        While n0 IsNot Nothing
                            ' Nodes are compared by their first index in nodi rather than by
                            ' reference.
                            If nodi.IndexOf(_n0) = nodi.IndexOf(n0) Then
                                Dim MeshConditioner As TDBGeometryRegion = GetMeshConditioner(meshConditioners, n0, n1, n2, n3, 0.01)
                                Dim p0, p1, p2, p3 As Vector3F
                                ' Each corner is moved along normal onto plane Phi, so the panel
                                ' lies in the region's plane.
                                ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n0, normal), p0)
                                ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n1, normal), p1)
                                ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n2, normal), p2)
                                ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n3, normal), p3)
                                AddPanelsAndBodies(_fill.Trace.wall, _fill, MeshConditioner, p0, p1, p2, p3, maxPanelLen, True, True, rs, Discretizza, origFill)
                                GoTo trovato
                            Else
                                n0 = FindNode(nodi, verticali, n0, LocationEnum.bottom, Nothing, Overlaying, Overlayed)
                            End If
                        End While
                    End If

                    n1 = FindNode(nodi, orizzontali, n1, LocationEnum.right, Nothing, Overlaying, Overlayed)
                    GoTo Jump0
                Else
                    If Overlaying = True Then jj = jj + 1
                    If Overlayed = True Then t = t + 1
                    nodi_n(2) = nodi.IndexOf(n2) ' OK
                    n3 = FindNode(nodi, orizzontali, n2, LocationEnum.left, _n0, Overlaying, Overlayed)
                    ' Without the _n0 hint, the search may return _n0 itself, meaning the top edge
                    ' closes straight onto the start node. That triangle is emitted unless its
                    ' sides collapse within Tollerance.
                    If n3 Is Nothing Then
                        n3 = FindNode(nodi, orizzontali, n2, LocationEnum.left, Nothing, Overlaying, Overlayed)
                        If n3 IsNot Nothing Then
                            If nodi.IndexOf(_n0) = nodi.IndexOf(n3) Then
                                If (_n0.Subtracted(n1).Abs < Tollerance AndAlso
                                    n2.Subtracted(n3).Abs = 0 AndAlso
                                    n1.Subtracted(n2).Abs < Tollerance) = False Then
                                    Dim p0, p1, p2, p3 As Vector3F
                                    ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(_n0, normal), p0)
                                    ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n1, normal), p1)
                                    ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n2, normal), p2)
                                    ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n3, normal), p3)
                                    Dim MeshConditioner As TDBGeometryRegion = GetMeshConditioner(meshConditioners, _n0, n1, n2, n3, 0.01)
                                    AddPanelsAndBodies(_fill.Trace.wall, _fill, MeshConditioner, p0, p1, p2, p3, maxPanelLen, True, True, rs, Discretizza, origFill)
                                End If
                            End If
                        End If
                    End If
Jump2:
                    ' n2 has no left neighbour here, so n2 climbs to the next node up and the
                    ' search resumes at Jump1.
                    If n3 Is Nothing Then
                        n2 = FindNode(nodi, verticali, n2, LocationEnum.top, Nothing, Overlaying, Overlayed)
                        GoTo Jump1
                    Else
                        If Overlaying = True Then ii = ii + 1
                        If Overlayed = True Then t = t + 1
                        nodi_n(3) = nodi.IndexOf(n3) ' OK
                        n0 = FindNode(nodi, verticali, n3, LocationEnum.bottom, Nothing, Overlaying, Overlayed)
                        ' Walks down from n3 until _n0 is reached. If it never is, n3 slides one
                        ' node further left using the _n0 hint and Jump2 retries.
                        While n0 IsNot Nothing
                            If nodi.IndexOf(_n0) = nodi.IndexOf(n0) Then
                                Exit While
                            Else
                                n0 = FindNode(nodi, verticali, n0, LocationEnum.bottom, Nothing, Overlaying, Overlayed)
                            End If
                        End While
                        If n0 Is Nothing Then
                            n3 = FindNode(nodi, orizzontali, n3, LocationEnum.left, _n0, Overlaying, Overlayed)
                            GoTo Jump2
                        End If
                    End If
                End If
                If Overlaying = True Then jj = jj + 1
                If Overlayed = True Then t = t + 1
                ' ii counts Overlaying reports on the bottom and top edges, and jj counts them on
                ' the right edge and the closing step; the cell is skipped only when both counts
                ' reach 2. The inner test also drops cells whose four corners collapse within
                ' Tollerance.
                If ii < 2 Or jj < 2 Then
                    If (n0.Subtracted(n1).Abs < Tollerance AndAlso
                        n2.Subtracted(n3).Abs = 0 AndAlso
                        n1.Subtracted(n2).Abs < Tollerance AndAlso
                        n0.Subtracted(n3).Abs < Tollerance) = False Then
                        Dim p0, p1, p2, p3 As Vector3F
                        ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n0, normal), p0)
                        ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n1, normal), p1)
                        ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n2, normal), p2)
                        ModelOperations.FindIntersectionRayAndPlane(Phi, New Ray(n3, normal), p3)
                        Dim MeshConditioner As TDBGeometryRegion = GetMeshConditioner(meshConditioners, n0, n1, n2, n3, 0.01)
                        AddPanelsAndBodies(_fill.Trace.wall, _fill, MeshConditioner, p0, p1, p2, p3, maxPanelLen, True, True, rs, Discretizza, origFill)
                    End If
                End If
            End If
trovato:
        Next
    End Sub

    ''' <summary>
    ''' Returns the first conditioner for which IsOnRegion accepts all four corners within tol, or
    ''' Nothing when none does or the list is empty. And evaluates all four tests even after one of
    ''' them fails.
    ''' </summary>
    Private Shared Function GetMeshConditioner(ByRef meshConditioners As List(Of TDBGeometryRegion), ByRef n0 As Vector3F, ByRef n1 As Vector3F, ByRef n2 As Vector3F, ByRef n3 As Vector3F, Optional tol As Single = 0.0) As TDBGeometryRegion
        For Each mc In meshConditioners
            If mc.IsOnRegion(New TDBPoint(n0), tol) And
               mc.IsOnRegion(New TDBPoint(n1), tol) And
                 mc.IsOnRegion(New TDBPoint(n2), tol) And
                   mc.IsOnRegion(New TDBPoint(n3), tol) Then
                Return mc
            End If
        Next
        Return Nothing
    End Function

End Class
