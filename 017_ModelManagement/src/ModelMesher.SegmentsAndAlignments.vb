' Builds the shared node list and the horizontal and vertical segment lists for a region's mesh,
' where each segment refers to its end nodes by index in the node list. AddNodo merges any point
' closer than 1 to an existing node, and the returned keys are written back into the regions'
' NodiKeys so later code can find region corners in the list. Boundary segments of the fill
' region, dividers and opening or conditioner regions are added through AddTratto_Spezza, which
' splits a segment at nodes already present in the list. A node registered later therefore does
' not split segments added before it. IsValidMesh then checks the result by counting segments per
' node.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Math
Imports BaseLyr
Imports _3DMCore

Partial Public Class ModelMesher

#Region "Properties"
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Returns True, not False, when some node is an endpoint of more than two vertical segments or
    ''' more than two horizontal segments, and the log text asks for the mesh to be generated again.
    ''' The loop keeps going after a hit, so every offending node is logged. Segments are matched to
    ''' a node through IndexOf, which is the first list position equal to that point.
    ''' </summary>
    Private Shared Function IsValidMesh(ByVal _fill As TDBGeometryRegion,
                                        ByVal nodi As List(Of Vector3F),
                                        ByVal verticali As List(Of tratto),
                                        ByVal orizzontali As List(Of tratto)) As Boolean
        Dim ris As Boolean = False
        For Each n In nodi
            Dim tratti As IEnumerable(Of tratto) = From t In verticali
                                                   Where t.NodeI = nodi.IndexOf(n) OrElse
                                                         t.NodeJ = nodi.IndexOf(n)
                                                   Select t

            If tratti.Count > 2 Then
                Logger.Log("Warn100 in WallMesher>IsValidMesh: TDBGeometryRegion{" & _fill.ToString & "}, è necessario ripetere la generazione della mesh NodeKey=" & nodi.IndexOf(n).ToString & ", Point=" & n.ToString & ", NumTrattiVerticali=" & tratti.Count.ToString, DebugLevel.ErrorCatch, True)
                ris = True
            End If

            tratti = From t In orizzontali
                     Where t.NodeI = nodi.IndexOf(n) OrElse
                           t.NodeJ = nodi.IndexOf(n)
                     Select t

            If tratti.Count > 2 Then
                Logger.Log("Warn200 in WallMesher>IsValidMesh: TDBGeometryRegion{" & _fill.ToString & "}, è necessario ripetere la generazione della mesh NodeKey=" & nodi.IndexOf(n).ToString & ", Point=" & n.ToString & ", NumTrattiOrizzontali=" & tratti.Count.ToString, DebugLevel.ErrorCatch, True)
                ris = True
            End If

        Next
        Return ris
    End Function

    ''' <summary>
    ''' Registers only the first sorted node of each divider and writes its key into NodiKeys(0).
    ''' The point added to nodiNonAccoppiati is read back from nodi, so if AddNodo merged it with a
    ''' nearby node, the existing node's coordinates are stored rather than the divider's own.
    ''' </summary>
    Private Shared Sub AddNodiDividers(ByVal Dividers As List(Of TDBMeshDividerLine),
                                       ByVal nodiGP() As Vector3F,
                                       ByRef nodi As List(Of Vector3F),
                                       ByRef nodiNonAccoppiati As List(Of Vector3F))

        For Each d In Dividers
            d.NodiKeys(0) = AddNodo(nodi, d.NodiSorted(0))
            nodiNonAccoppiati.Add(nodi(d.NodiKeys(0)))
        Next

    End Sub

    ''' <summary>
    ''' For each region, corners 0-1 and 2-3 of NodiSorted are treated as horizontal edges, and
    ''' corners 1-2 and 3-0 as vertical edges. Each pair goes to AddTrattoRegion, which uses the
    ''' same two indices into both NodiSorted and nodiGP.
    ''' </summary>
    Private Shared Sub GeneraAllineamentiBordiRegions(ByVal Regions As List(Of TDBGeometryRegion),
                                                      ByVal nodiGP() As Vector3F,
                                                      ByRef nodi As List(Of Vector3F),
                                                      ByRef verticali As List(Of tratto),
                                                      ByRef orizzontali As List(Of tratto),
                                                      ByVal isOpening As Boolean)
        For Each _Opening In Regions
            Dim nI, nJ As Integer

            ' For an arched region, edge 0-1 is handled only when GetOpeningOverArch returns a
            ' region whose top Y differs from this region's bottom Y by more than Tollerance.
            ' Otherwise that edge is skipped and only the other three are processed.
            If _Opening.IsArch Then
                Dim ArcCap As TDBGeometryRegion = OpeningOperations.GetOpeningOverArch(_Opening)
                If ArcCap IsNot Nothing AndAlso Math.Abs(ArcCap.Points.GetYMax - _Opening.Points.GetYMin) > Tollerance Then
                    nI = 0
                    nJ = 1
                    AddTrattoRegion(nodi, _Opening, nodiGP, nI, nJ, orizzontali, isOpening)
                End If
            Else
                nI = 0
                nJ = 1
                AddTrattoRegion(nodi, _Opening, nodiGP, nI, nJ, orizzontali, isOpening)
            End If

            nI = 2
            nJ = 3
            AddTrattoRegion(nodi, _Opening, nodiGP, nI, nJ, orizzontali, isOpening)

            nI = 1
            nJ = 2
            AddTrattoRegion(nodi, _Opening, nodiGP, nI, nJ, verticali, isOpening)

            nI = 3
            nJ = 0
            AddTrattoRegion(nodi, _Opening, nodiGP, nI, nJ, verticali, isOpening)

        Next


    End Sub

    Private Shared Sub GeneraAllineamentiBordiRegioneFill(ByVal _fill As TDBGeometryRegion,
                                                          ByRef nodi As List(Of Vector3F),
                                                          ByRef verticali As List(Of tratto),
                                                          ByRef orizzontali As List(Of tratto))

        'genero i nodi della geometria
        For n = 0 To 3
            ' Keys are stored in _fill.NodiKeys before the segments are built, because the
            ' segments are created from those keys. The four boundary segments get Gamma 0 and
            ' IsLimit True and are split at any node already lying on them.
            _fill.NodiKeys(n) = AddNodo(nodi, _fill.NodiSorted(n))
        Next

        'genero i tratti allineati con i bordi della regione

        AddTratto_Spezza(nodi, orizzontali, New tratto(_fill.NodiKeys(0), _fill.NodiKeys(1), 0, True, False, Nothing, False, Nothing))
        AddTratto_Spezza(nodi, orizzontali, New tratto(_fill.NodiKeys(2), _fill.NodiKeys(3), 0, True, False, Nothing, False, Nothing))
        AddTratto_Spezza(nodi, verticali, New tratto(_fill.NodiKeys(1), _fill.NodiKeys(2), 0, True, False, Nothing, False, Nothing))
        AddTratto_Spezza(nodi, verticali, New tratto(_fill.NodiKeys(3), _fill.NodiKeys(0), 0, True, False, Nothing, False, Nothing))

    End Sub

    ''' <summary>
    ''' A segment is dropped when both of its ends are the same node, or when its ordered pair
    ''' already exists. The match is on order, so an existing (3,7) blocks another (3,7) but not
    ''' (7,3).
    ''' </summary>
    Private Shared Sub AddTratto(ByRef TrattiParalleli As List(Of tratto),
                                 ByVal tr As tratto)

        Dim t As ModelMesher.tratto

        t = tr
        'inizio aggiunta del tratto da inserir3re se non è già presente
        If t.NodeI <> t.NodeJ AndAlso
           (From el In TrattiParalleli
            Where el.NodeI = t.NodeI AndAlso
                    el.NodeJ = t.NodeJ
            Select el
           ).Count = 0 Then TrattiParalleli.Add(t)

        'fine aggiunta del tratto

    End Sub

    ''' <summary>
    ''' Splits a segment at every node already in nodi that lies along it, then adds the pieces in
    ''' order. When no such node exists, the whole segment is added.
    ''' </summary>
    Private Shared Sub AddTratto_Spezza(ByVal nodi As List(Of Vector3F),
                                        ByRef TrattiParalleli As List(Of tratto),
                                        ByVal tr As tratto)

        Dim t As ModelMesher.tratto

        t = tr
        'inizio aggiunta del tratto da inserir3re se non è già presente
        If t.NodeI <> t.NodeJ Then
            Dim TrattiIntermedi As New List(Of Integer)

            'per ogni nodo verifico se è allineato al tratto t
            For i As Integer = 0 To nodi.Count - 1
                If i <> t.NodeI AndAlso
                   i <> t.NodeJ Then
                    ' Only nodes for which AlignNodes returns 1 with tolerance 1.0 count as lying
                    ' on the segment. Both endpoints are excluded so they are not added as
                    ' intermediate points.
                    If ModelOperations.AlignNodes(nodi(i), nodi(t.NodeI), nodi(t.NodeJ), 1.0F, Nothing) = 1 Then
                        TrattiIntermedi.Add(i)
                    End If
                End If
            Next

            ' The direction has non-zero length as long as nodes come from AddNodo, because
            ' distinct keys are then at least 1 apart.
            Dim Direzione As Vector3F = nodi(t.NodeJ).Subtracted(nodi(t.NodeI))
            Direzione.Normalize()
            ' Drops candidates behind NodeI and sorts the rest by distance along the segment, so
            ' the pieces join end to end. Example: NodeI at x=0, NodeJ at x=100, aligned nodes at
            ' x=60 and x=30 give the chain 0,30,60,100 and the pieces 0-30, 30-60 and 60-100.
            Dim listTI As List(Of Integer) = (From ti In TrattiIntermedi
                                              Where nodi(ti).Subtracted(nodi(t.NodeI)).Dot(Direzione) >= 0
                                              Order By Abs(nodi(ti).Subtracted(nodi(t.NodeI)).Dot(Direzione))
                                              Select ti).ToList

            If listTI.Count = 0 Then
                AddTratto(TrattiParalleli, t)
            Else
                TrattiIntermedi.Clear()

                'aggiungo i tratti individuati in precedenza
                TrattiIntermedi.Add(t.NodeI)
                For i As Integer = 0 To listTI.Count - 1
                    TrattiIntermedi.Add(listTI(i))
                Next
                TrattiIntermedi.Add(t.NodeJ)

                'provvedo a spezzare il tratto originale 
                For i As Integer = 0 To TrattiIntermedi.Count - 2
                    ' Pieces keep Gamma, IsLimit and any opening or mesh conditioner
                    ' reference.
                    Dim tr_sp As New tratto(TrattiIntermedi(i), TrattiIntermedi(i + 1), t.Gamma, t.IsLimit, t.IsOpening, t.Opening, t.IsMeshConditioner, t.MeshConditioner)
                    ' Every piece passes through AddTratto, so a piece that already exists with
                    ' the same ordered keys is not added a second time.
                    AddTratto(TrattiParalleli, tr_sp)
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Does a linear search for the first node closer than 1 to n and returns its index; otherwise
    ''' it appends n and returns the new last index. Example: with nodes at x=0 and x=100, adding
    ''' x=100.4 returns 1. Adding x=101 is exactly 1 away, which is not below 1, so it is appended
    ''' as index 2.
    ''' </summary>
    Private Shared Function AddNodo(ByRef nodi As List(Of Vector3F),
                                    ByVal n As Vector3F) As Integer
        Dim isNew As Boolean = True
        Dim ris As Integer = -1

        'Non ammetto l'inserimento di nodi con distanza inferiore a 1
        For i As Integer = 0 To nodi.Count - 1
            If nodi(i).Subtracted(n).Abs < 1 Then
                isNew = False
                ris = i
                Exit For
            End If
        Next

        If isNew Then
            nodi.Add(n)
            ris = nodi.Count - 1
        End If

        Return ris

    End Function

    ''' <summary>
    ''' Registers both corners of one region edge. It then either adds a new segment for that edge
    ''' or tags the existing segments the edge lies on, depending on how the corners sit against the
    ''' nodiGP pair with the same indices.
    ''' </summary>
    Private Shared Sub AddTrattoRegion(ByVal nodi As List(Of Vector3F),
                                       ByVal r As TDBGeometryRegion,
                                       ByVal nodiGP() As Vector3F,
                                       ByVal i1 As Integer,
                                       ByVal i2 As Integer,
                                       ByRef tratti As List(Of tratto),
                                       ByVal IsOpening As Boolean)

        'verifico se il nodo i1 è aligned
        r.NodiKeys(i1) = AddNodo(nodi, r.NodiSorted(i1))
        r.NodiKeys(i2) = AddNodo(nodi, r.NodiSorted(i2))
        ' The edge counts as aligned when AlignNodes returns 0 for either corner against
        ' nodiGP(i1)-nodiGP(i2). Or does not short-circuit, so both calls always run.
        Dim isAligned = ModelOperations.AlignNodes(r.NodiSorted(i1), nodiGP(i1), nodiGP(i2), 1.0F, Nothing) = 0 Or
                        ModelOperations.AlignNodes(r.NodiSorted(i2), nodiGP(i1), nodiGP(i2), 1.0F, Nothing) = 0

        If isAligned Then
            Dim t As tratto

            'verifico se il tratto è sovrapposto ad altri
            If IsOpening Then
                ' An opening edge becomes a limit segment that carries the region as Opening. Any
                ' other region gives a non-limit segment that carries the region as
                ' MeshConditioner. In both cases Gamma is 0.
                t = New tratto(r.NodiKeys(i1), r.NodiKeys(i2), 0, True, True, r, False, Nothing)
            Else
                t = New tratto(r.NodiKeys(i1), r.NodiKeys(i2), 0, False, False, Nothing, True, r)
            End If

            'inizio verifica della condivisione del tratto
            Dim fAggiungiTratto As Boolean = True
            ' The new segment is skipped when both corners lie on one existing segment, since that
            ' segment already covers the edge.
            For Each _tr In tratti
                If ModelOperations.AlignNodes(r.NodiSorted(i1), nodi(_tr.NodeI), nodi(_tr.NodeJ), 1.0F, Nothing) > 0 And
                    ModelOperations.AlignNodes(r.NodiSorted(i2), nodi(_tr.NodeI), nodi(_tr.NodeJ), 1.0F, Nothing) > 0 Then

                    fAggiungiTratto = False

                End If
            Next

            'fine verifica della condivisione del tratto
            If fAggiungiTratto Then _
                                            AddTratto_Spezza(nodi, tratti, t)

        Else
            'fine inserimento forato in parete

            For Each tr In (From tt In tratti
                            Where ModelOperations.AlignNodes(r.NodiSorted(i1), nodi(tt.NodeI), nodi(tt.NodeJ), 1.0F, Nothing) > 0 And
                                  ModelOperations.AlignNodes(r.NodiSorted(i2), nodi(tt.NodeI), nodi(tt.NodeJ), 1.0F, Nothing) > 0).Select(Function(x) x)

                ' In the non-aligned case no segment is added. Instead, every existing segment
                ' that both corners lie on has its opening or mesh conditioner fields set to this
                ' region.
                If IsOpening Then
                    tr.IsOpening = True
                    tr.Opening = r

                Else
                    tr.IsMeshConditioner = True
                    tr.MeshConditioner = r

                End If
            Next
        End If

    End Sub

#End Region

End Class
