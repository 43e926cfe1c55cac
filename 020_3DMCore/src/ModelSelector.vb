''' <summary>
''' Keeps track of which model elements are selected in three linked places: each element's own Sel
''' flag, the ElementGroup MultipleSelection that lists them all, and Selection, the one current
''' element. The per-type Select methods share one pattern driven by SelectionModeType. Single
''' replaces everything, add sets the flag and appends without duplicates, and subtract clears the
''' flag, removes the element and moves Selection elsewhere when it pointed at that element.
''' UnselectAll clears the flags kind by kind through walls, nodes and load combinations, then
''' empties both fields. Bulk operations loop over walls and call the per-type methods in add or
''' subtract mode, then regenerate the model. ExtendSelection walks from panel to panel across
''' shared edges until no new neighbour is found.
''' </summary>
Public Class ModelSelector
    Inherits ModelElementSpec

    ''' <summary>
    ''' The three ways an incoming element can change the selection: replace it, join it, or leave
    ''' it; every per-type Select method takes one of these as its Mode argument.
    ''' </summary>
    Enum SelectionModeType
        SingleSelection
        AddToSelection
        SubtractFromSeleciton
    End Enum
    ''' <summary>
    ''' Mode chosen through SetSelectionMode; in this class only SelectVoid reads it, while the
    ''' per-type methods act on the mode passed to them as an argument.
    ''' </summary>
    Public SelectionMode As SelectionModeType

    'Selection è l'ultima entità che è stata selezionata
    Public Selection As Element
    'MultipleSelection adesso viene gestito come un ElementGroup
    Public MultipleSelection As ElementGroup

    ''' <summary>
    ''' Both constructors hand their argument to the base and then build an empty group on the model
    ''' the base exposes; the Select methods, UnselectAll and SelectionCount use MultipleSelection
    ''' without a null check, so it has to exist from construction on.
    ''' </summary>
    Sub New(ByVal m As Model)
        MyBase.New(m)
        MultipleSelection = New ElementGroup(model)
    End Sub
    ''' <summary>
    ''' Same setup as the Model overload, starting from an element manager instead.
    ''' </summary>
    Sub New(ByVal elmgr As ModelElementManager)
        MyBase.New(elmgr)
        MultipleSelection = New ElementGroup(model)
    End Sub

    ''' <summary>
    ''' Routes a general Element to the typed method for its Type, converting it with the matching
    ''' GetAs call so the typed method receives the concrete object; the mode is passed through
    ''' unchanged.
    ''' </summary>
    Public Sub SelectElement(ByVal element As Element, ByVal mode As SelectionModeType)
        Select Case element.Type
            Case ElementType.Node
                SelectNode(element.GetAsNode, mode)
            Case ElementType.Joint
                SelectJoint(element.GetAsJoint, mode)
            Case ElementType.Wall
                SelectWall(element.GetAsWall, mode)
            Case ElementType.Panel
                SelectPanel(element.GetAsPanel, mode)
            Case ElementType.Quad
                SelectQuad(element.GetAsQuad, mode)
            Case ElementType.Vertex
                SelectVertex(element.GetAsVertex, mode)
            Case ElementType.Body
                SelectBody(element.GetAsBody, mode)
            Case ElementType.CompoundBody
                SelectCompoundBody(element.GetAsCompoundBody, mode)
            Case ElementType.SimpleBody
                SelectSimpleBody(element.GetAsSimpleBody, mode)
            Case ElementType.Frame
                SelectFrame(element.GetAsFrame, mode)
            Case ElementType.Restraint
                SelectRestraint(element.GetAsRestraint, mode)
            Case ElementType.GRestraint
                SelectGRestraint(element.GetAsGRestraint, mode)
            Case ElementType.NLink
                SelectNLink(element.GetAsNLink, mode)
            Case ElementType.Interface
                SelectInterface(element.GetAsInterface, mode)
            Case ElementType.Spring
                SelectSpring(element.GetAsSpring, mode)
            Case ElementType.LineLoad
                SelectLineLoad(element.GetAsLineLoad, mode)
            Case ElementType.LoadElement
                SelectLoadElement(element.GetAsLoadElement, mode)
            ' Custom macros are not selectable this way: the user gets a localized text looked up
            ' in the language dictionary and the selection stays as it was.
            Case ElementType.CustomMacro
                Dim tstring As String
                tstring = lang3dm.Language.GetFromDictionary("ModelSelector", "ModelSelector_Msg001")
                ThemeManagementUI.ShowMessage.ShowMsg(tstring, vbOKOnly, "3DMacro", False, False, -1)
            ' LoadCombo is matched so it avoids the message below, but nothing is selected;
            ' SelectLoadCombo has to be called directly for that type.
            Case ElementType.LoadCombo
            ' Any type not listed above, for example Group or FloorLoad, only shows this localized
            ' message and leaves the selection unchanged.
            Case Else
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("ModelSelector_elemnonprev", MsgBoxStyle.OkOnly, "3DMacro")
        End Select
    End Sub

    ''' <summary>
    ''' Applies one mode to a whole collection. SingleSelection becomes a single UnselectAll
    ''' followed by AddToSelection for each element, so the collection ends up selected as a whole
    ''' with Selection on the last element handled. Passing SingleSelection to each element instead
    ''' would clear before every call and keep only the last one.
    ''' </summary>
    Public Sub SelectElements(ByVal Elements As ElementCollection, ByVal mode As SelectionModeType)
        Dim restoremode As SelectionModeType = mode
        ' Runs before the null check, so a SingleSelection call with Elements set to Nothing still
        ' empties the current selection.
        If mode = SelectionModeType.SingleSelection Then
            UnselectAll()
            mode = SelectionModeType.AddToSelection
        End If
        Dim element As Element
        If Elements IsNot Nothing Then
            For Each element In Elements
                SelectElement(element, mode)
            Next
        End If
        mode = restoremode
    End Sub

    ''' <summary>
    ''' Template for all the per-type methods below. SingleSelection makes the node the only
    ''' selected element. AddToSelection sets its flag, lists it once and makes it current.
    ''' SubtractFromSeleciton clears it and keeps Selection pointing at something still in the
    ''' group.
    ''' </summary>
    Public Sub SelectNode(ByVal node As Node, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                ' UnselectAll empties the group first, so the Add that follows cannot create a
                ' duplicate and the node becomes the only entry.
                UnselectAll()
                node.Sel(True)
                MultipleSelection.Add(node)
                Selection = node
            Case SelectionModeType.AddToSelection
                ' The flag is set even when the node is already listed, while the FindNode test
                ' keeps the group free of duplicates; Selection moves to this node in both cases,
                ' so re-adding an element makes it current again.
                node.Sel(True)
                If MultipleSelection.FindNode(node) < 0 Then
                    MultipleSelection.Add(node)
                End If
                Selection = node
            Case SelectionModeType.SubtractFromSeleciton
                ' FindNode gives the node's index in the group's Nodes list or a negative value; a
                ' node that is not in the group is left alone entirely, its Sel flag included.
                Dim Index As Integer = MultipleSelection.FindNode(node)
                If Index >= 0 Then
                    node.Sel(False)
                    MultipleSelection.Nodes.Remove(Index)
                    ' An empty group means no current element. Example: group {n1} with Selection
                    ' n1; subtracting n1 gives Count 0 and Selection Nothing.
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        ' With other elements left, Selection changes only when it is this very
                        ' node; the type test guards the GetAsNode conversion. Example: group {n1,
                        ' n2} with Selection n2; subtracting n2 leaves {n1} and Selection becomes
                        ' what GetAnElement returns, while subtracting n1 keeps Selection on n2.
                        If Selection.Type = ElementType.Node Then
                            If Selection.GetAsNode Is node Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same three-mode pattern as SelectNode, with joints found through FindJoint and removed from
    ''' the group's Joints list by index.
    ''' </summary>
    Public Sub SelectJoint(ByVal joint As Joint, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                joint.Sel(True)
                MultipleSelection.Add(joint)
                Selection = joint
            Case SelectionModeType.AddToSelection
                joint.Sel(True)
                If MultipleSelection.FindJoint(joint) < 0 Then
                    MultipleSelection.Add(joint)
                End If
                Selection = joint
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindJoint(joint)
                If Index >= 0 Then
                    joint.Sel(False)
                    MultipleSelection.Joints.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Joint Then
                            If Selection.GetAsJoint Is joint Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for panels, using FindPanel and the Panels list; the bulk methods
    ''' further down mostly reach the selection through this method.
    ''' </summary>
    Public Sub SelectPanel(ByVal panel As Panel, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                panel.Sel(True)
                MultipleSelection.Add(panel)
                Selection = panel
            Case SelectionModeType.AddToSelection
                panel.Sel(True)
                If MultipleSelection.FindPanel(panel) < 0 Then
                    MultipleSelection.Add(panel)
                End If
                Selection = panel
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindPanel(panel)
                If Index >= 0 Then
                    panel.Sel(False)
                    MultipleSelection.Panels.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Panel Then
                            If Selection.GetAsPanel Is panel Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for quads, using FindQuad and the Quads list.
    ''' </summary>
    Public Sub SelectQuad(ByVal quad As Quad, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                quad.Sel(True)
                MultipleSelection.Add(quad)
                Selection = quad
            Case SelectionModeType.AddToSelection
                quad.Sel(True)
                If MultipleSelection.FindQuad(quad) < 0 Then
                    MultipleSelection.Add(quad)
                End If
                Selection = quad
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindQuad(quad)
                If Index >= 0 Then
                    quad.Sel(False)
                    MultipleSelection.Quads.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Quad Then
                            If Selection.GetAsQuad Is quad Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for vertexes, using FindVertex and the Vertexes list.
    ''' </summary>
    Public Sub SelectVertex(ByVal vertex As Vertex, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                vertex.Sel(True)
                MultipleSelection.Add(vertex)
                Selection = vertex
            Case SelectionModeType.AddToSelection
                vertex.Sel(True)
                If MultipleSelection.FindVertex(vertex) < 0 Then
                    MultipleSelection.Add(vertex)
                End If
                Selection = vertex
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindVertex(vertex)
                If Index >= 0 Then
                    vertex.Sel(False)
                    MultipleSelection.Vertexes.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Vertex Then
                            If Selection.GetAsVertex Is vertex Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for bodies, using FindBody and the Bodies list; the parameter is
    ''' named panel but is typed Body.
    ''' </summary>
    Public Sub SelectBody(ByVal panel As Body, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                panel.Sel(True)
                MultipleSelection.Add(panel)
                Selection = panel
            Case SelectionModeType.AddToSelection
                panel.Sel(True)
                If MultipleSelection.FindBody(panel) < 0 Then
                    MultipleSelection.Add(panel)
                End If
                Selection = panel
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindBody(panel)
                If Index >= 0 Then
                    panel.Sel(False)
                    MultipleSelection.Bodies.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Body Then
                            If Selection.GetAsBody Is panel Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for compound bodies, using FindCompoundBody and the
    ''' CompoundBodies list.
    ''' </summary>
    Public Sub SelectCompoundBody(ByVal panel As CompoundBody, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                panel.Sel(True)
                MultipleSelection.Add(panel)
                Selection = panel
            Case SelectionModeType.AddToSelection
                panel.Sel(True)
                If MultipleSelection.FindCompoundBody(panel) < 0 Then
                    MultipleSelection.Add(panel)
                End If
                Selection = panel
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindCompoundBody(panel)
                If Index >= 0 Then
                    panel.Sel(False)
                    MultipleSelection.CompoundBodies.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.CompoundBody Then
                            If Selection.GetAsCompoundBody Is panel Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for simple bodies, using FindSimpleBody and the SimpleBodies
    ''' list.
    ''' </summary>
    Public Sub SelectSimpleBody(ByVal panel As SimpleBody, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                panel.Sel(True)
                MultipleSelection.Add(panel)
                Selection = panel
            Case SelectionModeType.AddToSelection
                panel.Sel(True)
                If MultipleSelection.FindSimpleBody(panel) < 0 Then
                    MultipleSelection.Add(panel)
                End If
                Selection = panel
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindSimpleBody(panel)
                If Index >= 0 Then
                    panel.Sel(False)
                    MultipleSelection.SimpleBodies.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.SimpleBody Then
                            If Selection.GetAsSimpleBody Is panel Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for frames, using FindFrame and the Frames list.
    ''' </summary>
    Public Sub SelectFrame(ByVal frame As Frame, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                frame.Sel(True)
                MultipleSelection.Add(frame)
                Selection = frame
            Case SelectionModeType.AddToSelection
                frame.Sel(True)
                If MultipleSelection.FindFrame(frame) < 0 Then
                    MultipleSelection.Add(frame)
                End If
                Selection = frame
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindFrame(frame)
                If Index >= 0 Then
                    frame.Sel(False)
                    MultipleSelection.Frames.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Frame Then
                            If Selection.GetAsFrame Is frame Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for restraints, using FindRestraint and the Restraints list; the
    ''' coordinate selections and RemoveSelection also work on this list.
    ''' </summary>
    Public Sub SelectRestraint(ByVal res As Restraint, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                res.Sel(True)
                MultipleSelection.Add(res)
                Selection = res
            Case SelectionModeType.AddToSelection
                res.Sel(True)
                If MultipleSelection.FindRestraint(res) < 0 Then
                    MultipleSelection.Add(res)
                End If
                Selection = res
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindRestraint(res)
                If Index >= 0 Then
                    res.Sel(False)
                    MultipleSelection.Restraints.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Restraint Then
                            If Selection.GetAsRestraint Is res Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Takes a LineFoundation and keeps it in the GRestraints list through FindGRestraint; in
    ''' subtract mode Selection is compared with it through GetAsGRestraint.
    ''' </summary>
    Public Sub SelectGRestraint(ByVal res As LineFoundation, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                res.Sel(True)
                MultipleSelection.Add(res)
                Selection = res
            Case SelectionModeType.AddToSelection
                res.Sel(True)
                If MultipleSelection.FindGRestraint(res) < 0 Then
                    MultipleSelection.Add(res)
                End If
                Selection = res
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindGRestraint(res)
                If Index >= 0 Then
                    res.Sel(False)
                    MultipleSelection.GRestraints.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.GRestraint Then
                            If Selection.GetAsGRestraint Is res Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for NLink elements, using FindNLink and the NLinks list.
    ''' </summary>
    Public Sub SelectNLink(ByVal nl As NLink, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                nl.Sel(True)
                MultipleSelection.Add(nl)
                Selection = nl
            Case SelectionModeType.AddToSelection
                nl.Sel(True)
                If MultipleSelection.FindNLink(nl) < 0 Then
                    MultipleSelection.Add(nl)
                End If
                Selection = nl
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindNLink(nl)
                If Index >= 0 Then
                    nl.Sel(False)
                    MultipleSelection.NLinks.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.NLink Then
                            If Selection.GetAsNLink Is nl Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Single and add modes work as in SelectNode with the Pilasters list. In subtract mode
    ''' Selection becomes Nothing when the group empties and otherwise stays as it was.
    ''' SelectElement has no case leading here, so callers reach it directly.
    ''' </summary>
    Public Sub SelectPilaster(ByVal pilaster As Pilaster, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                pilaster.Sel(True)
                MultipleSelection.Add(pilaster)
                Selection = pilaster
            Case SelectionModeType.AddToSelection
                pilaster.Sel(True)
                If MultipleSelection.FindPilaster(pilaster) < 0 Then
                    MultipleSelection.Add(pilaster)
                End If
                Selection = pilaster
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindPilaster(pilaster)
                If Index >= 0 Then
                    pilaster.Sel(False)
                    MultipleSelection.Pilasters.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Restraint Then
                        End If
                    End If
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Same pattern as SelectNode for _Interface elements, using FindInterface and the Interfaces
    ''' list.
    ''' </summary>
    Public Sub SelectInterface(ByVal int As _Interface, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                int.Sel(True)
                MultipleSelection.Add(int)
                Selection = int
            Case SelectionModeType.AddToSelection
                int.Sel(True)
                If MultipleSelection.FindInterface(int) < 0 Then
                    MultipleSelection.Add(int)
                End If
                Selection = int
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindInterface(int)

                If Index >= 0 Then
                    int.Sel(False)
                    MultipleSelection.Interfaces.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Interface Then
                            If Selection.GetAsInterface Is int Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for springs, using FindSpring and the Springs list.
    ''' </summary>
    Public Sub SelectSpring(ByVal Spr As Spring, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                Spr.Sel(True)
                MultipleSelection.Add(Spr)
                Selection = Spr
            Case SelectionModeType.AddToSelection
                Spr.Sel(True)
                If MultipleSelection.FindSpring(Spr) < 0 Then
                    MultipleSelection.Add(Spr)
                End If
                Selection = Spr
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindSpring(Spr)

                If Index >= 0 Then
                    Spr.Sel(False)
                    MultipleSelection.Springs.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Spring Then
                            If Selection.GetAsSpring Is Spr Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for walls, taken as Surface and kept in the Walls list;
    ''' DeselezionaPareti is what later clears their flags.
    ''' </summary>
    Public Sub SelectWall(ByVal wall As Surface, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                wall.Sel(True)
                MultipleSelection.Add(wall)
                Selection = wall
            Case SelectionModeType.AddToSelection
                wall.Sel(True)
                If MultipleSelection.FindWall(wall) < 0 Then
                    MultipleSelection.Add(wall)
                End If
                Selection = wall
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindWall(wall)
                If Index >= 0 Then
                    wall.Sel(False)
                    MultipleSelection.Walls.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Wall Then
                            If Selection.GetAsWall Is wall Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Puts a whole ElementGroup into the selection group as one member of its Groups list, located
    ''' with FindGroup; Selection can then be the group itself.
    ''' </summary>
    Public Sub SelectGroup(ByVal gr As ElementGroup, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                gr.Sel(True)
                MultipleSelection.Add(gr)
                Selection = gr
            Case SelectionModeType.AddToSelection
                gr.Sel(True)
                If MultipleSelection.FindGroup(gr) < 0 Then
                    MultipleSelection.Add(gr)
                End If
                Selection = gr
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindGroup(gr)
                If Index >= 0 Then
                    gr.Sel(False)
                    MultipleSelection.Groups.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.Group Then
                            If Selection.GetAsGroup Is gr Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for load elements, using FindLoadElement and the LoadElements
    ''' list.
    ''' </summary>
    Public Sub SelectLoadElement(ByVal load As LoadElement, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                load.Sel(True)
                MultipleSelection.Add(load)
                Selection = load
            Case SelectionModeType.AddToSelection
                load.Sel(True)
                If MultipleSelection.FindLoadElement(load) < 0 Then
                    MultipleSelection.Add(load)
                End If
                Selection = load
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindLoadElement(load)
                If Index >= 0 Then
                    load.Sel(False)
                    MultipleSelection.LoadElements.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.LoadElement Then
                            If Selection.GetAsLoadElement Is load Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Same pattern as SelectNode for floor loads, using FindFloorLoad and the FloorLoads list.
    ''' </summary>
    Public Sub SelectFloorLoad(ByVal load As FloorLoad, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                load.Sel(True)
                MultipleSelection.Add(load)
                Selection = load
            Case SelectionModeType.AddToSelection
                load.Sel(True)
                If MultipleSelection.FindFloorLoad(load) < 0 Then
                    MultipleSelection.Add(load)
                End If
                Selection = load
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindFloorLoad(load)
                If Index >= 0 Then
                    load.Sel(False)
                    MultipleSelection.FloorLoads.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.FloorLoad Then
                            If Selection.GetAsFloorLoad Is load Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Same pattern as SelectNode for line loads, using FindLineLoad and the LineLoads list.
    ''' </summary>
    Public Sub SelectLineLoad(ByVal load As LineLoad, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                load.Sel(True)
                MultipleSelection.Add(load)
                Selection = load
            Case SelectionModeType.AddToSelection
                load.Sel(True)
                If MultipleSelection.FindLineLoad(load) < 0 Then
                    MultipleSelection.Add(load)
                End If
                Selection = load
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindLineLoad(load)
                If Index >= 0 Then
                    load.Sel(False)
                    MultipleSelection.LineLoads.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.LineLoad Then
                            If Selection.GetAsLineLoad Is load Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Single and add modes work as in SelectNode with the LoadCombos list; subtract removes the
    ''' combination by the index FindLoadCombo returns.
    ''' </summary>
    Public Sub SelectLoadCombo(ByVal load As LoadCombo, ByVal Mode As SelectionModeType)
        Select Case Mode
            Case SelectionModeType.SingleSelection
                UnselectAll()
                load.Sel(True)
                MultipleSelection.Add(load)
                Selection = load
            Case SelectionModeType.AddToSelection
                load.Sel(True)
                If MultipleSelection.FindLoadCombo(load) < 0 Then
                    MultipleSelection.Add(load)
                End If
                Selection = load
            Case SelectionModeType.SubtractFromSeleciton
                Dim Index As Integer = MultipleSelection.FindLoadCombo(load)
                If Index >= 0 Then
                    load.Sel(False)
                    MultipleSelection.LoadCombos.Remove(Index)
                    If MultipleSelection.Count = 0 Then
                        Selection = Nothing
                    Else
                        If Selection.Type = ElementType.LoadElement Then
                            If Selection.GetAsLoadElement Is load Then
                                Selection = MultipleSelection.GetAnElement
                            End If
                        End If
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clears the flag of each wall in the element manager; like the other Deselezionare and
    ''' Unselect helpers it does not touch Selection or MultipleSelection, which UnselectAll resets
    ''' afterwards.
    ''' </summary>
    Public Sub DeselezionaPareti()
        For Each w As Surface In Elements.Walls
            w.Sel(False)
        Next
    End Sub

    ''' <summary>
    ''' Clears flags on both the regular and the computational node lists.
    ''' </summary>
    Public Sub DeselezionaNodi()
        Dim node As Node
        For Each node In Elements.Nodes
            node.Sel(False)
        Next
        For Each node In Elements.ComputationalNodes
            node.Sel(False)
            ' Computational nodes may also carry a StatusNode list; each entry is reset to None,
            ' and nodes whose list is Nothing are skipped.
            If node.StatusNode IsNot Nothing Then
                For i As Integer = 0 To node.StatusNode.Count - 1
                    node.StatusNode(i) = Node.StatusNodeEnum.None
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Panels are reached through the walls: each wall's Elements clears its own panels, and the
    ''' helpers down to DeselezionaInterfacce delegate per wall in the same way.
    ''' </summary>
    Public Sub DeselezionaPannelli()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectPanels()
        Next
    End Sub

    Public Sub DeselezionaQuad()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectQuads()
        Next
    End Sub

    Public Sub DeselezionaVertex()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectVertexes()
        Next
    End Sub

    Public Sub DeselezionaRigidi()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectBodies()
        Next
    End Sub

    Public Sub DeselezionaCompoundBodies()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectCompoundBodies()
        Next
    End Sub

    Public Sub DeselezionaSimpleBodies()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectSimpleBodies()
        Next
    End Sub

    Public Sub DeselezionaAste()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectFrames()
        Next
    End Sub

    Public Sub UnselectRestraints()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectRestraints()
        Next
    End Sub

    Public Sub UnselectGRestraints()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectGRestraints()
        Next
    End Sub

    Public Sub DeselezionaNLinks()
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectNLinks()
        Next
    End Sub

    ''' <summary>
    ''' SpringsToo is handed unchanged to each wall's UnselectInterfaces; UnselectAll passes True.
    ''' </summary>
    Public Sub DeselezionaInterfacce(ByVal SpringsToo As Boolean)
        For Each w As Surface In Elements.Walls
            w.Elements.UnselectInterfaces(SpringsToo)
        Next
    End Sub

    Public Sub DeselezionaMateriali()
    End Sub


    ''' <summary>
    ''' Clears the flag of each load combination and of each LoadElement in its Loads list.
    ''' </summary>
    Public Sub DeselezionaCarichi()
        'Carichi concentrati
        Dim lc As LoadCombo
        For Each lc In Elements.LoadCombos
            lc.Sel(False)
            For Each le As LoadElement In lc.Loads
                le.Sel(False)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Line loads are reached through the load combinations, each combination's LineLoads list
    ''' being cleared in turn.
    ''' </summary>
    Public Sub UnselectLineLoads()
        Dim lc As LoadCombo
        For Each lc In Elements.LoadCombos
            For Each ll As LineLoad In lc.LineLoads
                ll.Sel(False)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Resets the whole selection: first the Sel flags of each kind of element, then Selection and
    ''' MultipleSelection, then the model's label list. Each SingleSelection branch above,
    ''' SelectElements in single mode and SelectAllPanelsIn start with this call.
    ''' </summary>
    Public Sub UnselectAll()

        'Superfici
        DeselezionaPareti()

        'Pannelli
        DeselezionaPannelli()

        'Quad
        DeselezionaQuad()

        'Vertex
        DeselezionaVertex()

        'Rigidi e compound
        DeselezionaRigidi()
        DeselezionaCompoundBodies()
        DeselezionaSimpleBodies()

        'Aste
        DeselezionaAste()

        'Nodi
        DeselezionaNodi()

        'Vincoli
        UnselectRestraints()
        UnselectGRestraints()

        'Nlink
        DeselezionaNLinks()

        'Interfacce
        DeselezionaInterfacce(True)


        'Carichi
        DeselezionaCarichi()

        'Materiali
        DeselezionaMateriali()

        'LineLoad
        UnselectLineLoads()


        ' The current element and the group are emptied only after the flags, so from here on
        ' SelectionCount returns 0.
        Selection = Nothing
        ' Clear removes the entries of all the per-type lists at once, which the Subtract branches
        ' otherwise do one index at a time.
        MultipleSelection.Clear()



        'all'occorrenza svuota la lista delle etichette da disegnare
        model.RemoveLabelIDs()
    End Sub

    ''' <summary>
    ''' Clears everything only when the stored SelectionMode is SingleSelection; in the add or
    ''' subtract modes the current selection is kept.
    ''' </summary>
    Public Sub SelectVoid()
        If SelectionMode = SelectionModeType.SingleSelection Then
            UnselectAll()
        End If
    End Sub

    ''' <summary>
    ''' Stores the mode that SelectVoid consults and asks the mouse manager to refresh the toolbar
    ''' button states so they match it.
    ''' </summary>
    Public Sub SetSelectionMode(ByVal mode As SelectionModeType)
        SelectionMode = mode
        model.UI.MouseMgr.UpdateToolBarButtonsStatus()
        'Deve aggiornare la toolbar...
    End Sub

    ''' <summary>
    ''' Returns 0 when there is no current element or it has type Undefined, otherwise the size of
    ''' the group. Example: three panels added with AddToSelection give Selection on the third and a
    ''' count of 3.
    ''' </summary>
    Public Function SelectionCount() As Integer
        If Selection Is Nothing Then
            SelectionCount = 0
        Else
            If Selection.Type = ElementType.Undefined Then
                SelectionCount = 0
            Else
                SelectionCount = MultipleSelection.Count
            End If
        End If
    End Function

    ''' <summary>
    ''' Adds, without clearing first, the panels and bodies of each wall whose Show is set, then
    ''' regenerates the model.
    ''' </summary>
    Public Sub SelectAll()
        Dim w As Surface

        For Each w In model.Elements.Walls
            ' SelectElementsInWall also regenerates, so this runs once per shown wall before the
            ' final call below.
            If w.Show Then SelectElementsInWall(w, True)
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Flips the selection state of the panels and bodies in shown walls, deciding by each
    ''' element's own Selected flag.
    ''' </summary>
    Public Sub ReverseSelection()
        Dim w As Surface

        For Each w In model.Elements.Walls
            If w.Show Then
                Dim p As Panel
                For Each p In w.Elements.Panels
                    ' Example: panel A selected and B not; A is subtracted and B added, so
                    ' Selection ends on B or on the last element added after it.
                    If p.Selected Then
                        SelectPanel(p, SelectionModeType.SubtractFromSeleciton)
                    Else
                        SelectPanel(p, SelectionModeType.AddToSelection)
                    End If
                Next
                Dim b As Body
                For Each b In w.Elements.Bodies
                    If b.Selected Then
                        SelectBody(b, SelectionModeType.SubtractFromSeleciton)
                    Else
                        SelectBody(b, SelectionModeType.AddToSelection)
                    End If
                Next
            End If
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Adds the panels and bodies of shown walls whose materials are exactly the given objects;
    ''' nothing is cleared first.
    ''' </summary>
    Public Sub SelectByMaterial(ByVal matSh As SimpleMaterial, ByVal matB As SimpleMaterial, ByVal matSl As SimpleMaterial)

        Dim w As Surface
        For Each w In model.Elements.Walls
            If w.Show Then
                ' With matSh set to Nothing, panels are skipped and only bodies can match.
                If matSh IsNot Nothing Then
                    Dim p As Panel
                    For Each p In w.Elements.Panels
                        ' Materials are compared by reference with Is, and And evaluates all three
                        ' tests; a panel matches only when its bending, shearing and sliding
                        ' materials are these same objects.
                        If p.matBending Is matB And p.matShearing Is matSh And p.matSliding Is matSl Then
                            SelectPanel(p, SelectionModeType.AddToSelection)
                        End If
                    Next
                End If

                Dim b As Body
                For Each b In w.Elements.Bodies
                    ' Bodies are matched on bending and sliding materials only; matSh plays no
                    ' part for them.
                    If b.matBending Is matB And b.matSliding Is matSl Then
                        SelectBody(b, SelectionModeType.AddToSelection)
                    End If
                Next
            End If
        Next
        model.RigeneraTutto(False)
    End Sub


    ''' <summary>
    ''' Adds the panels and bodies of shown walls whose GetThickness equals t.
    ''' </summary>
    Public Sub SelectByThickness(ByVal t As Single)

        Dim w As Surface
        For Each w In model.Elements.Walls
            If w.Show Then
                Dim p As Panel
                For Each p In w.Elements.Panels
                    ' Exact Single equality: a panel matches only when GetThickness returns the
                    ' same value bit for bit as t.
                    If p.GetThickness = t Then
                        SelectPanel(p, SelectionModeType.AddToSelection)
                    End If
                Next

                Dim b As Body
                For Each b In w.Elements.Bodies
                    If b.GetThickness = t Then
                        SelectBody(b, SelectionModeType.AddToSelection)
                    End If
                Next
            End If
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Adds with sel True, or removes with sel False, the panels and bodies of one wall, regardless
    ''' of its Show flag, then regenerates the model.
    ''' </summary>
    Public Sub SelectElementsInWall(ByVal w As Surface, Optional ByVal sel As Boolean = True)
        Dim p As Panel
        Dim b As Body
        If sel Then
            For Each p In w.Elements.Panels
                SelectPanel(p, SelectionModeType.AddToSelection)
            Next
            For Each b In w.Elements.Bodies
                SelectBody(b, SelectionModeType.AddToSelection)
            Next
        Else
            For Each p In w.Elements.Panels
                SelectPanel(p, SelectionModeType.SubtractFromSeleciton)
            Next
            For Each b In w.Elements.Bodies
                SelectBody(b, SelectionModeType.SubtractFromSeleciton)
            Next
        End If
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Adds the panels, bodies and restraints of one wall whose nodes all have x not greater than
    ''' the limit; the wall's Show flag is not checked.
    ''' </summary>
    Public Sub SelectXLessThan(ByVal x As Single, ByVal w As Surface)
        Dim p As Panel
        Dim b As Body
        Dim r As Restraint


        Dim InRange As Boolean
        Dim i As Integer
        For Each p In w.Elements.Panels
            InRange = False
            For i = 0 To p.nNodes - 1
                ' InRange turns True as soon as one node lies beyond the limit, and that rules the
                ' element out.
                If p.Node(i).x > x Then
                    InRange = True
                    Exit For
                End If
            Next
            ' Example: limit 2 and node x values 0, 1, 2 give a selected panel; one node at 2.5
            ' excludes it. An element with no nodes is selected, since the loop never runs.
            If InRange = False Then
                SelectPanel(p, SelectionModeType.AddToSelection)
            End If
        Next
        For Each b In w.Elements.Bodies
            InRange = False
            For i = 0 To b.nNodes - 1
                If b.Node(i).x > x Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectBody(b, SelectionModeType.AddToSelection)
            End If
        Next
        For Each r In w.Elements.Restraints
            InRange = False
            For i = 0 To r.nNodes - 1
                If r.Node(i).x > x Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectRestraint(r, SelectionModeType.AddToSelection)
            End If
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Same as SelectXLessThan, testing each node's y against the limit.
    ''' </summary>
    Public Sub SelectYLessThan(ByVal y As Single, ByVal w As Surface)
        Dim p As Panel
        Dim b As Body
        Dim r As Restraint


        Dim InRange As Boolean
        Dim i As Integer
        For Each p In w.Elements.Panels
            InRange = False
            For i = 0 To p.nNodes - 1
                If p.Node(i).y > y Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectPanel(p, SelectionModeType.AddToSelection)
            End If
        Next
        For Each b In w.Elements.Bodies
            InRange = False
            For i = 0 To b.nNodes - 1
                If b.Node(i).y > y Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectBody(b, SelectionModeType.AddToSelection)
            End If
        Next
        For Each r In w.Elements.Restraints
            InRange = False
            For i = 0 To r.nNodes - 1
                If r.Node(i).y > y Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectRestraint(r, SelectionModeType.AddToSelection)
            End If
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Same as SelectXLessThan, testing each node's z against the limit.
    ''' </summary>
    Public Sub SelectZLessThan(ByVal z As Single, ByVal w As Surface)
        Dim p As Panel
        Dim b As Body
        Dim r As Restraint


        Dim InRange As Boolean
        Dim i As Integer
        For Each p In w.Elements.Panels
            InRange = False
            For i = 0 To p.nNodes - 1
                If p.Node(i).z > z Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectPanel(p, SelectionModeType.AddToSelection)
            End If
        Next
        For Each b In w.Elements.Bodies
            InRange = False
            For i = 0 To b.nNodes - 1
                If b.Node(i).z > z Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectBody(b, SelectionModeType.AddToSelection)
            End If
        Next
        For Each r In w.Elements.Restraints
            InRange = False
            For i = 0 To r.nNodes - 1
                If r.Node(i).z > z Then
                    InRange = True
                    Exit For
                End If
            Next
            If InRange = False Then
                SelectRestraint(r, SelectionModeType.AddToSelection)
            End If
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Deletes the selected panels, bodies and restraints from their walls, then empties the group
    ''' and regenerates; other selected kinds are not removed from the model, but they leave the
    ''' group.
    ''' </summary>
    Public Sub RemoveSelection()
        Dim p As Panel
        Dim b As Body
        Dim r As Restraint

        Dim i As Integer
        ' Walks each list from its last index down, so indexes still to visit stay valid if a
        ' removal also shortens the list.
        For i = MultipleSelection.Panels.Count - 1 To 0 Step -1
            p = MultipleSelection.Panels.PanelCollection(i)
            p.Wall.RemovePanel(p, True)
        Next
        'eliminazione dei rigidi solitari e non...
        For i = MultipleSelection.Bodies.Count - 1 To 0 Step -1
            b = MultipleSelection.Bodies.BodyCollection(i)
            b.Wall.RemoveBody(b, True)
        Next
        For i = MultipleSelection.Restraints.Count - 1 To 0 Step -1
            r = MultipleSelection.Restraints.RestraintCollection(i)
            r.Wall.RemoveRestraint(r, True)
        Next
        ' Clear runs after the loops, since they read the group's lists by index.
        MultipleSelection.Clear()
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Replaces the selection with each panel of the given wall, regardless of its Show flag.
    ''' </summary>
    Public Sub SelectAllPanelsIn(ByVal w As Surface)
        UnselectAll()
        Dim p As Panel
        For Each p In w.Elements.Panels
            SelectPanel(p, SelectionModeType.AddToSelection)
        Next
        model.RigeneraTutto(False)
    End Sub

    ''' <summary>
    ''' Grows the selection from the current panel in one direction. The current element has to
    ''' exist and be a panel, otherwise a localized message is shown and nothing changes. Each step
    ''' of the overload returns the next panel, and the loop ends when it returns Nothing.
    ''' </summary>
    Public Sub ExtendSelection(ByVal dir As Integer, ByVal verse As Integer)
        If model.Selector.Selection Is Nothing Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("ModelSelector_selectneed1", MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        If model.Selector.Selection.Type <> ElementType.Panel Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("ModelSelector_selectneed2", MsgBoxStyle.OkOnly, "3DMacro")
            Exit Sub
        End If
        Dim p As Panel = model.Selector.Selection.GetAsPanel
        Dim c As Panel = p
        ' c starts as the selected panel and is replaced by each neighbour found, so the walk goes
        ' on from the newest panel.
        Do Until c Is Nothing
            c = ExtendSelection(c, dir, verse)
        Loop
    End Sub

    ''' <summary>
    ''' One step of the walk. It finds p's edge facing dir and verse, selects each panel of p's wall
    ''' that shares both edge nodes, and returns the newest panel in the group; it returns Nothing
    ''' when there is no such edge or no other panel.
    ''' </summary>
    Public Function ExtendSelection(ByVal p As Panel, ByVal dir As Integer, ByVal verse As Integer) As Panel

        'restituisce nothing quando falliscono tutte le condizioni

        Dim i As Integer = p.FindEdgeTowards(dir, verse)
        ' A negative index from FindEdgeTowards means p has no edge in that direction.
        If i < 0 Then
            Return Nothing
        End If
        ' The edge runs from node i to the node at NextNodeIndex(i).
        Dim n1 As Node = p.Node(i)
        Dim n2 As Node = p.Node(p.NextNodeIndex(i))

        ' p itself holds both nodes and is counted, so a count of 1 means no neighbour shares the
        ' edge.
        If SelectPanel(p.Wall, n1, n2) <= 1 Then Return Nothing
        ' The last entry of the group's Panels list is taken as the neighbour just added. Example:
        ' p and q share the edge; the count is 2 and q, appended by SelectPanel, is returned as
        ' the next start.
        Return model.Selector.MultipleSelection.Panels.PanelCollection(model.Selector.MultipleSelection.Panels.Count - 1)
    End Function

    ''' <summary>
    ''' Selects each panel of w that has both n1 and n2 and returns how many matched, already
    ''' selected ones included; this overload is chosen over the mode-taking one by its argument
    ''' types.
    ''' </summary>
    Function SelectPanel(ByVal w As Surface, ByVal n1 As Node, ByVal n2 As Node) As Integer
        'seleziona il panel, ritorna il numero di pannelli
        'effettivamente selezionati.
        'Se quindi = 0 => nothing
        Dim p As Panel
        Dim count As Integer = 0

        For Each p In w.Elements.Panels
            ' And evaluates both HasNode calls; a panel must contain both nodes to count.
            If p.HasNode(n1) And p.HasNode(n2) Then
                SelectPanel(p, SelectionModeType.AddToSelection)
                count = count + 1
            End If
        Next
        ' Uses RidisegnaTutto instead of the RigeneraTutto(False) call made by the bulk methods
        ' above.
        model.RidisegnaTutto()
        Return count
    End Function

    ''' <summary>
    ''' Same as the panel overload for the wall's quads: each quad holding both nodes is added and
    ''' counted, then the model is redrawn.
    ''' </summary>
    Function SelectQuad(ByVal w As Surface, ByVal n1 As Node, ByVal n2 As Node) As Integer
        'seleziona il quad, ritorna il numero di quad
        'effettivamente selezionati.
        'Se quindi = 0 => nothing
        Dim q As Quad
        Dim count As Integer = 0

        For Each q In w.Elements.Quads
            If q.HasNode(n1) And q.HasNode(n2) Then
                SelectQuad(q, SelectionModeType.AddToSelection)
                count = count + 1
            End If
        Next
        model.RidisegnaTutto()
        Return count
    End Function

    ''' <summary>
    ''' Same as the panel overload for the wall's vertexes: each vertex holding both nodes is added
    ''' and counted, then the model is redrawn.
    ''' </summary>
    Function SelectVertex(ByVal w As Surface, ByVal n1 As Node, ByVal n2 As Node) As Integer
        'seleziona il vertex, ritorna il numero di vertex
        'effettivamente selezionati.
        'Se quindi = 0 => nothing
        Dim v As Vertex
        Dim count As Integer = 0

        For Each v In w.Elements.Vertexes
            If v.HasNode(n1) And v.HasNode(n2) Then
                SelectVertex(v, SelectionModeType.AddToSelection)
                count = count + 1
            End If
        Next
        model.RidisegnaTutto()
        Return count
    End Function


End Class
