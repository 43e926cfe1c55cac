Imports System.Windows.Forms
Imports BaseLyr
Imports _3DMCore
Imports ModelManagement.ModelOperations
Imports lang3dm
Imports ModelManagement.WallOperations
Imports ModelManagement.GeometryOperations

Partial Public Class ModelMesher

    ''' <summary>
    ''' Distance below which a model node is taken to sit on a plan intersection when building user
    ''' corner polygons.
    ''' </summary>
    Public Shared Tollerance As Single = 0.01

    Public Shared _frm As Form

    Public Shared nodiShared As List(Of Vector3F) = Nothing
    Public Shared verticaliShared As List(Of tratto) = Nothing
    Public Shared orizzontaliShared As List(Of tratto) = Nothing
    Public Shared showNodiText As Boolean = False
    Public Shared MetodoMaschi As MetodoMaschiEnum = MetodoMaschiEnum.MetodoD

    Public Shared UserControlNodeTemp As List(Of Node)
    Public Shared DontShowAgain As Boolean

    ''' <summary>
    ''' Aggiorna il modello computazionale e crea gli elementi tipo GFrame che rappresentano le singole aste
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="suspend"></param>
    ''' <param name="UpdateAll"></param>
    ''' <param name="FromClosing"></param>
    ''' <param name="ShowFrmWait"></param>
    ''' <param name="FromOpenModel"></param>
    ''' <remarks></remarks>
    Public Shared Sub UpdateModel(ByVal model As Model, Optional ByVal suspend As Boolean = True, Optional ByVal UpdateAll As Boolean = False, Optional ByVal FromClosing As Boolean = False, Optional ByVal ShowFrmWait As Boolean = False, Optional ByVal FromOpenModel As Boolean = False)

        ' The progress bar has 16 steps, and ProgrBarStep moves forward one step after each
        ' message.
        Dim MaxProgr As Integer = 16
        Dim ProgrBarStep As Integer = 1

        ' Tasto up to date tabbra, non faccio il ricalcolo poichè non necessario
        If Not UpdateAll AndAlso Not SomeToUpdate(model) Then Exit Sub

        ' A blocked model is left untouched, except while it is being opened.
        If model.BlockLevel <> Model.BlockLevels.None AndAlso Not FromOpenModel Then
            Exit Sub
        End If

        InitFrmWait(ShowFrmWait, Language.GetFromDictionary("frmWait", "AggiornamentoModelloComputazionale"),
                    Language.GetFromDictionary("frmWait", "AggiornamentodelModello"), MaxProgr, ProgrBarStep)

        'Viene messo come isToUpdate tutte le superfici se UpdateAll -----------------------------------------------
        IntitCompleteUpdate(model, UpdateAll)

        ' With UpdateAll the groups were already cleared in IntitCompleteUpdate, so the
        ' empty-group sweep is needed only otherwise.
        If Not UpdateAll Then
            RemoveEmptyGroupElement(model)
        End If

        'Nel caso ho messo IsToUpdate perchè ho variato lo spessore dell'elemento cambio la posizione di spiccato e chiamo 
        'update model posso evitare di aggiornare il delta model
        UpdateDeltaModelAndArretramenti(model, If(UpdateAll, True, FromClosing))

        ' An incremental update (neither UpdateAll nor FromClosing) stops once the delta model has
        ' flagged the affected walls. It leaves the mesh, NeedsUpdating and
        ' ModelModified_NeedToSave untouched.
        If Not UpdateAll AndAlso Not FromClosing Then
            FormWait.HideFrmWait()
            Exit Sub
        End If

        'Pulisco l'elenco nodi dalla geometria e dalle muratura cancellate dall'utente
        ClearUnusedNodes(model, suspend)

        'Progress Loading--------------------------------
        If ShowFrmWait Then
            FormWait.frmWait.SetString(Language.GetFromDictionary("frmWait", "Inizioverficamodello"), ProgrBarStep, MaxProgr)
            ProgrBarStep += 1
        End If
        'Progress Loading--------------------------------

        ChechElementOfModel(model, False, If(Not UpdateAll, True, FromClosing))

        'Assegna l'ID a nodi, elementi struturali, muratura
        ModelNumberer.UpdateIdLists(model, suspend)

        'Progress Loading--------------------------------
        If ShowFrmWait Then
            FormWait.frmWait.SetString(Language.GetFromDictionary("frmWait", "Inizioaggiornamentopareti"), ProgrBarStep, MaxProgr)
            ProgrBarStep += 1
        End If
        'Progress Loading--------------------------------

        'Istanzio le gframe dei nuovi nodi computazioinali pareti
        Dim ListOfComputationalGFrames As List(Of Integer)
        ' The gframe node list is taken before UpdateWalls changes the walls. The same list is
        ' then handed to UpdateMeshGframes.
        Dim ListOfNodesGFrames As List(Of Node) = GFrameOperations.KeepListOfGframesNodes(model, ListOfComputationalGFrames)

        UpdateWalls(model, suspend, ListOfNodesGFrames, ShowFrmWait, FormWait.frmWait, ListOfComputationalGFrames)

        'Progress Loading--------------------------------
        ProgrBarStep += 1
        'Progress Loading--------------------------------

        'Mesh,gframes of nodes computational
        If Not suspend Then
            GFrameOperations.UpdateMeshGframes(model, ListOfNodesGFrames, FormWait.frmWait, ShowFrmWait, ProgrBarStep, Nothing)
        End If


        ' Associo all'arretramneto ai nodi della catena gframe, non il valore delle pareti 0,40 ma delal parete locale
        ArretraNodiCFrames(model)

        'Progress Loading--------------------------------
        If ShowFrmWait Then
            FormWait.frmWait.SetString(Language.GetFromDictionary("frmWait", "Fineverficamodello"), ProgrBarStep, MaxProgr)
            ProgrBarStep += 1
        End If
        'Progress Loading--------------------------------

        ChechElementOfModel(model, True, Not (UpdateAll Or FromClosing))

        UpdateFloors(model, suspend, UpdateAll, FromClosing, ShowFrmWait, FormWait.frmWait, ProgrBarStep)

        ' With suspend set, foundations, computational node elements, corners and point loads are
        ' not refreshed, and the gframe mesh above is skipped too.
        If Not suspend Then
            If ShowFrmWait Then
                FormWait.frmWait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentofondazioni"), ProgrBarStep, MaxProgr)
                ProgrBarStep += 1
            End If
            UpdateLineFoundations(model)
            UpdateCnodeElements(model)

            If ShowFrmWait Then
                FormWait.frmWait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentoammorsamentidangolo"), ProgrBarStep, MaxProgr)
                ProgrBarStep += 1
            End If
            UpdateCorners(model)

            If ShowFrmWait Then
                FormWait.frmWait.SetString(Language.GetFromDictionary("frmWait", "Aggiornamentocarichidipunto"), ProgrBarStep, MaxProgr)
                ProgrBarStep += 1
            End If
            UpdatePointLoads(model)
        End If

        'Progress Loading--------------------------------
        If ShowFrmWait Then
            FormWait.frmWait.SetString(Language.GetFromDictionary("frmWait", "Fineaggiornamento"), ProgrBarStep, MaxProgr)
            ProgrBarStep += 1
        End If
        'Progress Loading--------------------------------

        ' Calcola l'area delle sottopareti solamente quando faccio update dell'intero modello
        If UpdateAll Or FromClosing Then
            Update20(model)
        End If

        FinalizeUpdateModel(model, suspend)

        If ShowFrmWait Then
            FormWait.HideFrmWait()
        End If

        ' Every completed update marks the model as needing to be saved, even if nothing visible
        ' changed.
        model.ModelModified_NeedToSave = True
        ' After a full update NeedsUpdating is cleared. After a closing update it stays True.
        model.NeedsUpdating = Not UpdateAll
    End Sub

    ''' <summary>
    ''' Aggiorna la singola parete
    ''' </summary>
    ''' <param name="wall"></param>
    ''' <remarks></remarks>
    Public Shared Sub UpdateSingleWall(ByVal wall As Wall)

        ' Does nothing unless the wall is flagged and the model is not blocked.
        If wall.IsToUpdate Then
            Dim model As Model = wall.model
            If model.BlockLevel = Model.BlockLevels.None Then
                ClearUnusedNodes(model, False)
                ModelNumberer.UpdateIdLists(model, False)

                If FormWait.frmWait Is Nothing Then
                    FormWait.frmWait = New frmWait
                End If

                ' _frm is preferred as owner of the wait form. With neither owner available, the
                ' form is not shown, but its text is still set.
                If _frm IsNot Nothing Then
                    FormWait.ShowFrmWait(_frm, True, "Aggiornamento parete " & wall.Id.ToString() & "...", 100, Nothing, True)
                ElseIf FormWait.frmWait.MyParentForm IsNot Nothing Then
                    FormWait.ShowFrmWait(FormWait.frmWait.MyParentForm, True, "Aggiornamento parete " & wall.Id.ToString() & "...", 100, Nothing, True)
                End If

                ' Progress here runs over 4 fixed steps, independent of MaxProgr in UpdateModel.
                FormWait.frmWait.SetString("Aggiornamento parete " & wall.Id.ToString() & "...", 1, 4)

                FormWait.frmWait.SetString("Aggiornamento pannelli parete " & wall.Id.ToString() & "...", 2, 4)
                Dim ListOfComputationalGFrames As List(Of Integer)
                Dim ListOfNodesGFrames As List(Of Node) = GFrameOperations.KeepListOfGframesNodes(model, ListOfComputationalGFrames)
                UpdateMeshWall(model, wall, ListOfNodesGFrames, ListOfComputationalGFrames)

                FormWait.frmWait.SetString("Aggiornamento aste parete " & wall.Id.ToString() & "...", 3, 4)
                GFrameOperations.UpdateMeshGframes(model, ListOfNodesGFrames, FormWait.frmWait, False, 0, wall)

                UpdatePointLoads(model, wall)
                RemoveEmptyGroupElement(model)

                FormWait.frmWait.SetString("Fine aggiornamento.", 4, 4)
                FormWait.HideFrmWait()

                wall.IsToUpdate = False
                ' The wall flag is cleared, but the model flag is set so SomeToUpdate still
                ' returns True and a later UpdateModel is not skipped.
                model.SomeToUpdate = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Funzione che quando avviene un cambiamento alla geometria abilita altre funzioni che necessitano dell aggiornamento del modello
    ''' </summary>
    ''' <param name="model"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function SomeToUpdate(ByVal model As Model)

        'Problema quando mi accorgo velocemente di un cambamento, riesco prima a disabilitare il tasto che non lo devo fare.
        'in quel caso loading è ad una condizione che non mi fa aggiornare e mi disabilita il tasto anche se invece lo 
        'dovrei aggiornarlo poichè l'utente ha avuto l'occasione per cambiarmi il modello e renderlo aggiornabile

        If model.SomeToUpdate Then
            Return True
        End If

        For Each w As Wall In model.Elements.Walls
            ' Walls with Id 0 never trigger an update through this check.
            If w.Id > 0 AndAlso w.IsToUpdate Then
                Return True
            End If
        Next
        ' Bodies and gframes are read only from the first wall in the collection and the first
        ' trace of that wall.
        If model.Elements.Walls.Count > 0 Then

            ' Se qualche parte del modello è toUpdate ritorno true
            For Each cbody As CompoundBody In model.Elements.Walls.WallCollection(0).Elements.CBodies
                If cbody.IsToUpdate Then Return True

                For Each simpleBody As SimpleBody In cbody.Elements
                    If simpleBody.IsToUpdate Then Return True
                Next
            Next
            For Each gf As TDBGeometryFrame In model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
                If gf.IsToUpdate Then Return True
            Next

        End If

        Return False

    End Function

    ''' <summary>
    ''' Cancello i piani senza più elementi al suo interno
    ''' </summary>
    ''' <param name="model"></param>
    ''' <remarks></remarks>
    Private Shared Sub RemoveEmptyGroupElement(ByVal model As Model)
        Dim i As Integer = 0
        ' Iterating backwards keeps Remove(i) from shifting groups not yet visited.
        For i = model.Elements.ElementGroups.Count - 1 To 0 Step -1
            Dim gruppo As ElementGroup = model.Elements.ElementGroups.ElementGroupCollection(i)
            If gruppo.TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified OrElse gruppo.TypeGroup = ElementGroup.TypeGroupEnum.Colonna Then
                ' A wall or CFrames group is dropped when it is empty, or when its count equals
                ' its wall count.
                If gruppo.Count = 0 OrElse (gruppo.Walls IsNot Nothing AndAlso gruppo.Count - gruppo.Walls.Count = 0) Then
                    model.Elements.ElementGroups.Remove(i)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Update computational frame and node elements
    ''' </summary>
    ''' <param name="Model"></param>
    ''' <remarks></remarks>
    Public Shared Sub UpdateFrameComputationalNodes(ByVal Model As Model)

        For Each W As Wall In Model.Elements.Walls

            For Each F As Frame In W.Elements.Frames

                ' Count is the last index, so the array has F.Node.Count entries, one per frame
                ' node.
                Dim Count As Integer = F.Node.Count - 1
                F.ComputationalNode = New Node(Count) {}

                For i As Integer = 0 To Count

                    If F.Node(i).CorrespondingComputationalNodes IsNot Nothing Then

                        ' With exactly one linked computational node, it is taken as is and
                        ' getComputationalNode is not called.
                        If F.Node(i).CorrespondingComputationalNodes.Count = 1 Then
                            F.ComputationalNode(i) = F.Node(i).CorrespondingComputationalNodes.NodeCollection(0)
                        Else
                            Dim compNode As Node = F.getComputationalNode(F.Node(i))
                            If Not F.Node(i).CorrespondingComputationalNodes.Contains(compNode) Then
                                For Each tmpComNode As Node In F.Node(i).CorrespondingComputationalNodes
                                    ' A computational node already linked within 0.1 is reused
                                    ' instead of the freshly computed one. This way frames meeting
                                    ' at the same point share one node and duplicates are avoided.
                                    If tmpComNode.Coincide(compNode, 0.1F) Then
                                        F.ComputationalNode(i) = tmpComNode
                                        GoTo NextNodeFound
                                    End If
                                Next
