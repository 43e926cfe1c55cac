Imports BaseLyr
Imports ThemeManagementUI
''' <summary>
''' Rappresenta un lato del solaio in pianta. 
''' </summary>
Public Class SimpleBodyEdge
    Public SimpleBody As SimpleBody
    ''' <summary>
    ''' Nodo iniziale del lato elementare in pianta.
    ''' </summary>
    Public Node0 As Node
    ''' <summary>
    ''' Nodo finale del lato elementare in pianta.
    ''' </summary>
    Public Node1 As Node
    ''' <summary>
    ''' Indice del nodo iniziale all'interno del solaio
    ''' </summary>
    Public Index0 As Integer
    ''' <summary>
    ''' Indice del nodo finale all'interno del solaio
    ''' </summary>
    Public Index1 As Integer

    ''' <summary>
    ''' Nodo iniziale geometrico del lato elementare in pianta. Viene utilizzato per forzare la genesi di solai con superficie nulla su determinati lati (gradini su solaio).
    ''' </summary>
    Public ComputationalNode0 As Node
    ''' <summary>
    ''' Nodo finale geometrico del lato elementare in pianta.  Viene utilizzato per forzare la genesi di solai con superficie nulla su determinati lati (gradini su solaio).
    ''' </summary>
    Public ComputationalNode1 As Node
    ''' <summary>
    ''' Indice del nodo iniziale geometrico all'interno del solaio
    ''' </summary>
    Public ComputationalIndex0 As Integer
    ''' <summary>
    ''' Indice del nodo finale geometrico all'interno del solaio
    ''' </summary>
    Public ComputationalIndex1 As Integer

    ''' <summary>
    ''' Lista dei nodi (inseriti per modellazione) che appartengono al lato elementare in pianta.
    ''' </summary>
    Public UserNodes As NodeCollection
    ''' <summary>
    ''' Lista dei nodi geometrici che appartengono al lato elementare in pianta.Viene utilizzato per forzare la genesi di solai con superficie nulla su determinati lati.
    ''' </summary>
    Public ComputationalUserNodes As NodeCollection
    ''' <summary>
    ''' Lista dei nodi di discretizzazione che appartengono al lato elementare in pianta.
    ''' </summary>
    Public MeshNodes As NodeCollection
    ''' <summary>
    ''' Lista dei nodi di discretizzazione che appartengono al lato elementare impiegati per forzare la genesi di solai con superficie nulla su determinati lati.
    ''' </summary>
    Public ComputationalMeshNodes As NodeCollection
    ''' <summary>
    ''' Trave interrata corrispondente al lato, utilizzata per la determinazione del coefficiente di scarico
    ''' </summary>
    Public IsOnTrace As Trace
    ''' <summary>
    ''' Indice della trave interrata all'interno del solaio
    ''' </summary>
    Public IsOnTraceIndex As Integer
    ''' <summary>
    ''' Coefficiente di scarico
    ''' </summary>
    Public DownloadCoefficient As Single
    ''' <summary>
    ''' Collezione degli elementi che contribuiscono allo scarico del lato stesso
    ''' </summary>
    Public DownloadElements As DownloadElementCollection
    ''' <summary>
    ''' Lista degli indici dei nodi della mesh utilizzati per afferire all'incidenza del nodo su componente X del vettore Q.
    ''' </summary>
    Public ResponseMeshNodeList As Integer()
    ''' <summary>
    ''' Rapporto tra l'area sottesa dal lato rispetto al baricentro del solaio e l'area utente del solaio.
    ''' </summary>
    Public SliceCoefficient As Single
    ''' <summary>
    ''' Rapporto tra l'area sottesa da ciascun tratto della mesh sul lato e l'area sottesa dall'intero lato.
    ''' </summary>
    Public MeshSliceCoefficient As Single()

    ''' <summary>
    ''' Holds the result of the last FindElementsOnMe call. SetComputationalNodes reads it, so one
    ''' of the FindElementsOnMe overloads must run first.
    ''' </summary>
    Public ec As ElementOnCECollection

    ''' <summary>
    ''' Inizializza il lato elementare del contorno utente
    ''' </summary>
    Sub New(ByVal parent As SimpleBody, ByVal n0 As Integer)
        Me.SimpleBody = parent
        Me.Index0 = n0
        ' The last node wraps to index 0, which closes the outline. With 4 nodes, edge 3 runs from
        ' node 3 to node 0.
        If (n0 < Me.SimpleBody.nNodes - 1) Then
            Me.Index1 = n0 + 1
        Else
            Me.Index1 = 0
        End If
        Me.Node0 = Me.SimpleBody.Node(Me.Index0)
        Me.Node1 = Me.SimpleBody.Node(Me.Index1)
        ' ComputationalMeshNodes and ComputationalUserNodes stay Nothing until
        ' SetComputationalNodes runs.
        Me.ComputationalNode0 = Nothing
        Me.ComputationalNode1 = Nothing
        Me.UserNodes = New NodeCollection
        Me.MeshNodes = New NodeCollection
        Me.IsOnTrace = Nothing
        Me.IsOnTraceIndex = -1
        Me.DownloadCoefficient = 0
        Me.DownloadElements = New DownloadElementCollection
    End Sub

    ''' <summary>
    ''' Aggiunge un nodo alla lista dei nodi sul lato elementare senza ordinarlo
    ''' </summary>
    Public Sub AddNodeLast(ByVal n As Node, ByVal mesh As Boolean)
        If mesh Then
            Me.MeshNodes.AddIfNotPresent(n, 1, False)
        Else
            Me.UserNodes.AddIfNotPresent(n, 1, False)
        End If

    End Sub

    ''' <summary>
    ''' Aggiunge un nodo alla lista dei nodi di discretizzazione sul lato elementare ordinandola secondo la distanza
    ''' crescente dal Node0
    ''' </summary>
    Public Sub AddNode(ByVal ni As Node)
        ' The same node instance is never inserted twice. A node at an equal distance but a
        ' different instance is still inserted.
        Dim edgeMeshnodes = Me.MeshNodes
        For Each n As Node In edgeMeshnodes
            If n Is ni Then
                Exit Sub
            End If
        Next
        Dim d As Single = UtilModel.DistanceBetween(ni, Me.Node0)
        Dim insertIndex As Integer = edgeMeshnodes.Count
        Dim j As Integer
        ' The new node goes before the first node that is strictly farther from Node0, so ties go
        ' after the existing nodes. With distances 0.5 and 2.0, a node at 1.2 lands at index 1.
        For j = 0 To edgeMeshnodes.Count - 1
            If UtilModel.DistanceBetween(edgeMeshnodes.NodeCollection(j), Me.Node0) > d Then
                insertIndex = j
                Exit For
            End If
        Next
        Dim tempMeshNodes As New NodeCollection
        For j = 0 To edgeMeshnodes.Count - 1
            tempMeshNodes.AddIfNotPresent(edgeMeshnodes.NodeCollection(j), 1, False)
        Next
        edgeMeshnodes = New NodeCollection
        For j = 0 To insertIndex - 1
            edgeMeshnodes.AddIfNotPresent(tempMeshNodes.NodeCollection(j), 1, False)
        Next
        edgeMeshnodes.AddIfNotPresent(ni, 1, False)
        For j = insertIndex To tempMeshNodes.Count - 1
            edgeMeshnodes.AddIfNotPresent(tempMeshNodes.NodeCollection(j), 1, False)
        Next

        Me.MeshNodes = edgeMeshnodes
        ' The node keeps a reference back to this edge.
        ni.AddEvoNodeFloorMesh(Me)

    End Sub

    ''' <summary>
    ''' Restituisce la lunghezza della proiezione sul piano (x,y) del lato
    ''' </summary>
    Public Function Len() As Single
        Return UtilModel.DistanceBetween(Me.Node0, Me.Node1)
    End Function

    Public Function MidPoint() As Vector3F
        Dim m As New Vector3F
        UtilModel.AssignVectorToMidPoint(m, Me.Node0, Me.Node1, 0.5)
        Return m
    End Function

    Public Function Name() As String
        Return Me.Node0.ElementName(False) & "-" & Me.Node1.ElementName(False)
    End Function

    ''' <summary>
    ''' Calcola la lista dei nodi giacenti sul lato elementare (eccetto gli estremi)
    ''' </summary>
    Public Function FindNodesInMe() As NodeInEdgeCollection
        Dim nodeTemp As New NodeInEdgeCollection
        Dim nodeOnEdge As Node
        For Each nodeOnEdge In Me.SimpleBody.model.Elements.Nodes
            ' Alignment uses tolerance 10. Each node stores its distance from Node0 so the
            ' stretches can later be walked in order.
            If UtilModel.IsAlignedWith(nodeOnEdge, Me.Node0, Me.Node1, 10) = 1 Then
                nodeTemp.Add(New NodeInEdge(nodeOnEdge, UtilModel.DistanceBetween(nodeOnEdge, Me.Node0)))
            End If
        Next
        Return nodeTemp
    End Function

    ''' <summary>
    ''' Calcola la lista degli elementi giacenti sul lato elementare (elementi strutturali e opere di fondazione)
    ''' </summary>
    Public Function FindElementsOnMe() As ElementOnCECollection
        Dim nodeTemp As NodeInEdge = Nothing
        Dim nodeTemp2 As NodeInEdge = Nothing
        Me.ec = New ElementOnCECollection
        Dim nie As NodeInEdgeCollection = Me.FindNodesInMe

        ' min and max are the lowest and highest levels of the edge ends. They are passed to each
        ' ElementOnCE.
        Dim min As Single = Me.Node0.z
        Dim max As Single = Me.Node0.z
        If Me.Node1.z > max Then max = Me.Node1.z
        If Me.Node1.z < min Then min = Me.Node1.z


        '-->Trave
        Dim hl As Integer
        For Each w0 As Surface In Me.SimpleBody.model.Elements.Walls
            For Each f0 As Frame In w0.Elements.Frames
                If Me.Intersection(f0.Node(0), f0.Node(1), nodeTemp, nodeTemp2) Then
                    ec.Add(New ElementOnCE(f0, 0, 0, 1, min, max, nodeTemp, nodeTemp2))
                End If
            Next
        Next
        '-->ParetePannello
        For Each w0 As Surface In Me.SimpleBody.model.Elements.Walls
            '-->Tutti i pannelli
            For Each wp As Panel In w0.Elements.Panels
                ' A panel is treated as having four sides.
                For hl = 0 To 3
                    If Me.Intersection(wp.Node(hl), wp.Node(wp.NextNodeIndex(hl)), nodeTemp, nodeTemp2) Then
                        ec.Add(New ElementOnCE(wp, 0, hl, wp.NextNodeIndex(hl), min, max, nodeTemp, nodeTemp2))
                    End If
                Next
            Next
        Next
        '-->ParetePannello
        Dim ie As Integer

        For Each w0 As Surface In Me.SimpleBody.model.Elements.Walls
            '-->Solo body tra i pannelli
            For Each b0 As Body In w0.Elements.Bodies
                For ie = 0 To b0.nNodes - 1
                    If Me.Intersection(b0.Node(ie), b0.Node(b0.NextNodeIndex(ie)), nodeTemp, nodeTemp2, 2) Then
                        ec.Add(New ElementOnCE(b0, 0, ie, b0.NextNodeIndex(ie), min, max, nodeTemp, nodeTemp2))
                    End If
                Next
            Next
        Next

        ' Holds the elements covering a single stretch. Indices 0 to 100 give room for 101
        ' matches.
        Dim eco(100) As ElementOnCE
        Dim kk As Integer
        Dim stato As Boolean
        nie.PrepareForGetMinimumDistance()
        nodeTemp = nie.GetMinimumDistance
        ' Each pass takes the next node from nie and handles the stretch between it and the
        ' previous node. The stretch is credited by priority: Same, then Down, then Up. Every
        ' element matching the first position found gets the length. If several match but none has
        ' one of these positions, ErrorState is raised.
        For kk = 0 To nie.Count - 2
            nodeTemp2 = nie.GetMinimumDistance
            Dim cn As Integer = 0

            Dim ia As Integer = 0
            For Each ecl As ElementOnCE In ec
                If ecl.Contains(UtilModel.DistanceBetween(nodeTemp.Node, Me.Node0), UtilModel.DistanceBetween(nodeTemp2.Node, Me.Node0)) Then
                    eco(cn) = ecl
                    cn += 1
                End If
                ia += 1
            Next
            ' A nonzero count converts to True here.
            If cn Then
                If cn = 1 Then
                    eco(0).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                Else
                    stato = False
                    For ie = 0 To cn - 1
                        If eco(ie).Position = ElementOnCE.CEPositionType.Same Then
                            eco(ie).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                            stato = True
                        End If
                    Next
                    If stato = False Then
                        For ie = 0 To cn - 1
                            If eco(ie).Position = ElementOnCE.CEPositionType.Down Then
                                eco(ie).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                                stato = True
                            End If
                        Next
                        If stato = False Then
                            For ie = 0 To cn - 1
                                If eco(ie).Position = ElementOnCE.CEPositionType.Up Then
                                    eco(ie).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                                    stato = True
                                End If
                            Next
                            If stato = False Then Me.SimpleBody.ErrorState += 1
                        End If
                    End If
                End If
            End If
            ' The end of this stretch becomes the start of the next one.
            nodeTemp = New NodeInEdge(nodeTemp2)
        Next
        Return ec
    End Function

    ''' <summary>
    ''' Calcola la lista degli elementi giacenti sul lato elementare del wall e su nessun altro wall
    ''' </summary>
    ''' <param name="wallEdge">Parete sulla quale cercare gli elementi giacenti</param>
    Public Function FindElementsOnMe(ByVal wallEdge As Surface) As ElementOnCECollection
        Dim nodeTemp As NodeInEdge = Nothing
        Dim nodeTemp2 As NodeInEdge = Nothing
        Me.ec = New ElementOnCECollection
        Dim nie As NodeInEdgeCollection = Me.FindNodesInMe

        Dim min As Single = Me.Node0.z
        Dim max As Single = Me.Node0.z
        If Me.Node1.z > max Then max = Me.Node1.z
        If Me.Node1.z < min Then min = Me.Node1.z

        '-->Trave
        Dim hl As Integer
        Dim ie As Integer
        ' Frames are taken only from the first wall collection entry, and only if they lie within
        ' 1 of the edge levels.
        For Each f0 As Frame In Me.SimpleBody.model.Elements.Walls(0).Elements.Frames
            If f0.HasNodeAtDeltaLevel(Me.Node0.z, Me.Node1.z, 1) Then
                If Me.Intersection(f0.Node(0), f0.Node(1), nodeTemp, nodeTemp2) Then
                    ec.Add(New ElementOnCE(f0, 0, 0, 1, min, max, nodeTemp, nodeTemp2))
                End If
            End If
        Next
        ' With no wall given, only frames are searched.
        If wallEdge Is Nothing = False Then
            '-->ParetePannello
            For Each wp As Panel In wallEdge.Elements.Panels
                If wp.HasNodeAtLevel(Me.Node0.z, 1) OrElse wp.HasNodeAtLevel(Me.Node1.z, 1) Then
                    '-->Tutti i pannelli
                    For hl = 0 To 3
                        If Me.Intersection(wp.Node(hl), wp.Node(wp.NextNodeIndex(hl)), nodeTemp, nodeTemp2) Then
                            ec.Add(New ElementOnCE(wp, 0, hl, wp.NextNodeIndex(hl), min, max, nodeTemp, nodeTemp2))
                        End If
                    Next
                End If
            Next
            '-->Solo body tra i pannelli
            For Each b0 As Body In wallEdge.Elements.Bodies
                If b0.HasNodeAtDeltaLevel(Me.Node0.z, Me.Node1.z, 1) Then
                    For ie = 0 To b0.nNodes - 1
                        If Me.Intersection(b0.Node(ie), b0.Node(b0.NextNodeIndex(ie)), nodeTemp, nodeTemp2, 2) Then
                            ec.Add(New ElementOnCE(b0, 0, ie, b0.NextNodeIndex(ie), min, max, nodeTemp, nodeTemp2))
                        End If
                    Next
                End If
            Next
        End If

        Dim eco(100) As ElementOnCE
        Dim kk As Integer
        Dim stato As Boolean
        nie.PrepareForGetMinimumDistance()
        nodeTemp = nie.GetMinimumDistance
        For kk = 0 To nie.Count - 2
            nodeTemp2 = nie.GetMinimumDistance
            Dim cn As Integer = 0

            Dim ia As Integer = 0
            For Each ecl As ElementOnCE In ec
                If ecl.Contains(UtilModel.DistanceBetween(nodeTemp.Node, Me.Node0), UtilModel.DistanceBetween(nodeTemp2.Node, Me.Node0)) Then
                    eco(cn) = ecl
                    cn += 1
                End If
                ia += 1
            Next
            If cn Then
                If cn = 1 Then
                    eco(0).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                Else
                    stato = False
                    For ie = 0 To cn - 1
                        If eco(ie).Position = ElementOnCE.CEPositionType.Same Then
                            eco(ie).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                            stato = True
                        End If
                    Next
                    If stato = False Then
                        For ie = 0 To cn - 1
                            If eco(ie).Position = ElementOnCE.CEPositionType.Down Then
                                eco(ie).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                                stato = True
                            End If
                        Next
                        If stato = False Then
                            For ie = 0 To cn - 1
                                If eco(ie).Position = ElementOnCE.CEPositionType.Up Then
                                    eco(ie).AddLen(nodeTemp.Distance, nodeTemp2.Distance)
                                    stato = True
                                End If
                            Next
                            If stato = False Then Me.SimpleBody.ErrorState += 1
                        End If
                    End If
                End If
            End If
            nodeTemp = New NodeInEdge(nodeTemp2)
        Next
        Return ec
    End Function

    ''' <summary>
    ''' Cerca l'intersezione tra il lato elementare e il segmento di estremi n0 e n1. 
    ''' </summary>
    ''' <param name="n0">Primo estremo</param>
    ''' <param name="n1">secondo estremo</param>
    ''' <param name="ne0">Primo nodo dell'intersezione</param>
    ''' <param name="ne1">Secondo nodo dell'intersezione</param>
    ''' <param name="tol">tolleranza da impiegare nella intersezione</param>
    Public Function Intersection(ByVal n0 As Node, ByVal n1 As Node, ByRef ne0 As NodeInEdge, ByRef ne1 As NodeInEdge, Optional ByVal tol As Single = 1) As Boolean
        ' dadu2 is the edge length measured along its own direction. da and db are the other
        ' segment's ends on that same axis. The overlap is clamped to [0, dadu2]. For example,
        ' with an edge of length 5 and a segment from -1 to 3, the result is Node0 at 0 and n1 at
        ' 3.
        If TheyIntersect(Me.Node0.GetAsVector3F, Me.Node1.GetAsVector3F, n0.GetAsVector3F, n1.GetAsVector3F, tol) Then
            Dim v As Vector3F = Versor(Me.Node0.GetAsVector3F, Me.Node1.GetAsVector3F)
            Dim dadu2 As Single = Abscissa(Me.Node0.GetAsVector3F, v, Me.Node1.GetAsVector3F)
            Dim da As Single = Abscissa(Me.Node0.GetAsVector3F, v, n0.GetAsVector3F)
            Dim db As Single = Abscissa(Me.Node0.GetAsVector3F, v, n1.GetAsVector3F)

            ' A zero-length edge has no direction, so nothing can lie on it.
            If dadu2 <= 0 Then Return False


            'Cerco l'intersezione sulla trave
            If db > da Then
                'da --> db --> dadu2
                If da < 0 Then
                    If db > dadu2 Then
                        'fuori traccia
                        ne0 = New NodeInEdge(Me.Node0, 0)
                        ne1 = New NodeInEdge(Me.Node1, dadu2)
                    Else
                        ne0 = New NodeInEdge(Me.Node0, 0)
                        ne1 = New NodeInEdge(n1, db)
                    End If
                Else
                    If db > dadu2 Then
                        'fuori traccia
                        ne0 = New NodeInEdge(n0, da)
                        ne1 = New NodeInEdge(Me.Node1, dadu2)

                    Else
                        ne0 = New NodeInEdge(n0, da)
                        ne1 = New NodeInEdge(n1, db)

                    End If
                End If
            Else
                If db < 0 Then
                    If da > dadu2 Then
                        'fuori traccia
                        ne0 = New NodeInEdge(Me.Node0, 0)
                        ne1 = New NodeInEdge(Me.Node1, dadu2)
                    Else
                        ne0 = New NodeInEdge(Me.Node0, 0)
                        ne1 = New NodeInEdge(n0, da)

                    End If
                Else
                    If da > dadu2 Then
                        'fuori traccia
                        ne0 = New NodeInEdge(n1, db)
                        ne1 = New NodeInEdge(Me.Node1, dadu2)

                    Else
                        ne0 = New NodeInEdge(n1, db)
                        ne1 = New NodeInEdge(n0, da)

                    End If
                End If
            End If
            ' ne0 and ne1 are assigned before this test. A caller may still see them when the
            ' result is False because both ends sit at the same point.
            Return ne0.Node.GetAsVector3F.Subtracted(ne1.Node.GetAsVector3F).Abs > 0
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Restituisce l'indice del lato elementare all'interno del suo contorno utente
    ''' </summary>
    Public Function IndexInBody() As Integer

        For ie As Integer = 0 To Me.SimpleBody.nNodes - 1
            If Me.SimpleBody.Edge(ie) Is Me Then Return ie
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Imposta i nodi geometrici e di discretizzazione del lato
    ''' </summary>
    ''' <param name="CIndex0">Indice del nodo profilo (uno dei due estremi)</param>
    ''' <param name="CIndex1">Indice dell'altro nodo profilo del lato (l'estremo successivo)</param>
    Public Sub SetComputationalNodes(ByVal CIndex0 As Integer, ByVal CIndex1 As Integer)
        '-->creazione dei nodi computazionali
        Me.ComputationalIndex0 = CIndex0
        Me.ComputationalIndex1 = CIndex1
        Me.ComputationalNode0 = Me.SimpleBody.ComputationalNode(Me.ComputationalIndex0)
        Me.ComputationalNode1 = Me.SimpleBody.ComputationalNode(Me.ComputationalIndex1)

        ' The collections are created on first use. AddIfNotPresent keeps a computational node
        ' from being listed twice when several edges share an end.
        If Me.Node0.CorrespondingComputationalNodes Is Nothing Then Me.Node0.CorrespondingComputationalNodes = New NodeCollection

        If Me.Node1.CorrespondingComputationalNodes Is Nothing Then Me.Node1.CorrespondingComputationalNodes = New NodeCollection
        Me.Node0.CorrespondingComputationalNodes.AddIfNotPresent(Me.ComputationalNode0, 1, False)
        Me.Node1.CorrespondingComputationalNodes.AddIfNotPresent(Me.ComputationalNode1, 1, False)

        Dim ie As Integer
        Dim l0 As Single, i0 As Integer
        ' A missing texture is rebuilt with its defaults, and the user is told to redefine the
        ' slab.
        If Me.SimpleBody.Texture Is Nothing Then
            Me.SimpleBody.Texture = New FloorTexture(Me.SimpleBody)
            ShowMessage.ShowMsg("Attenzione: il solaio " & Me.SimpleBody.Id.ToString & " non è stato salvato correttamente. Si consiglia di eliminarlo e ridefinirlo.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End If

        Dim len1 As Single = 0
        For ie = 0 To Me.SimpleBody.nNodes - 1
            len1 += Me.SimpleBody.Texture.CustomEdgeQuota(ie)
        Next
        ' A near-zero total marks the slab as faulty, but the division below still runs.
        If len1 < 0.0001 Then Me.SimpleBody.ErrorState += 1
        ' The share is this edge's CustomEdgeQuota over the sum for all slab edges. With quotas 2,
        ' 1 and 1, the edge at CIndex0 gets 2 / 4 = 0.5. It is stored on the edge at CIndex0,
        ' which need not be this instance.
        Me.SimpleBody.Edge(CIndex0).DownloadCoefficient = Me.SimpleBody.Texture.CustomEdgeQuota(CIndex0) / len1

        '-->Devo calcolare i coefficienti di scarico per i pannelli adiacenti alle travi e per tutte le travi
        '-->So che per ogni pannello o trave adiacente
        'Devo calcolare quanto del due versori deve agire per quanto spetta al lato
        Dim ec As ElementOnCECollection = Me.ec
        Dim ecFrame As New ElementOnCECollection
        For Each uec As ElementOnCE In ec
            If TypeOf uec.Element Is Frame Then ecFrame.Add(uec)
        Next
        ' ecAlert is a deferred LINQ query over ec. It is evaluated again each time it is
        ' enumerated below.
        Dim ecAlert = From x As ElementOnCE In ec Where TypeOf x.Element Is Frame
        ' ecFrame and ecAlert pick frames in two different ways. A different count only produces a
        ' warning, and the computation goes on.
        If ecFrame.Count <> ecAlert.Count Then
            ShowMessage.ShowMsg("Attenzione: errore nel calcolo degli scarichi del solaio " & Me.SimpleBody.Id.ToString & ". Contattare l'assistenza DrareVik.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End If
        ' Both lists are rebuilt here, so calling this again does not pile up old entries.
        Me.DownloadElements.Clear()
        Me.MeshNodes.Clear()
        Dim lenTot As Single = 0
        Dim thisNodeIsolated As Boolean

        ' lenTot adds the InteractingLen of every frame, and of every other element that does not
        ' share both end nodes, in either order, with a frame. An element laid over a frame is
        ' left out, so the frame alone carries that length. For example, a 3 m frame, a 3 m panel
        ' on the same nodes and a 2 m body give lenTot = 5.
        For Each ec0 As ElementOnCE In ec
            thisNodeIsolated = True
            If Not TypeOf ec0.Element Is Frame Then
                For Each ecT0 As ElementOnCE In ecAlert
                    If ec0.NodeA.Node Is ecT0.NodeA.Node AndAlso ec0.NodeB.Node Is ecT0.NodeB.Node Then
                        thisNodeIsolated = False
                        Exit For
                    End If
                    If ec0.NodeA.Node Is ecT0.NodeB.Node AndAlso ec0.NodeB.Node Is ecT0.NodeA.Node Then
                        thisNodeIsolated = False
                        Exit For
                    End If
                Next
            End If
            If thisNodeIsolated Then lenTot += ec0.InteractingLen
        Next


        For Each ec0 As ElementOnCE In ec
            ' Bodies and frames locate their side from the edge nodes with tolerance 2. Panels
            ' locate it from the edge levels with tolerance 1. A negative i0 means no matching
            ' side was found.
            If TypeOf ec0.Element Is Body OrElse TypeOf ec0.Element Is Frame Then
                i0 = ec0.Element.EdgeAtLevel(Me.Node0, Me.Node1, 2)
            Else
                i0 = ec0.Element.EdgeAtLevel(Me.Node0.z, Me.Node1.z, 1)
            End If
            ' Elements above the edge (Up) receive no share of the load. They are still counted in
            ' lenTot and still give mesh nodes below.
            If ec0.Position <> ElementOnCE.CEPositionType.Up Then
                If i0 < 0 Then
                    ' No matching side while the edge carries load is counted as an error.
                    If DownloadCoefficient > 0 Then Me.SimpleBody.ErrorState += 1
                Else
                    l0 = ec0.InteractingLen

                    '-->Solo elementi con due nodi nella trave
                    'Creo il donwload element
                    If TypeOf ec0.Element Is Frame Then
                        ' Each element's load share is l0 / lenTot. In the example above the frame
                        ' gets 3 / 5 = 0.6 and the body gets 2 / 5 = 0.4.
                        Me.DownloadElements.Add(New DownloadElement(ec0.Element, l0 / lenTot))
                    Else
                        ' This repeats the exclusion used for lenTot, so a panel or body lying
                        ' over a frame adds no second share.
                        thisNodeIsolated = True
                        For Each ecT0 As ElementOnCE In ecAlert
                            If ec0.NodeA.Node Is ecT0.NodeA.Node AndAlso ec0.NodeB.Node Is ecT0.NodeB.Node Then
                                thisNodeIsolated = False
                                Exit For
                            End If
                            If ec0.NodeA.Node Is ecT0.NodeB.Node AndAlso ec0.NodeB.Node Is ecT0.NodeA.Node Then
                                thisNodeIsolated = False
                                Exit For
                            End If
                        Next
                        If thisNodeIsolated Then
                            Me.DownloadElements.Add(New DownloadElement(ec0.Element, l0 / lenTot))
                        End If
                    End If
                End If
            End If

            ' An end of the element side becomes a mesh node only if it is not a slab node, is not
            ' within 0.1 of one, and lies on this edge within tolerance 1.
            If i0 >= 0 Then
                If Not Me.SimpleBody.Node.Contains(ec0.Element.Node(i0)) Then
                    Dim nearSlabNode As Boolean = False
                    For Each n As Node In Me.SimpleBody.Node
                        If n.Coincide(ec0.Element.Node(i0), 0.1) Then
                            nearSlabNode = True
                            Exit For
                        End If
                    Next
                    If nearSlabNode = False Then
                        If UtilModel.IsAlignedWithEx(ec0.Element.Node(i0), Me.Node0, Me.Node1, 1) = 1 Then
                            Me.MeshNodes.AddIfNotPresent(ec0.Element.Node(i0), 1, False)
                        End If
                    End If
                End If
                If Not Me.SimpleBody.Node.Contains(ec0.Element.Node(ec0.Element.nxt(i0))) Then
                    Dim nearSlabNode As Boolean = False
                    For Each n As Node In Me.SimpleBody.Node
                        If n.Coincide(ec0.Element.Node(ec0.Element.nxt(i0)), 0.1) Then
                            nearSlabNode = True
                            Exit For
                        End If
                    Next
                    If nearSlabNode = False Then
                        If UtilModel.IsAlignedWithEx(ec0.Element.Node(ec0.Element.nxt(i0)), Me.Node0, Me.Node1, 1) = 1 Then
                            Me.MeshNodes.AddIfNotPresent(ec0.Element.Node(ec0.Element.nxt(i0)), 1, False)
                        End If
                    End If
                End If

            End If
        Next

        ' With no elements on the edge, a loaded edge is accepted only if some wall with a
        ' positive Id that is marked for update has a trace crossing the edge in plan. That trace
        ' must have a region whose points 2 and 3 both lie on the edge.
        If ec.Count = 0 Then
            Dim stato3 As Boolean = False
            For Each w As Wall In Me.SimpleBody.model.Elements.Walls
                If w.Id > 0 Then
                    If w.IsToUpdate Then
                        For Each tr As Trace In w.Traces
                            Dim dummy As Boolean = False
                            If UtilBase.Intersection(tr.cs1.Point.GetAsVector2F, tr.cs2.Point.GetAsVector2F, Me.Node0.GetAsVector3F.GetAsVector2F, Me.Node1.GetAsVector3F.GetAsVector2F, dummy, 0.001) Is Nothing = False Then
                                For Each rg As TDBGeometryRegion In tr.Regions
                                    If UtilBase.IsAlignedWith(rg.GlobalPoints(2), Me.Node0.GetAsVector3F, Me.Node1.GetAsVector3F, 1) = 1 AndAlso UtilBase.IsAlignedWith(rg.GlobalPoints(3), Me.Node0.GetAsVector3F, Me.Node1.GetAsVector3F, 1) = 1 Then
                                        stato3 = True
                                        Exit For
                                    End If
                                Next
                                If stato3 Then Exit For
                            End If
                        Next
                        If stato3 Then Exit For
                    End If
                End If
            Next
            If stato3 = False Then
                If DownloadCoefficient > 0 Then Me.SimpleBody.ErrorState += 1
            End If
        End If

        '-->Creo la lista dei nodi computazionali
        If Me.ComputationalMeshNodes Is Nothing Then
            Me.ComputationalMeshNodes = New NodeCollection
        Else
            Me.ComputationalMeshNodes.Clear()
        End If

        '-->Inserisco i nodi indicati dall'utente
        For Each n As Node In Me.MeshNodes
            For Each ec0 As ElementOnCE In ec
                For Each n0 As Node In ec0.Element.Node
                    If n Is n0 Then
                        '-->Prendo i nodi computazionali
                        For Each ncom As Node In ec0.Element.ComputationalNode

                            If n0.CorrespondingComputationalNodes.Contains(ncom) Then
                                Me.ComputationalMeshNodes.AddIfNotPresent(ncom, 1, False)
                            End If
                        Next
                    End If
                Next

            Next
        Next

        '-->Se vi è un nodo computazionale coincidente a node0 o a node1 lo elimino
        For ie = Me.ComputationalMeshNodes.Count - 1 To 0 Step -1
            If Me.ComputationalMeshNodes.NodeCollection(ie) Is Me.ComputationalNode0 Then
                Me.ComputationalMeshNodes.RemoveAt(ie)
            ElseIf Me.ComputationalMeshNodes.NodeCollection(ie) Is Me.ComputationalNode1 Then
                Me.ComputationalMeshNodes.RemoveAt(ie)
            End If
        Next
        ' Only adjacent repeats are removed. Repeats that are not next to each other stay until
        ' the sort.
        For ie = Me.ComputationalMeshNodes.Count - 2 To 0 Step -1
            If Me.ComputationalMeshNodes.NodeCollection(ie) Is Me.ComputationalMeshNodes.NodeCollection(ie + 1) Then Me.ComputationalMeshNodes.RemoveAt(ie)
        Next
        Dim dist As New List(Of Single)
        Dim vet As New List(Of Integer)
        Dim ne As New NodeCollection
        For Each nec As Node In Me.ComputationalMeshNodes
            dist.Add(UtilModel.DistanceBetween2D(nec, Me.ComputationalNode0))
        Next
        Dim i1 As Integer
        '-->creazione della nuova lista ordinata crescente dal computational0
        For ie = 0 To Me.ComputationalMeshNodes.Count - 1
            For i1 = dist.Count - 1 To 0 Step -1
                If dist(i1) <= dist.Min Then
                    vet.Add(i1)
                    dist(i1) = Single.MaxValue
                    Exit For
                End If
            Next
            ne.Add(Me.ComputationalMeshNodes.NodeCollection(vet(ie)))
        Next
        Me.ComputationalMeshNodes.Clear()
        Me.ComputationalMeshNodes = ne
        ' The computational user nodes always start out empty after this call.
        Me.ComputationalUserNodes = New NodeCollection
    End Sub

    ''' <summary>
    ''' Aggiorna il coefficiente trapezoidale relativo al lato Edge
    ''' </summary>
    Public Function UpdateSliceCoefficient() As Single
        Dim a As Single = Area(Me.Node0.GetAsVector3F, Me.Node1.GetAsVector3F, Me.SimpleBody.G)
        ' This is the fraction of the slab's user area that belongs to this edge.
        Me.SliceCoefficient = a / Me.SimpleBody.UserArea

        ' The array has MeshNodes.Count + 1 entries, one per stretch. Two mesh nodes give three
        ' stretches: Node0 to the first node, the first to the second, and the second to Node1.
        ReDim Me.MeshSliceCoefficient(Me.MeshNodes.Count)
        If Me.MeshNodes.Count = 0 Then
            Me.MeshSliceCoefficient(0) = 1
        Else
            ' Each stretch's area against the centroid G is divided by the whole edge's area a.
            ' The stretches cover that area only if MeshNodes run in order from Node0 to Node1.
            Me.MeshSliceCoefficient(0) = Area(Me.Node0.GetAsVector3F, Me.MeshNodes.NodeCollection(0).GetAsVector3F, Me.SimpleBody.G) / a
            For ie As Integer = 0 To Me.MeshNodes.Count - 2
                Me.MeshSliceCoefficient(ie + 1) = Area(Me.MeshNodes.NodeCollection(ie).GetAsVector3F, Me.MeshNodes.NodeCollection(ie + 1).GetAsVector3F, Me.SimpleBody.G) / a
            Next
            Me.MeshSliceCoefficient(Me.MeshNodes.Count) = Area(Me.MeshNodes.NodeCollection(Me.MeshNodes.Count - 1).GetAsVector3F, Me.Node1.GetAsVector3F, Me.SimpleBody.G) / a
        End If
        Return Me.SliceCoefficient
    End Function

    Public Function FindUnderTrace(level As Single) As Trace
        Dim M As Model = Me.SimpleBody.model
        For Each w0 As Wall In M.Elements.Walls
            If w0.Id > 0 Then
                For Each t0 As Trace In w0.Traces
                    If t0.IsInLevel(M.Levels.FindLevel(level, False), True) Then
                        ' Both ends must match within 0.01, in either direction. Only walls with a
                        ' positive Id are searched.
                        If Me.Node0.GetAsTDBPoint.IsCoincidentWith(t0.cs1.Point, 0.01) AndAlso Me.Node1.GetAsTDBPoint.IsCoincidentWith(t0.cs2.Point, 0.01) Then
                            Return t0
                        End If
                        If Me.Node0.GetAsTDBPoint.IsCoincidentWith(t0.cs2.Point, 0.01) AndAlso Me.Node1.GetAsTDBPoint.IsCoincidentWith(t0.cs1.Point, 0.01) Then
                            Return t0
                        End If
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns 1 for an edge along x and 0 for one along y. It returns -1 for a slanted edge or for
    ''' one shorter than tol in plan.
    ''' </summary>
    Public Function IsOrizzontal(Optional ByVal tol As Single = 0.0001) As Integer
        Dim v As Vector2F = Me.Node1.GetAsVector3F.GetAsVector2F.Subtracted(Me.Node0.GetAsVector3F.GetAsVector2F)
        If Math.Abs(v.x) > tol AndAlso Math.Abs(v.y) < tol Then Return 1
        If Math.Abs(v.x) < tol AndAlso Math.Abs(v.y) > tol Then Return 0
        Return -1
    End Function

    Public Function IsOnWall() As Surface
        For Each de As DownloadElement In Me.DownloadElements
            ' The first download element that is a wall element decides the result.
            If TypeOf de.Element Is WallElement Then Return DirectCast(de.Element, WallElement).Wall
        Next
        Return Nothing
    End Function

End Class
