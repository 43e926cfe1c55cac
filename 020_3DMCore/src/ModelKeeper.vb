' Provides maintenance and lookup operations on a Model handed to the constructor and kept in
' curModel. It merges nodes that lie within a tolerance of each other, deletes unused structural
' and computational nodes, renumbers element ids, and checks whether a pastable format is still
' referenced by model elements. The public methods read or change curModel.Elements directly, so
' they see changes made elsewhere to the same Model object. The node-cleanup methods can ask the
' user about each item through ShowMessage. Cancel leads to a second yes/no that can stop the scan
' early, and counts are reported through the private message helpers. IsUsedCopy compares each
' element's format Copy with the argument, IsUsedNoCopy compares the format reference itself, and
' the FrameSection branch of IsUsedCopy calls IsUsedNoCopy on matching templates.
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' Holds one reference to a Model, set only in the constructor and never replaced, so every
''' operation works on that same live object rather than on a snapshot.
''' </summary>
Public Class ModelKeeper
    'Classe che mantiene operazioni sul modello.
    'Non contiene il modello ma lo riceve come argomento.

    Private curModel As Model

    ''' <summary>
    ''' The argument is stored without a check; if it is Nothing, the methods that read curModel
    ''' fail on their first access to its members.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        'Operazioni
        curModel = m
    End Sub


    '* Gestione nodi ridondanti
    Public Function JointNodes(Optional ByVal ShowMsg As Boolean = False, _
                             Optional ByVal tol As Single = -1) As Integer
        'Elimina nodi "ripetuti" nel modello e imposta di conseguenza le connessioni sulle barre.

        'Profilo
        Dim n1, n2, ct As Integer
        Dim nodo1, nodo2 As Node
        Dim res As MsgBoxResult

        'Tolleranza predefinita
        If tol < 0 Then tol = 2.0

        ' In interactive mode the user can change the tolerance. The InputBox is prefilled with
        ' the current value, and text that Single.TryParse rejects ends the function with the
        ' default Integer result 0, with no change to the model.
        If ShowMsg Then
            'Chiede la tolleranza
            If Not Single.TryParse(InputBox(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg007"), "3DMacro", Trim(Str(tol))), tol) Then Exit Function
            ' The confirmation shows the tolerance in cm and also as a multiple of
            ' Finder.TDBTolerance; for example, tol 2 with a TDBTolerance of 0.5 shows 4.
            res = ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg008") & Chr(13) & _
                Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg009") & Trim(Str(tol)) & " cm," & Chr(13) & _
                Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg010") & Trim(Str(tol / Me.curModel.Finder.TDBTolerance)) & _
                       Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg011"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", False, False, -1)
            ' Answering No leaves the model untouched and returns 0.
            If res = vbNo Then Exit Function
        End If

        ' Counts the merges actually performed; this is the return value.
        ct = 0

        'Reset
        For Each nodo1 In Me.curModel.Elements.Nodes
            ' Switch marks nodes already merged into an earlier node. It is cleared here so flags
            ' left by an earlier run or another routine do not make nodes get skipped in the outer
            ' loop.
            nodo1.Switch = False
        Next

        'Indici
        'Cerca ripetuti
        For n1 = 0 To Me.curModel.Elements.Nodes.Count - 1
            'Prende primo nodo
            nodo1 = Me.curModel.Elements.Nodes.NodeCollection(n1)
            ' A node already flagged as merged is not used as the reference node for a new group.
            If Not nodo1.Switch Then
                ' Only pairs with n2 > n1 are tested, so each pair is compared once. The cost
                ' grows with the square of the node count. UtilModel.DistanceBetween uses <= tol,
                ' so with tol 2 a pair 2.0 apart is merged and a pair 2.1 apart is not.
                For n2 = n1 + 1 To Me.curModel.Elements.Nodes.Count - 1
                    'Prende secondo nodo
                    nodo2 = Me.curModel.Elements.Nodes.NodeCollection(n2)
                    'Spazio relativo tra nodi
                    If UtilModel.DistanceBetween(nodo1, nodo2) <= tol Then
                        ' Without prompts every close pair is treated as an automatic Yes.
                        res = MsgBoxResult.Yes
                        If ShowMsg Then
                            ' The prompt shows both ids and their actual distance. Yes merges, No
                            ' skips only this pair, and Cancel opens the abort question.
                            res = ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg012") & Trim(Str(nodo1.Id)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg013") & Trim(Str(nodo2.Id)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg014") & Trim(Str(UtilModel.DistanceBetween(nodo1, nodo2))) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg015"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "3DMacro", False, False, -1)
                        End If
                        ' SubstituteNode receives nodo2 first and nodo1 second. Afterwards nodo2
                        ' is flagged, so it is not taken as the first node of a later outer pass.
                        If res = MsgBoxResult.Yes Then
                            'Elimina nodo 1, attribuisce connessioni al nodo 2 (stessa cosa)
                            curModel.Elements.SubstituteNode(nodo2, nodo1)
                            'Bug elisione muri su...
                            nodo2.Switch = True
                            ' Incremented only for confirmed merges, so pairs answered No are not
                            ' counted.
                            ct = ct + 1
                        End If
                        ' After Cancel, a Yes to the second question returns the count so far and
                        ' skips the final notice. A No continues with the next pair.
                        If res = MsgBoxResult.Cancel Then
                            If ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg016"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then Return ct
                        End If
                    End If
                Next
            End If
        Next

        ' The closing notice is shown even when ShowMsg is False, so a silent call still opens one
        ' message box.
        ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg017"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
        Return ct
    End Function

    '* Gestione nodi inutilizzati
    Public Function ClearNodes(Optional ByVal ShowMsg As Boolean = False, _
                             Optional ByVal checkold As Boolean = False) As Integer
        'Elimina nodi non utilizzati dal modello

        'Profilo
        Dim i, ct As Integer
        Dim res As MsgBoxResult

        ' Counts the removed nodes; this is the return value and drives the reindexing below.
        ct = 0
        ' The scan runs from the last index down to 0. Removing the node at i only shifts nodes
        ' that have already been visited, so no node is skipped.
        For i = Me.curModel.Elements.Nodes.Count - 1 To 0 Step -1
            'Nodo non utilizzato
            If curModel.InfoProvider.IsNodeUsed(Me.curModel.Elements.Nodes.NodeCollection(i), , True, , checkold) = False Then
                ' Without prompts each unused node is removed automatically.
                res = MsgBoxResult.Yes
                If ShowMsg Then
                    ' Yes removes the node, No keeps it, and Cancel opens the abort question.
                    res = ShowMessage.ShowMsg("Il " & Me.curModel.Elements.Nodes.NodeCollection(i).ElementName(False) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg018"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "3DMacro", False, False, -1)
                End If
                If res = MsgBoxResult.Yes Then
                    ' The node is removed by reference, looked up again at index i, which is still
                    ' valid because of the backward scan.
                    curModel.Elements.RemoveNode(curModel.Elements.Nodes.NodeCollection(i), True)
                    ct = ct + 1
                End If
                ' A confirmed abort only leaves the loop. Nodes already removed stay removed, and
                ' reindexing and the summary still run.
                If res = MsgBoxResult.Cancel Then
                    If ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg019"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then Exit For
                End If
            End If
        Next

        'Aggiorna l'indice di ogni nodo
        If ct > 0 Then
            ' After removals, ModelIndex is reset to the node's position, 0-based. For example,
            ' removing index 1 of four nodes leaves the survivors with 0, 1, 2 instead of 0, 2, 3.
            ' Nothing is rewritten when no node was removed.
            For i = 0 To Me.curModel.Elements.Nodes.Count - 1
                Me.curModel.Elements.Nodes.NodeCollection(i).ModelIndex = i
            Next
        End If

        ' Unlike JointNodes, the summary appears only in interactive mode.
        If ShowMsg Then ShowClearNodesMsg(ct)


        ' Returns the number of nodes removed, including those removed before an abort.
        Return ct
    End Function
    ''' <summary>
    ''' Works exactly like ClearNodes, but on the ComputationalNodes collection, using
    ''' IsComputationalNodeUsed to decide and RemoveComputationalNode to delete.
    ''' </summary>
    Public Function ClearComputationalNodes(Optional ByVal ShowMsg As Boolean = False, _
                         Optional ByVal checkold As Boolean = False) As Integer
        'Elimina nodi di calcolo non utilizzati dal modello

        'Profilo
        Dim i, ct As Integer
        Dim res As MsgBoxResult

        ct = 0
        ' Backward scan for the same reason as in ClearNodes: a removal must not shift nodes not
        ' yet visited.
        For i = Me.curModel.Elements.ComputationalNodes.Count - 1 To 0 Step -1
            'Nodo non utilizzato
            If curModel.InfoProvider.IsComputationalNodeUsed(Me.curModel.Elements.ComputationalNodes.NodeCollection(i), , True, , checkold) = False Then
                res = MsgBoxResult.Yes
                If ShowMsg Then
                    res = ShowMessage.ShowMsg("Il " & Me.curModel.Elements.ComputationalNodes.NodeCollection(i).ElementName(False) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg018"), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, "3DMacro", False, False, -1)
                End If
                If res = MsgBoxResult.Yes Then
                    ' RemoveComputationalNode gets False as its second argument, whereas
                    ' ClearNodes passes True to RemoveNode.
                    curModel.Elements.RemoveComputationalNode(Me.curModel.Elements.ComputationalNodes.NodeCollection(i), False)
                    ct = ct + 1
                End If
                If res = MsgBoxResult.Cancel Then
                    ' A confirmed abort exits the loop but keeps the reindexing and summary that
                    ' follow.
                    If ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg019"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then Exit For
                End If
            End If
        Next

        'Aggiorna l'indice di ogni nodo
        If ct > 0 Then
            ' ModelIndex of computational nodes is made equal to their position again after
            ' removals, as for structural nodes.
            For i = 0 To Me.curModel.Elements.ComputationalNodes.Count - 1
                Me.curModel.Elements.ComputationalNodes.NodeCollection(i).ModelIndex = i
            Next
        End If

        If ShowMsg Then ShowClearNodesMsg(ct)

        ' Returns the count of computational nodes removed.
        Return ct
    End Function


    '* Messaggi di output
    Private Sub ShowClearWallsMsg(ByVal ct As Integer)
        'Nodi
        If ct > 0 Then
            ' Chooses among three texts: more than one shows the count followed by a plural text,
            ' exactly one uses a singular text, and zero uses a "none" text.
            If ct > 1 Then
                ShowMessage.ShowMsg(Trim(Str(ct)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg020"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            Else
                ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg021"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            End If
        Else
            ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg022"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
        End If
    End Sub
    ''' <summary>
    ''' Summary used by both node-cleanup functions, with the same zero, one or many choice. For
    ''' example, ct 3 shows "3" followed by Msg023.
    ''' </summary>
    Private Sub ShowClearNodesMsg(ByVal ct As Integer)
        'Nodi
        If ct > 0 Then
            If ct > 1 Then
                ShowMessage.ShowMsg(Trim(Str(ct)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg023"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            Else
                ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg024"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
            End If
        Else
            ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg025"), MsgBoxStyle.Information, "3DMacro", False, False, -1)
        End If
    End Sub
    ''' <summary>
    ''' Builds a six-line report with one line each for joined nodes, removed nodes, walls, panels,
    ''' restraints and frames. Each line follows the same zero, one or many rule.
    ''' </summary>
    Private Sub ShowClearNodesAndWallsMsg(ByVal jtNodes As Integer, ByVal ctNodes As Integer, _
                                          ByVal ctWalls As Integer, _
                                          ByVal ctPanels As Integer, ByVal ctRestraints As Integer, _
                                          ByVal ctFrames As Integer)
        'Nodi
        Dim m1, m2, m22, m3, m4, m5 As String

        ' For example, jtNodes 3 gives "3" plus Msg026, jtNodes 1 gives the singular Msg027, and
        ' jtNodes 0 gives Msg028.
        If jtNodes > 0 Then
            If jtNodes > 1 Then
                m1 = Trim(Str(jtNodes)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg026")
            Else
                m1 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg027")
            End If
        Else
            m1 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg028")
        End If

        If ctNodes > 0 Then
            If ctNodes > 1 Then
                m2 = Trim(Str(ctNodes)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg029")
            Else
                m2 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg030")
            End If
        Else
            m2 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg031")
        End If

        If ctWalls > 0 Then
            If ctWalls > 1 Then m22 = Trim(Str(ctWalls)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg032") Else m22 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg033")
        Else
            m22 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg034")
        End If

        If ctPanels > 0 Then
            If ctPanels > 1 Then m3 = Trim(Str(ctPanels)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg035") Else m3 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg036")
        Else
            m3 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg037")
        End If

        If ctRestraints > 0 Then
            If ctRestraints > 1 Then m4 = Trim(Str(ctRestraints)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg038") Else m4 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg039")
        Else
            m4 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg040")
        End If

        If ctFrames > 0 Then
            If ctFrames > 1 Then m5 = Trim(Str(ctFrames)) & Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg041") Else m5 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg042")
        Else
            m5 = Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg043")
        End If

        ' The six lines are joined with Chr(13), so each count appears on its own line of a single
        ' message.
        ShowMessage.ShowMsg(m1 & Chr(13) & m2 & Chr(13) & m22 & Chr(13) & m3 & Chr(13) & m4 & Chr(13) & m5, MsgBoxStyle.Information, "3DMacro", False, False, -1)
    End Sub

    '* Gestione totale
    Public Sub RenumNodes()
        'Rinumera tutti i nodi del modello

        'Profilo
        Dim cter As Integer

        ' Ids restart from 1 in collection order, unlike ModelIndex, which is 0-based.
        cter = 1
        For Each nod As Node In Me.curModel.Elements.Nodes
            ' ChangeId is called for each node, so gaps left by removals disappear: ids become
            ' 1..Count.
            nod.ChangeId(cter)
            cter = cter + 1
        Next
    End Sub
    ''' <summary>
    ''' Renumbers restraints with one counter shared across all walls, so ids are unique in the
    ''' whole model. If the first wall holds two restraints, the next wall's restraints start at 3.
    ''' </summary>
    Public Sub RenumRestraints()
        'Profilo
        Dim sr As Surface
        Dim ver As Restraint
        Dim cter As Integer

        ' The counter starts at 1 and is never reset between walls.
        cter = 1
        For Each sr In Me.curModel.Elements.Walls
            For Each ver In sr.Elements.Restraints
                ver.ChangeId(cter)
                cter = cter + 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Renumbers frames with the same model-wide counter scheme as restraints, in wall order and
    ''' then in frame order within each wall.
    ''' </summary>
    Public Sub RenumFrames()
        'Profilo
        Dim sr As Surface
        Dim fr As Frame
        Dim cter As Integer

        ' The counter starts at 1 and keeps running across walls.
        cter = 1
        For Each sr In Me.curModel.Elements.Walls
            For Each fr In sr.Elements.Frames
                fr.ChangeId(cter)
                cter = cter + 1
            Next
        Next
    End Sub
    ''' <summary>
    ''' Panels, bodies, compound bodies and their simple bodies all share one counter. Within each
    ''' wall they are numbered in that group order, so a panel can never get a higher id than a body
    ''' of the same wall.
    ''' </summary>
    Public Sub RenumFaceElements()
        'Profilo
        Dim cb As CompoundBody
        Dim sr As Surface
        Dim pa As Panel
        Dim cter As Integer
        Dim bo As Body
        Dim spb As SimpleBody

        ' The single counter means these face elements never share an id with each other.
        cter = 1

        For Each sr In Me.curModel.Elements.Walls
            'Panel
            For Each pa In sr.Elements.Panels
                pa.ChangeId(cter)
                cter = cter + 1
            Next

            'Body
            For Each bo In sr.Elements.Bodies
                bo.ChangeId(cter)
                cter = cter + 1
            Next

            'CBody
            For Each cb In sr.Elements.CBodies
                ' Each compound body takes its id before its own simple bodies. For example, a
                ' compound body numbered 5 with two parts gives them 6 and 7, and the next
                ' compound body gets 8.
                cb.ChangeId(cter)
                cter = cter + 1

                'SimpleBody
                For Each spb In cb.Elements
                    spb.ChangeId(cter)
                    cter = cter + 1
                Next
            Next

        Next
    End Sub
    '* Controlli
    Public Function IsUsedCopy(ByVal format As PastableFormat, _
                                Optional ByVal Deeper As Boolean = False, Optional ByRef DeeperResult As Boolean = False, Optional ByRef DeeperString As String = "") As Boolean
        ' Dispatches on the format type and returns True at the first element whose format Copy is
        ' the very same object as the argument (reference identity with Is, not value equality).
        ' Types with no branch, or with no match, fall through to False. The Deeper arguments are
        ' used only in the FrameSection branch.
        Select Case format.FormatType
            ' Masonry panels and RC walls share one check covering both the panels and the bodies
            ' of every wall.
            Case formatType.MasonryPanel, formatType.RCWall
                'ok
                For Each sr As Surface In Me.curModel.Elements.Walls
                    'Elementi inseriti
                    For Each p As Panel In sr.Elements.Panels
                        If p.Format.Copy Is format Then Return True
                    Next

                    For Each p As Body In sr.Elements.Bodies
                        If p.Format.Copy Is format Then Return True
                    Next
                Next
            Case formatType.Frame
                'ok
                For Each sr As Surface In Me.curModel.Elements.Walls
                    'Elementi inseriti
                    For Each fr As Frame In sr.Elements.Frames
                        ' Foundation beams are excluded, so a frame format used only by foundation
                        ' beams counts as unused here.
                        If Not fr.FoundationBeam AndAlso fr.Format.Copy Is format Then
                            Return True
                        End If
                    Next
                Next
            Case formatType.Floor
                ' Floor formats are looked up only in the compound bodies of the first wall,
                ' WallCollection(0), so the model needs at least one wall.
                For Each c As CompoundBody In Me.curModel.Elements.Walls.WallCollection(0).Elements.CBodies
                    For Each smp As SimpleBody In c.Elements
                        If smp.Format.Copy Is format Then Return True
                    Next
                Next
            Case formatType.FrameSection
                'ok
                'Check in FloorSection
                Dim fsc As FloorSection
                ' Each floor section is checked only for the beam section that matches its slab
                ' type. A match sets DeeperResult and returns immediately, without adding anything
                ' to DeeperString.
                For Each fsc In Me.curModel.Elements.FloorSections
                    If fsc.Slab = FloorSection.SlabType.Tavelloni Then
                        If fsc.Tave_secPutr Is Nothing = False Then
                            If fsc.Tave_secPutr.Copy Is format Then
                                DeeperResult = True
                                Return True
                            End If
                        End If
                    End If

                    If fsc.Slab = FloorSection.SlabType.Voltine Then
                        If fsc.Volt_secPutr Is Nothing = False Then
                            If fsc.Volt_secPutr.Copy Is format Then
                                DeeperResult = True
                                Return True
                            End If
                        End If
                    End If
                Next

                'Check in FrameTemplates
                Dim fra As FrameTemplate
                Dim fob As FoundationTemplate
                Dim tt As Boolean = False
                ' Without Deeper, the first template using the section returns True. With Deeper,
                ' every matching template name is appended to DeeperString, and DeeperResult
                ' becomes True when IsUsedNoCopy finds that template itself in use.
                For Each fra In Me.curModel.Elements.FrameTemplates
                    If fra.Section.Copy Is format Then
                        If Deeper Then
                            If IsUsedNoCopy(fra) Then DeeperResult = True
                            DeeperString += fra.Name + ", "
                            tt = True
                        Else
                            Return True
                        End If
                    End If
                Next
                'Check in FoundationTemplates
                For Each fob In Me.curModel.Elements.FoundationTemplates
                    If fob.Section.Copy Is format Then
                        If Deeper Then
                            If IsUsedNoCopy(fob) Then DeeperResult = True
                            DeeperString += fob.Name + ", "
                            tt = True
                        Else
                            Return True
                        End If
                    End If
                Next
                ' Removes the trailing ", " from the collected names; for example, "T1, T2, "
                ' becomes "T1, T2". DeeperString is ByRef and only appended to, so any text the
                ' caller passed in stays in front.
                If tt Then DeeperString = Microsoft.VisualBasic.Left(DeeperString, Len(DeeperString) - 2)
                ' Returns whether any template matched; DeeperResult separately tells whether one
                ' of those templates is itself used.
                Return tt
            ' A steel material counts as used through a frame template's main section material or
            ' its optional reinforcement material.
            Case formatType.SteelMaterial
                'SteelMaterial
                For Each fra As FrameTemplate In Me.curModel.Elements.FrameTemplates
                    If fra.Section.Material.Copy Is format Then Return True
                    If fra.Section.MaterialReinforcement Is Nothing = False Then
                        If fra.Section.MaterialReinforcement.Copy Is format Then Return True
                    End If
                Next

            ' A masonry material is searched in the panel templates first, then in the overrides
            ' of trace regions, panels and bodies of each wall. Overrides count only when their
            ' OverrideMaterial flag is set.
            Case formatType.MasonryMaterial
                'MasonryMaterial
                For Each p As MasonryWallTemplate In Me.curModel.Elements.PanelTemplates
                    If p.MasonryMaterial.Copy Is format Then Return True
                Next

                For Each sr As Surface In Me.curModel.Elements.Walls
                    For Each t As Trace In sr.Traces
                        For Each rf As TDBGeometryRegion In t.Regions
                            If rf.OverridingFeatures IsNot Nothing AndAlso rf.OverridingFeatures.OverrideMaterial Then
                                If rf.OverridingFeatures.Material.Copy Is format Then Return True
                            End If
                        Next
                    Next

                    For Each p As Panel In sr.Elements.Panels
                        If p.OverridingFeatures IsNot Nothing AndAlso p.OverridingFeatures.OverrideMaterial Then
                            If p.OverridingFeatures.Material.Copy Is format Then Return True
                        End If
                    Next

                    For Each b As Body In sr.Elements.Bodies
                        If b.OverridingFeatures IsNot Nothing AndAlso b.OverridingFeatures.OverrideMaterial Then
                            If b.OverridingFeatures.Material.Copy Is format Then Return True
                        End If
                    Next
                Next

            ' A concrete material is searched in the frame templates' main material and in five
            ' floor-section material fields. Each field is checked for Nothing before its Copy is
            ' read.
            Case formatType.ConcreteMaterial
                'ConcreteMaterial
                For Each fra As FrameTemplate In Me.curModel.Elements.FrameTemplates
                    If fra.Section.Material.Copy Is format Then Return True
                Next
                For Each fs As FloorSection In Me.curModel.Elements.FloorSections
                    If fs.LaCe_matCls IsNot Nothing Then
                        If fs.LaCe_matCls.Copy Is format Then Return True
                    End If
                    If fs.SoPi_matSol IsNot Nothing Then
                        If fs.SoPi_matSol.Copy Is format Then Return True
                    End If
                    If fs.TaSo_matSol IsNot Nothing Then
                        If fs.TaSo_matSol.Copy Is format Then Return True
                    End If
                    If fs.Tave_matSol IsNot Nothing Then
                        If fs.Tave_matSol.Copy Is format Then Return True
                    End If
                    If fs.Volt_matSol IsNot Nothing Then
                        If fs.Volt_matSol.Copy Is format Then Return True
                    End If
                Next

            ' Like Floor, this looks only at the compound bodies of the first wall, comparing each
            ' simple body's Load.
            Case formatType.FloorLoad 'non comandi inserimento... Legato a CompoundBody (per ora)
                'FloorLoad
                For Each c As CompoundBody In Me.curModel.Elements.Walls.WallCollection(0).Elements.CBodies
                    For Each smp As SimpleBody In c.Elements
                        If smp.Load.Copy Is format Then Return True
                    Next
                Next

            Case formatType.LoadSpan
                'LoadSpan
                For Each sr As Surface In Me.curModel.Elements.Walls
                    For Each fr As Frame In sr.Elements.Frames
                        ' Frames without a load are skipped before their Copy is read.
                        If Not fr.Load Is Nothing AndAlso fr.Load.Copy Is format Then
                            Return True
                        End If
                    Next
                Next

            ' Covers frame-template materials, main and reinforcement, plus two floor-section
            ' fields.
            Case formatType.HLEMaterial
                'HLEMaterial
                For Each frm As FrameTemplate In Me.curModel.Elements.FrameTemplates
                    If frm.Section.Material.Copy Is format Then Return True
                    If frm.Section.MaterialReinforcement IsNot Nothing Then
                        If frm.Section.MaterialReinforcement.Copy Is format Then Return True
                    End If
                Next
                For Each fs As FloorSection In curModel.Elements.FloorSections
                    If fs.Tavo_matTavo IsNot Nothing Then
                        If fs.Tavo_matTavo.Copy Is format Then Return True
                    End If
                    If fs.TaSo_matTavo IsNot Nothing Then
                        If fs.TaSo_matTavo.Copy Is format Then Return True
                    End If
                Next

            ' Line foundations are searched per wall and point foundations in the model-level
            ' collection.
            Case formatType.Foundation
                'Fondazioni lineari e puntuali
                For Each sr As Surface In Me.curModel.Elements.Walls
                    For Each s As LineFoundation In sr.Elements.LineFoundations
                        If s.Format.Copy Is format Then Return True
                    Next
                Next
                For Each s As PointFoundation In Me.curModel.Elements.PointFoundations
                    If s.Format.Copy Is format Then Return True
                Next
            ' A floor section counts as used when any floor template refers to it.
            Case formatType.FloorSection
                'ok
                For Each sl As FloorTemplate In Me.curModel.Elements.FloorTemplates
                    If sl.Section.Copy Is format Then Return True
                Next

            ' Only panels whose overrides have OverrideCAM set are considered.
            Case formatType.CAMStripes
                For Each w As Wall In Me.curModel.Elements.Walls
                    For Each pnl As Panel In w.Elements.Panels
                        If pnl.OverridingFeatures IsNot Nothing AndAlso pnl.OverridingFeatures.OverrideCAM Then
                            If pnl.OverridingFeatures.CAM.Copy Is format Then Return True
                        End If
                    Next
                Next

            ' NLink and LoadPoint have no check, so for them the function always returns False.
            Case formatType.NLink
                'Rien...

            Case formatType.LoadPoint
                'Rien...

            Case formatType.RinforcementSteel, formatType.RinforcementFiber, formatType.RinforcementBar
                'CompositeMaterials
                For Each sr As Wall In Me.curModel.Elements.Walls
                    ' The three reinforcement types are all matched against panel fiber overrides,
                    ' only where OverrideFibers is set.
                    For Each p As Panel In sr.Elements.Panels
                        If p.OverridingFeatures IsNot Nothing AndAlso p.OverridingFeatures.OverrideFibers Then
                            If p.OverridingFeatures.Fibers.Copy Is format Then Return True
                        End If
                    Next
                Next
        End Select
        ' Reached when no branch returned True, including types with no case.
        Return False
    End Function
    ''' <summary>
    ''' Same dispatch as IsUsedCopy, but compares element formats with the argument itself rather
    ''' than with its Copy. Coverage differs per type: masonry panels check only panels, frames
    ''' include foundation beams, foundations check restraints and line foundations but not point
    ''' foundations, and masonry materials check only templates.
    ''' </summary>
    Public Function IsUsedNoCopy(ByVal format As PastableFormat) As Boolean
        Select Case format.FormatType
            Case formatType.MasonryPanel
                'ok
                For Each sr As Surface In Me.curModel.Elements.Walls
                    'Elementi inseriti
                    For Each p As Panel In sr.Elements.Panels
                        If p.Format Is format Then Return True
                    Next

                Next

            Case formatType.Frame
                'ok
                For Each sr As Surface In Me.curModel.Elements.Walls
                    'Elementi inseriti
                    For Each fr As Frame In sr.Elements.Frames
                        If fr.Format Is format Then Return True
                    Next
                Next

            Case formatType.Floor
                'Legato a CompoundBody (per ora)
                For Each c As CompoundBody In Me.curModel.Elements.Walls.WallCollection(0).Elements.CBodies
                    For Each smp As SimpleBody In c.Elements
                        If smp.Format Is format Then Return True
                    Next
                Next

            Case formatType.FrameSection
                'ok
                For Each fra As FrameTemplate In Me.curModel.Elements.FrameTemplates
                    ' Both frame templates and foundation templates are checked here; this is the
                    ' check that IsUsedCopy's Deeper mode calls for each template.
                    If fra.Section Is format Then Return True
                Next
                For Each fob As FoundationTemplate In Me.curModel.Elements.FoundationTemplates
                    If fob.Section Is format Then Return True
                Next

            Case formatType.SteelMaterial
                'SteelMaterial
                For Each fra As FrameTemplate In Me.curModel.Elements.FrameTemplates
                    If fra.Section.Material Is format Then Return True
                    If fra.Section.MaterialReinforcement Is Nothing = False Then
                        If fra.Section.MaterialReinforcement Is format Then Return True
                    End If
                Next

            Case formatType.MasonryMaterial
                'MasonryMaterial 
                For Each p As MasonryWallTemplate In Me.curModel.Elements.PanelTemplates
                    If p.MasonryMaterial Is format Then Return True
                Next
            Case formatType.ConcreteMaterial
                'ConcreteMaterial
                For Each fra As FrameTemplate In Me.curModel.Elements.FrameTemplates
                    If fra.Section.Material Is format Then Return True
                Next
            Case formatType.FloorLoad
                'FloorLoad
                For Each c As CompoundBody In Me.curModel.Elements.Walls.WallCollection(0).Elements.CBodies
                    For Each smp As SimpleBody In c.Elements
                        If smp.Load Is format Then Return True
                    Next
                Next

            Case formatType.LoadSpan
                'LoadSpan

                For Each sr As Surface In Me.curModel.Elements.Walls
                    For Each fr As Frame In sr.Elements.Frames
                        ' Frames with no load have Nothing here, which never matches a non-Nothing
                        ' format.
                        If fr.Load Is format Then Return True
                    Next
                Next

            Case formatType.HLEMaterial
                'HLEMaterial
                For Each frm As FrameTemplate In Me.curModel.Elements.FrameTemplates
                    If frm.Section.Material Is format Then Return True
                    ' A Nothing reinforcement material gives False in this Is comparison, so no
                    ' Nothing check is needed before it.
                    If frm.Section.MaterialReinforcement Is format Then Return True
                Next

            Case formatType.Foundation
                'Fondazioni lineari e puntuali
                For Each sr As Surface In Me.curModel.Elements.Walls
                    ' Restraint formats are checked before line foundations in the same wall.
                    For Each ver As Restraint In sr.Elements.Restraints
                        If ver.Format Is format Then Return True
                    Next
                    For Each s As LineFoundation In sr.Elements.LineFoundations
                        If s.Format Is format Then Return True
                    Next
                Next
            Case formatType.FloorSection
                'ok
                For Each sl As FloorTemplate In Me.curModel.Elements.FloorTemplates
                    If sl.Section Is format Then Return True
                Next

            Case formatType.CAMStripes
                For Each w As Wall In Me.curModel.Elements.Walls
                    For Each pnl As Panel In w.Elements.Panels
                        If pnl.OverridingFeatures IsNot Nothing AndAlso pnl.OverridingFeatures.OverrideCAM Then
                            If pnl.OverridingFeatures.CAM Is format Then Return True
                        End If
                    Next
                Next

            Case formatType.NLink
                'Rien...

            Case formatType.RCWall
                'rien?
            Case formatType.LoadPoint
                'Rien...

            Case formatType.RinforcementSteel, formatType.RinforcementFiber, formatType.RinforcementBar
                'CompositeMaterials
                For Each sr As Wall In Me.curModel.Elements.Walls
                    For Each p As Panel In sr.Elements.Panels
                        If p.OverridingFeatures IsNot Nothing AndAlso p.OverridingFeatures.OverrideFibers Then
                            If p.OverridingFeatures.Fibers Is format Then Return True
                        End If
                    Next
                Next
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Reads every ModelIndex of structural and computational nodes into a discarded local and then
    ''' shows a notice. No Return is given, so the result is Nothing.
    ''' </summary>
    Public Function CheckNodeIndex()
        'Confronto portata e indici nodi
        'Indici nodi
        For i As Integer = 0 To Me.curModel.Elements.Nodes.Count - 1
            Dim a = Me.curModel.Elements.Nodes.NodeCollection(i).ModelIndex
        Next

        'Indici nodi di calcolo
        For i As Integer = 0 To Me.curModel.Elements.ComputationalNodes.Count - 1
            Dim a = Me.curModel.Elements.ComputationalNodes.NodeCollection(i).ModelIndex
        Next

        ShowMessage.ShowMsg(Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg056"), MsgBoxStyle.Information, Language.GetFromDictionary("ModelKeeper", "ModelKeeper_Msg057"), False, False, -1)
    End Function

    ''' <summary>
    ''' The load areas, load spans and load points are checked in that order, and the first one
    ''' reporting use gives True. When none of them uses the condition, a wind-pressure condition
    ''' counts as used exactly when wind settings are enabled; any other condition gives False.
    ''' </summary>
    Public Function IsUsedLoadCondition(ByVal lc As LoadCondition) As Boolean
        If Me.curModel.Elements.FloorLoadAreas.IsUsed(lc, True) Then
            Return True
        ElseIf Me.curModel.Elements.LoadSpans.IsUsed(lc, True) Then
            Return True
        ElseIf Me.curModel.Elements.LoadPoints.IsUsed(lc, True) Then
            Return True
        ElseIf lc.ConditionType = LoadCondition.TypeCodeEnum.WindPressure Then
            Return curModel.WindSettings.Enabled
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Collects the sections of frame templates whose main or reinforcement material has format as
    ''' its Copy, in order of first occurrence.
    ''' </summary>
    Public Function IsUsedCopy_MaterialSection(ByVal format As PastableFormat) As List(Of Section)
        Dim Result As New List(Of Section)

        For Each fra As FrameTemplate In Me.curModel.Elements.FrameTemplates
            ' Contains keeps each section once, even when several templates share it or when both
            ' of its materials match.
            If fra.Section.Material.Copy Is format AndAlso Not Result.Contains(fra.Section) Then
                Result.Add(fra.Section)
            End If
            If fra.Section.MaterialReinforcement IsNot Nothing AndAlso fra.Section.MaterialReinforcement.Copy Is format AndAlso Not Result.Contains(fra.Section) Then
                Result.Add(fra.Section)
            End If
        Next

        ' Returns an empty list when nothing matches, never Nothing.
        Return Result
    End Function

End Class
