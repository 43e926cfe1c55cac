' Rebuilds the computational data of a model after it is loaded. For each wall with a nonzero Id,
' every panel and body node is linked to a computational node, and trace regions are refreshed.
' The frame, floor, corner thick-frame, foundation and point-load passes then run in a fixed
' order, with steps 1 to 5 of 6 reported on the wait form. Helpers keep user control-node flags in
' the shared UserControlNodeTemp list across a rebuild. Other helpers move concrete frame ends
' onto panel computational nodes, and pick out unrestrained nodes where rectangular RC columns and
' beams meet, grouping the beams by direction.
Imports System.Windows.Forms
Imports _3DMCore
Imports _3DMCore.Elements
Imports _3DMCore.BaseLibrary
Imports _3DMCore.BaseLibrary.Utility
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm

Partial Public Class ModelMesher

#Region "Updating Post Loading"

    ''' <summary>
    ''' The order of steps matters: the wall node mapping must come before the frame passes, because
    ''' ArretraNodiCFrames replaces frame end nodes with entries taken from the panels'
    ''' ComputationalNode arrays.
    ''' </summary>
    Public Shared Sub UpdatePostLoaded(ByVal model As Model)

        UpdateDeltaModelAndArretramenti(model, False, False)

        FormWait.frmWait.SetString("Elaborazione modello computazionale...", 1, 6)

        For Each w As Wall In model.Elements.Walls
            ' Walls with Id 0 are skipped entirely, so their IsToUpdate flag is not cleared here.
            If w.Id <> 0 Then
                For Each p As _3DMCore.Panel In w.Elements.Panels
                    ' ComputationalNode is re-sized to match Node, one slot per geometric node,
                    ' and any earlier contents are discarded.
                    Dim countNC As Integer = p.Node.Count - 1
                    ReDim p.ComputationalNode(countNC)
                    For j = 0 To countNC
                        If p.Node(j).CorrespondingComputationalNodes IsNot Nothing Then
                            ' A single known correspondent is reused directly, without a geometric
                            ' search.
                            If p.Node(j).CorrespondingComputationalNodes.Count = 1 Then
                                p.ComputationalNode(j) = p.Node(j).CorrespondingComputationalNodes.NodeCollection(0)
                            Else
                                ' When there are several candidates, a fresh lookup at minimum
                                ' tolerance picks one. If that result is not already among the
                                ' candidates, the first candidate within 0.1 of it is used
                                ' instead, so existing node instances are kept.
                                Dim nodeTmp = getComputationalNode(model, p.Region, p.Node(j), ModelElementFinder.ToleranceType.Minimum)
                                If Not p.Node(j).CorrespondingComputationalNodes.Contains(nodeTmp) Then
                                    For Each nTMP As Node In p.Node(j).CorrespondingComputationalNodes
                                        If nTMP.Coincide(nodeTmp, 0.1) Then
                                            p.ComputationalNode(j) = nTMP
                                            ' The GoTo skips the fallback registration that
                                            ' follows the loop; Exit For alone would fall into it.
                                            GoTo NEXT_NODE
                                        End If
                                    Next
                                    ' This is reached only when no candidate lies within 0.1. The
                                    ' looked-up node is then added as a new correspondent and used
                                    ' for this slot.
                                    Logger.Log("Se arriva qui potrebbe esserci un disallineamento tral la UpdateModel e UpdatePostLoaded!", DebugLevel.Critical)
                                    p.Node(j).CorrespondingComputationalNodes.Add(nodeTmp)
                                    p.ComputationalNode(j) = nodeTmp
                                Else
                                    p.ComputationalNode(j) = nodeTmp
                                End If
                            End If
                        Else
                            ' With no correspondents yet, the lookup result fills the slot and
                            ' starts a new collection, so a later pass takes the
                            ' single-correspondent branch.
                            p.ComputationalNode(j) = getComputationalNode(model, p.Region, p.Node(j), ModelElementFinder.ToleranceType.Minimum)
                            p.Node(j).CorrespondingComputationalNodes = New NodeCollection
                            p.Node(j).CorrespondingComputationalNodes.AddIfNotPresent(p.ComputationalNode(j))
                        End If
NEXT_NODE:
                    Next
                    ' Sorting runs only when every slot is filled. Any Nothing jumps past
                    ' SortComputationalNodes, but AddElementToNode runs in both cases.
                    For Each n As Node In p.ComputationalNode
                        If n Is Nothing Then
                            GoTo STOP_CYCLE
                        End If
                    Next
                    p.SortComputationalNodes()
STOP_CYCLE:
                    p.AddElementToNode(True)
                Next
                ' Bodies are mapped the same way as panels, with one difference: when no candidate
                ' coincides within 0.1, the loop just exits and nothing is assigned or registered
                ' for that slot.
                For Each b As Body In w.Elements.Bodies
                    Dim countNC As Integer = b.Node.Count - 1
                    ReDim b.ComputationalNode(countNC)
                    For j = 0 To countNC
                        If b.Node(j).CorrespondingComputationalNodes IsNot Nothing Then
                            If b.Node(j).CorrespondingComputationalNodes.Count = 1 Then
                                b.ComputationalNode(j) = b.Node(j).CorrespondingComputationalNodes.NodeCollection(0)
                            Else
                                Dim nodeTmp = getComputationalNode(model, b.Region, b.Node(j), ModelElementFinder.ToleranceType.Minimum)
                                If Not b.Node(j).CorrespondingComputationalNodes.Contains(nodeTmp) Then
                                    For Each nTMP As Node In b.Node(j).CorrespondingComputationalNodes
                                        If nTMP.Coincide(nodeTmp, 0.1) Then
                                            b.ComputationalNode(j) = nTMP
                                            Exit For
                                        End If
                                    Next
                                Else
                                    b.ComputationalNode(j) = nodeTmp
                                End If
                            End If
                        Else
                            b.ComputationalNode(j) = getComputationalNode(model, b.Region, b.Node(j), ModelElementFinder.ToleranceType.Minimum)
                            b.Node(j).CorrespondingComputationalNodes = New NodeCollection()
                            b.Node(j).CorrespondingComputationalNodes.AddIfNotPresent(b.ComputationalNode(j))
                        End If
                    Next
                    b.SetElementary(0, Nothing, Nothing, Nothing, Nothing, Nothing)
                    b.AddElementToNode(True)
                Next
                For Each t As Trace In w.Traces
                    For ir = 0 To t.Regions.Count - 1
                        ' The global points of every region on each trace of the wall are
                        ' recomputed.
                        RegionOperations.UpdateGlobalPoint(t.Regions.WBRegionCollection(ir))
                    Next
                Next
                ' The wall is marked as updated only after its panels, bodies and traces have all
                ' been processed.
                w.IsToUpdate = False
            End If
        Next

        FormWait.frmWait.SetString("Elaborazione delle aste...", 2, 6)

        ' Afference walls are computed first because ArretraNodiCFrames reads AfferenceWalls and
        ' FindAfferenceTraces.
        GFrameOperations.UpdateAfferenceWall(model)
        UpdateFrameComputationalNodes(model)
        ArretraNodiCFrames(model)

        FormWait.frmWait.SetString("Elaborazione dei solai", 3, 6)

        SimpleBodyOperations.UpdateFloorAmmorsAndCNodes(model, True, True, FormWait.frmWait, True)

        FormWait.frmWait.SetString("Elaborazione degli ammorsamenti d'angolo...", 4, 6)

        ' The TF polygon collection is emptied so that the plan-intersection, user and automatic
        ' passes build the whole set again before thick frames are generated from it.
        model.Elements.TFPolygons.Clear()

        UpdatePlanIntersection(model)

        UpdateUserTFPolygons(model)

        UpdateAutoTFPolygons(model)

        ' A failure in thick-frame generation is logged and shown to the user but not rethrown, so
        ' the closing steps still run.
        Try
            model.Elements.TFPolygons.GenerateThickFrames(model)
        Catch ex As Exception
            Logger.Log(ex.ToString, DebugLevel.Critical)
            ShowMessage.ShowMsg("Attenzione: non è stato possibile generare gli ammorsamenti d'angolo. Per il corretto funzionamento del modello, si consiglia di procedere ad un aggiornamento manuale (menu Modello->Aggiornamento modello computazionale).", MsgBoxStyle.Critical, "3DMacro")
        End Try

        FormWait.frmWait.SetString("Operazioni conclusive...", 5, 6)

        UpdateLineFoundations(model)

        UpdatePointLoads(model, Nothing)

        RemoveEmptyGroupElement(model)

        Update20(model)

    End Sub

#End Region

#Region "Mesher - Gestione TF/CNODE NonAssociati a nessun muro"

    ''' <summary>
    ''' Searches the list in order and returns the index of the first point that coincides within
    ''' MinTolerance. If none matches, it shows an error message and returns -1, so callers must
    ''' handle -1.
    ''' </summary>
    Private Shared Function IndexOf(ByVal nodi As List(Of Vector3F), ByVal checkNode As Vector3F) As Integer
        Dim nCN As Integer = nodi.Count - 1
        For i = 0 To nCN
            If nodi(i).IsCoincidentWith(checkNode, ModelElementFinder.MinTolerance) Then
                Return i
            End If
        Next
        ShowMessage.ShowMsg("Errore nell'algoritmo di mesh. Nodo non incluso nella lista. Contattare l'assistenza tecnica.")
        Return -1
    End Function

    ''' <summary>
    ''' Records the geometric node at each flagged index in the shared UserControlNodeTemp list,
    ''' skipping duplicates. UserControlNode and Node are read by the same index, so Node needs at
    ''' least as many entries as the flag array.
    ''' </summary>
    Private Shared Sub SaveUserControlNode(ByVal p As WallElement)
        For i = 0 To p.UserControlNode.Count - 1
            If p.UserControlNode(i) AndAlso Not UserControlNodeTemp.Contains(p.Node(i)) Then
                UserControlNodeTemp.Add(p.Node(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Restores flags from UserControlNodeTemp by reference identity (Is), so only node objects
    ''' that are still the same instances regain their flag.
    ''' </summary>
    Private Shared Sub UpdateUserControlNode(ByVal p As WallElement)
        With p
            For i = 0 To .Node.Count - 1
                Dim tmp As IEnumerable(Of Node) = UserControlNodeTemp.Where(Function(x) x Is .Node(i))
                If tmp.Select(Function(x) x).Count = 1 Then
                    ' When the flag array is missing or shorter than Node, it is resized with
                    ' ReDim without Preserve, which clears every flag already in it.
                    If .UserControlNode Is Nothing OrElse
                        .UserControlNode.Count < .Node.Count Then
                        ReDim .UserControlNode(.Node.Count - 1)
                    End If
                    .UserControlNode(i) = True
                    ' Static-analysis control points whose element has the same type and Id as p
                    ' are repointed to p, so they refer to the current element instance.
                    For Each au In p.model.Elements.AUStatics
                        If au.ControlPoint.Element IsNot Nothing Then
                            If au.ControlPoint.Element.Type = p.Type AndAlso
                                TryCast(au.ControlPoint.Element, StructuralElement).Id = CType(p, StructuralElement).Id Then
                                'Questa cosa è necessaria caso mai si cancello un muro per cambiargli il tipo.
                                au.ControlPoint.Element = p
                            End If
                        End If
                    Next
                End If
            Next
        End With
    End Sub

#End Region

#Region "Controllo posizioni nodi Telai cls alla fine della UpdateModel(), interni o sul bordo (solo se collegati direttamente con i muri)"

    ''' <summary>
    ''' Only model nodes with three or more computational correspondents are considered. For each RC
    ''' frame touching such a node, and each panel on one of the frame's afference walls and
    ''' afference traces, the frame end lying on this node is moved onto the panel's computational
    ''' node.
    ''' </summary>
    Private Shared Sub ArretraNodiCFrames(ByVal model As Model)
        For Each modelNode As Node In model.Elements.Nodes
            If modelNode.CorrespondingComputationalNodes IsNot Nothing AndAlso
                modelNode.CorrespondingComputationalNodes.Count >= 3 Then
                Dim frames As New List(Of TDBGeometryFrame), wallElements As New List(Of _3DMCore.Panel)
                For Each el In modelNode.Elements
                    If TypeOf el Is TDBGeometryFrame Then
                        frames.Add(CType(el, TDBGeometryFrame))
                    End If
                    If TypeOf el Is _3DMCore.Panel Then
                        wallElements.Add(CType(el, _3DMCore.Panel))
                    End If
                Next
                If Not frames.Count = 0 AndAlso Not wallElements.Count = 0 Then
                    For Each gFrame In frames
                        Dim infrontWallEls As New List(Of _3DMCore.Panel)
                        If gFrame.AfferenceWalls IsNot Nothing AndAlso gFrame.AfferenceWalls.Count > 0 Then
                            For Each p In wallElements
                                If gFrame.AfferenceWalls.Contains(p.Wall) AndAlso
                                        GFrameOperations.FindAfferenceTraces(gFrame, p.Wall).Contains(p.Trace) Then
                                    infrontWallEls.Add(p)
                                End If
                            Next
                        End If
                        If infrontWallEls.Count > 0 Then
                            For Each wEl In infrontWallEls
                                ' Only the first and last mesh segments are checked, each at both
                                ' ends, and the first end that matches wins. For example, a
                                ' one-segment mesh (Count 1) tests segment 0 at node 0 and then at
                                ' node 1.
                                If gFrame.Mesh.TDBMeshFrameCollection(0).Frame.Node(0) Is modelNode Then
                                    ArretraNodiCFrame(modelNode, wEl, gFrame, 0, 0)
                                ElseIf gFrame.Mesh.TDBMeshFrameCollection(0).Frame.Node(1) Is modelNode Then
                                    ArretraNodiCFrame(modelNode, wEl, gFrame, 0, 1)
                                ElseIf gFrame.Mesh.TDBMeshFrameCollection(gFrame.Mesh.Count - 1).Frame.Node(0) Is modelNode Then
                                    ArretraNodiCFrame(modelNode, wEl, gFrame, gFrame.Mesh.Count - 1, 0)
                                ElseIf gFrame.Mesh.TDBMeshFrameCollection(gFrame.Mesh.Count - 1).Frame.Node(1) Is modelNode Then
                                    ArretraNodiCFrame(modelNode, wEl, gFrame, gFrame.Mesh.Count - 1, 1)
                                End If
                            Next
                        End If
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True, with no change, when the frame end's computational node already lists the
    ''' panel. Otherwise, for each panel node that is n, the mesh frame is removed from its old
    ''' computational node, takes the panel's computational node at that index, and is added to that
    ''' node's elements once; the result is then False.
    ''' </summary>
    Private Shared Function ArretraNodiCFrame(ByVal n As Node, ByVal p As _3DMCore.Panel, ByVal gf As TDBGeometryFrame, ByVal ctMesh As Integer, ByVal frameNodeC As Integer) As Boolean
        If gf.Mesh.TDBMeshFrameCollection(ctMesh).Frame.ComputationalNode(frameNodeC).Elements.Contains(p) Then
            Return True
        End If
        For i = 0 To p.Node.Count - 1
            If p.Node(i) Is n Then
                gf.Mesh.TDBMeshFrameCollection(ctMesh).Frame.ComputationalNode(frameNodeC).Elements.Remove(gf.Mesh.TDBMeshFrameCollection(ctMesh).Frame)
                gf.Mesh.TDBMeshFrameCollection(ctMesh).Frame.ComputationalNode(frameNodeC) = p.ComputationalNode(i)
                If Not p.ComputationalNode(i).Elements.Contains(gf.Mesh.TDBMeshFrameCollection(ctMesh).Frame) Then
                    p.ComputationalNode(i).Elements.Add(gf.Mesh.TDBMeshFrameCollection(ctMesh).Frame)
                End If
            End If
        Next

        Return False
    End Function

#End Region

#Region "Cerca Rango Solai da allineare a Frame"

    ''' <summary>
    ''' Flags every unrestrained computational node that joins at least one rectangular RC column
    ''' and at least one rectangular RC non-column frame, and returns those nodes. Restrained nodes
    ''' are left untouched.
    ''' </summary>
    Public Shared Function SetNodeToCheck(ByVal model As Model) As List(Of Node)
        ' The test is on 1 - |dot product|. Directions (1,0,0) and (-1,0,0) give 1 - 1 = 0 and
        ' count as the same direction; (1,0,0) and (0,1,0) give 1 and count as distinct.
        Dim maxAngoloParallelismo = 0.00001F
        Dim returnList As New List(Of Node)
        For Each n As Node In model.Elements.ComputationalNodes
            If Not n.IsRestrained Then
                n.IsNodeToCheck = False
                Dim columnPresent = False
                Dim frameInDir As Boolean = False
                n.listaDir = New List(Of Vector3F)
                If n.Elements IsNot Nothing Then
                    For Each el In n.Elements
                        If TypeOf el Is Frame Then
                            Dim f = CType(el, Frame)
                            If f.IsRectangularSectionRC Then
                                If f.Column Then
                                    columnPresent = True
                                Else
                                    frameInDir = True
                                    f.CalculateDirection()
                                    Dim vDir As Vector3F = f.MainReferenceSystem.GlobalX()
                                    ' A beam direction is added only if no stored direction is
                                    ' parallel to it, ignoring sign, so two beams running opposite
                                    ' ways through the node share one entry.
                                    If n.listaDir.Where(Function(x) Math.Abs(1 - Math.Abs(x.ScalarProduct(vDir))) < maxAngoloParallelismo).Select(Function(x) x).Count = 0 Then
                                        n.listaDir.Add(vDir)
                                    End If
                                End If
                            End If
                        End If
                    Next
                    If columnPresent Then
                        If frameInDir Then
                            n.IsNodeToCheck = True
                            returnList.Add(n)
                        End If
                    End If
                    ' Each per-direction array is sized from listaDir, so its index i refers to
                    ' listaDir(i).
                    If n.IsNodeToCheck Then
                        n.listaFramesInDir = New List(Of Frame)(n.listaDir.Count) {}
                        n.InternalNode = New Boolean(n.listaDir.Count - 1) {}
                        n.InteractingNode = New Boolean(n.listaDir.Count - 1) {}
                        n.listaPanelsInDir = New List(Of _3DMCore.Panel)(n.listaDir.Count - 1) {}
                        n.StatusNode = New Node.StatusNodeEnum(n.listaDir.Count - 1) {}
                        n.NodeInDirSelected = New Boolean(n.listaDir.Count - 1) {}
                        n.ReinforcementNodeLista = New List(Of ReinforcementNodeTemplate)
                        n.listaInteractingFRPData = Nothing
                        ' For each direction, the list gets every column plus the beams parallel
                        ' to that direction, so each column appears in every direction's list
                        ' before the internal and interacting state is computed.
                        For i = 0 To n.listaDir.Count - 1
                            n.listaFramesInDir(i) = New List(Of Frame)
                            For Each el As Object In n.Elements
                                If TypeOf el Is Frame Then
                                    Dim f = CType(el, Frame)
                                    If f.IsRectangularSectionRC Then
                                        If f.Column Then
                                            n.listaFramesInDir(i).Add(f)
                                        Else
                                            f.CalculateDirection()
                                            Dim vDir As Vector3F = f.MainReferenceSystem.GlobalX()
                                            'aggiungo frame colineare
                                            If Math.Abs(1 - Math.Abs(vDir.ScalarProduct(n.listaDir(i)))) < maxAngoloParallelismo Then
                                                n.listaFramesInDir(i).Add(f)
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                            n.SetInternalNode(i)
                            n.SetConfinedNode(True)
                            ' One template is added per direction, so ReinforcementNodeLista stays
                            ' aligned by index with listaDir.
                            n.ReinforcementNodeLista.Add(New ReinforcementNodeTemplate(model))
                            n.IsNodeInteracting(i)
                            n.StatusNode(i) = Node.StatusNodeEnum.None
                            n.NodeInDirSelected(i) = False
                        Next
                    Else
                        ' Nodes that are not selected lose the directions gathered above, so
                        ' listaDir is left empty for them.
                        n.listaDir.Clear()
                    End If
                End If
            End If
        Next
        ' The returned list holds exactly the nodes set to IsNodeToCheck during this call.
        Return returnList
    End Function

#End Region

End Class