NextNodeFound:
                                ' No match within 0.1 was found, so the computed node is used and
                                ' recorded. AddIfNotPresent keeps the list free of duplicates.
                                If F.ComputationalNode(i) Is Nothing Then
                                    F.ComputationalNode(i) = compNode
                                    F.Node(i).CorrespondingComputationalNodes.AddIfNotPresent(F.ComputationalNode(i))
                                End If
                            Else
                                F.ComputationalNode(i) = compNode
                            End If
                        End If

                    Else
                        ' A node with no correspondence list gets one, seeded with the node
                        ' computed for this frame.
                        F.ComputationalNode(i) = F.getComputationalNode(F.Node(i))
                        F.Node(i).CorrespondingComputationalNodes = New NodeCollection
                        F.Node(i).CorrespondingComputationalNodes.AddIfNotPresent(F.ComputationalNode(i))
                    End If

                Next

                F.AddElementToNode(True, True)

            Next

        Next

    End Sub

    ''' <summary>
    ''' Update load elements
    ''' </summary>
    ''' <param name="model"></param>
    ''' <remarks></remarks>
    Private Shared Sub UpdatePointLoads(ByVal model As Model, Optional singlewall As Wall = Nothing)

        ' Nothing means every wall in the model has its point loads refreshed.
        If singlewall Is Nothing Then
            For Each wall As Wall In model.Elements.Walls
                wall.UpdatePointLoads()
            Next
        Else
            singlewall.UpdatePointLoads()
        End If

    End Sub

#Region "Prepare Update"

    Private Shared Sub IntitCompleteUpdate(ByVal model As Model, ByVal UpdateAll As Boolean)

        'Scrubing and initializing Model objects if the update all commad is used:
        If UpdateAll Then

            ' A full update restarts computational node numbering from 0. It empties every node's
            ' correspondence list, creating one where it is Nothing, so all links are rebuilt from
            ' scratch.
            model.Elements.ComputationalNodes.Clear()
            model.Numberer.NextComputationalNodeId = 0

            For Each n As Node In model.Elements.Nodes
                If n.CorrespondingComputationalNodes Is Nothing Then
                    n.CorrespondingComputationalNodes = New NodeCollection
                Else
                    n.CorrespondingComputationalNodes.Clear()
                End If
            Next

            'Set update all walls
            SetAllWallIsToUpdate(model, True)

            'Clear group list
            model.Elements.ElementGroups.Clear()

        End If
    End Sub

    Public Shared Sub UpdateDeltaModelAndArretramenti(ByVal model As Model, Optional ByVal UpdateAll As Boolean = False, Optional ByVal fromUpdateModel As Boolean = True)

        ' Se c'è almeno una parete da aggiornare entro in calcolo
        Dim entrato As Boolean = model.SomeToUpdate OrElse Not UpdateAll
        If Not entrato Then
            For Each w As Wall In model.Elements.Walls
                If w.Id > 0 AndAlso w.IsToUpdate Then
                    entrato = True
                    Exit For
                End If
            Next
        End If

        ' Ciclo due volte se faccio l'update del modello, una sola volta se chiudo
        Dim maxCiclo As Integer = 0
        ' A maxCiclo of 1 gives two passes (0 and 1), and 0 gives one. Only the second pass sees
        ' arretramenti and origins already recomputed by the first.
        If fromUpdateModel Then maxCiclo = 1

        If entrato Then
            For i As Integer = 0 To maxCiclo

                ' primo giro ricalcolo le posizioni dei punti di estensione (non uso I primi giri del delta)
                ' secondo giro ricalcolo le variazioni di spiccato e determino se vanno aggiornate le pareti perchè variato lo sviluppo.
                For Each w As Wall In model.Elements.Walls
                    If w.Id <> 0 Then
                        w.ComputePBOrigin()
                        For Each tr As Trace In w.Traces
                            If tr.Regions.Count > 0 AndAlso tr.Format IsNot Nothing Then
                                TraceOperations.ImpostaArretramentiPianiG(tr)
                            End If
                        Next

                        If fromUpdateModel Then

                            TraceOperations.ComputeDeltaModel(w)

                            ' Vedo se devo aggiornare la singola parete per via del delta model variato
                            For Each tr As Trace In w.Traces
                                If tr.Regions.Count > 0 Then
                                    If tr.MidPlanePoint0 Is Nothing Then tr.MidPlanePoint0 = New TDBPoint
                                    If tr.MidPlanePoint1 Is Nothing Then tr.MidPlanePoint1 = New TDBPoint
                                    ' Copies of the previous midplane points, taken before the
                                    ' recomputation below so the shift can be measured.
                                    Dim midPlwall00 As New TDBPoint(tr.MidPlanePoint0)
                                    Dim midPlwall11 As New TDBPoint(tr.MidPlanePoint1)
                                    If tr.Format IsNot Nothing Then
                                        ' impongo gli arretramenti cosi update DeltaModel tiene conto degli arretramenti modificati
                                        TraceOperations.ImpostaArretramentiPianoC(tr)
                                        Dim deltaMod As Single = TraceOperations.CalculateDeltaModelForThisTrace(tr)
                                        ' Midplane ends are the section points shifted deltaMod
                                        ' along the normal, then pushed outward along the versor:
                                        ' backward by DeltaEx1 at the start, forward by DeltaEx2
                                        ' at the end. Example: cs1 = (0,0), normal (0,1), versor
                                        ' (1,0), deltaMod 0.2, DeltaEx1 0.1 gives MidPlanePoint0 =
                                        ' (-0.1, 0.2).
                                        tr.MidPlanePoint0.x = tr.cs1.Point.x + deltaMod * tr.GetNormal.x - tr.GetVersor.x * tr.DeltaEx1
                                        tr.MidPlanePoint0.y = tr.cs1.Point.y + deltaMod * tr.GetNormal.y - tr.GetVersor.y * tr.DeltaEx1
                                        tr.MidPlanePoint1.x = tr.cs2.Point.x + deltaMod * tr.GetNormal.x + tr.GetVersor.x * tr.DeltaEx2
                                        tr.MidPlanePoint1.y = tr.cs2.Point.y + deltaMod * tr.GetNormal.y + tr.GetVersor.y * tr.DeltaEx2

                                        ' A shift above 0.001 in either end marks the whole wall
                                        ' for update, so its mesh is rebuilt by the caller. Only x
                                        ' and y are compared after being rewritten, and z is left
                                        ' as it was.
                                        If midPlwall00.Subtracted(tr.MidPlanePoint0).Abs > 0.001F Then tr.wall.IsToUpdate = True
                                        If midPlwall11.Subtracted(tr.MidPlanePoint1).Abs > 0.001F Then tr.wall.IsToUpdate = True
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next
            Next
        End If

    End Sub

    Public Shared Sub ClearUnusedNodes(ByVal model As Model, ByVal suspend As Boolean)

        ' With suspend set, stale nodes are kept.
        If Not suspend Then

            Dim removeFromNodeElementsList As Boolean = False
            model.Keeper.ClearNodes(False, removeFromNodeElementsList)

            model.Keeper.ClearComputationalNodes(False, removeFromNodeElementsList)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Aggiorna gli elementi trave di fondazione LineFoundation
    ''' </summary>
    ''' <param name="model"></param>
    ''' <remarks></remarks>
    Public Shared Sub UpdateLineFoundations(ByVal model As Model)

        Dim W As Wall
        Dim F As LineFoundation

        For Each W In model.Elements.Walls
            For Each F In W.Elements.LineFoundations

                Dim nodNull(F.nNodes - 1) As Node
                F.ComputationalNode = New Node(F.nNodes - 1) {}

                For i As Integer = 0 To F.nNodes - 1
                    F.ComputationalNode(i) = LineFoundationOperations.getComputationalNode(F, F.Node(i))
                Next

                ' Custom plane polygons are rebuilt only after the computational nodes are set.
                F.Trace.UpdateCustomPlanesPolygons(True)

                F.AddElementToNode(False, False)
            Next
        Next

    End Sub

    ''' <summary>
    '''  Se cambiano i nodi computazionali cancello dalla lista dei cNodes gli elementi cuncionali 
    ''' </summary>
    ''' <param name="m"></param>
    ''' <remarks></remarks>
    Private Shared Sub UpdateCnodeElements(ByVal m As Model)
        For Each cn As Node In m.Elements.ComputationalNodes
            ' prima cancello gli elementi
            For i As Integer = cn.Elements.Count - 1 To 0 Step -1
                If TypeOf cn.Elements(i) Is SimpleBody Then
                    Dim sb As SimpleBody = DirectCast(cn.Elements(i), SimpleBody)
                    Dim trovato As Boolean = False
                    ' confronto la lista dei nodi comp. dell'elemento con il mio nodo comp.
                    If CType(cn.Elements(i), SimpleBody).ComputationalNode.Contains(cn) = False Then
                        For j As Integer = 0 To sb.Edge.Count - 1
                            If sb.Edge(j).MeshNodes IsNot Nothing Then
                                If sb.Edge(j).ComputationalMeshNodes.Contains(cn) Then
                                    trovato = True
                                    Exit For
                                End If
                            End If
                        Next
                    Else
                        trovato = True
                    End If
                    If trovato = False Then cn.Elements.RemoveAt(i)
                ElseIf TypeOf cn.Elements(i) Is WallElement Then
                    ' confronto la lista dei nodi computazionali dell'elemento con il mio nodo 
                    If Not CType(cn.Elements(i), WallElement).ComputationalNode.Contains(cn) Then
                        cn.Elements.RemoveAt(i)
                    End If
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Aggiorna gli ammorsamenti
    ''' </summary>
    ''' <param name="model"></param>
    ''' <remarks></remarks>
    Private Shared Sub UpdateUserTFPolygons(ByVal model As Model)

        For Each P As TDBIntersectionInfo In model.PlanIntersections
            ' Only user-defined corners are handled here, and automatic ones are left to
            ' UpdateAutoTFPolygons.
            If Not P.AutoCorner Then
                For Each n As Node In model.Elements.Nodes
                    'Se esiste il nodo computazionale relativo ad un nodo, qualsiasi valore assuma la qualitia viene  prima appicata ai nodi e poi ai pannelli
                    If n IsNot Nothing AndAlso n.CorrespondingComputationalNodes IsNot Nothing AndAlso n.CorrespondingComputationalNodes.Count > 0 Then
                        If n.GetAsTDBPoint.Subtracted(P.Point).Abs < Tollerance Then
                            'Se non esiste già nel modello un TFPolygons con quel nodo lo creo, ponendo in base ai valori della lista degli ammorsamenti di punto PlanIntersections
                            'le qualità degli ammorsamenti
                            Dim corn As New CornerQuality
                            corn.MasonryMaterial = P.MasonryMaterial

                            ' Any other Ammors value leaves the CornerQuality with its defaults.
                            Select Case P.Ammors
                                Case TDBIntersectionInfo.AmmorsEnum.Ineffective
                                    corn.SetIneffective()

                                Case TDBIntersectionInfo.AmmorsEnum.Perfect
                                    corn.SetPerfect()

                                Case TDBIntersectionInfo.AmmorsEnum.custom
                                    corn.SetCustom(P.QualityTraction, P.QualityCompression, P.QualitySliding, P.MasonryMaterial)
                            End Select

                            If P.Advanced IsNot Nothing AndAlso P.Advanced.Count > 0 Then
                                For Each advAmm As TDBAdvancedIntersection In P.Advanced
                                    corn.Advanced.Add(New CornerAdvancedQuality(advAmm))
                                Next
                            End If

                            ' AddIfNotPresent keeps repeated updates from stacking polygons on the
                            ' same node.
                            model.Elements.TFPolygons.AddIfNotPresent(New TFPolygon(n, n.CorrespondingComputationalNodes, corn))
                        End If
                    End If
                Next
            End If

        Next

    End Sub

    Private Shared Sub UpdateAutoTFPolygons(model As Model)

        ' se trova nodi a cui manca un elemento verticale collegato crea un polygon stratigrafico

        Dim planeIntAdd As New TDBIntersectionInfoCollection

        For Each n As Node In model.Elements.Nodes

            Dim conePB As Boolean = False

            ' Only nodes where more than two walls meet are checked. Among them, only nodes with
            ' several computational nodes far enough apart get a polygon.
            If model.InfoProvider.NodeAfferenceWalls(n).Count > 2 Then

                ' anche se non è un corner
                If n IsNot Nothing AndAlso n.CorrespondingComputationalNodes IsNot Nothing AndAlso n.CorrespondingComputationalNodes.Count > 1 Then
                    Dim diff As Single = 1
                    Dim v0 As New Vector2F(n.CorrespondingComputationalNodes.NodeCollection(0).GetAsVector3F)
                    For j As Integer = 1 To n.CorrespondingComputationalNodes.Count - 1
                        Dim v1 As New Vector2F(n.CorrespondingComputationalNodes.NodeCollection(j).GetAsVector3F)
                        ' The squared distance is compared with diff = 1, so the threshold is a
                        ' distance of 1. Example: vectors (0,0) and (0.6,0.8) give 1.0, which is
                        ' not greater, so no polygon is made.
                        If UtilBase.SquaredDistanceBetween(v0, v1) > diff Then
                            conePB = True
                            Exit For
                        End If
                    Next
                End If
            End If

            If conePB Then
                Dim corn As CornerQuality = Nothing
                If model.PlanIntersections IsNot Nothing Then
                    ' confronto con nodi già inseriti nell'UserTFPolygon
                    Dim vt0 = model.PlanIntersections.FindPoint(New TDBPoint(n.x, n.y, 0, False), 3)
                    If vt0 Is Nothing Then
                        ' confronto con nodi già inseriti
                        Dim vt1 = planeIntAdd.FindPoint(New TDBPoint(n.x, n.y, 0, False), 3)
                        If vt1 Is Nothing Then
                            vt1 = New TDBIntersectionInfo(model, n.x, n.y, True)
                            planeIntAdd.Add(vt1)
                        End If
                    Else
                        ' An existing user intersection at this node is turned into an automatic
                        ' corner instead of being duplicated.
                        If vt0.AutoCorner = False Then
                            vt0.AutoCorner = True
                        End If
                    End If
                End If
                model.Elements.TFPolygons.AddIfNotPresent(New TFPolygon(n, n.CorrespondingComputationalNodes, corn))
            End If
        Next

        ' New intersections are added after the node loop. If PlanIntersections is Nothing,
        ' planeIntAdd stays empty and this loop does nothing.
        For Each v As TDBIntersectionInfo In planeIntAdd
            model.PlanIntersections.Add(v)
        Next

    End Sub

End Class
