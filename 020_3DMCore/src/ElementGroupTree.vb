' Builds and fills a Windows Forms tree for one element group. The structure has a group node,
' then one folder for each element kind the group contains, then one leaf for each element. Either
' constructor stores the group and its model, attaches the group node to a view or a parent node,
' and calls CreateNodes. CreateNodes makes the folders first and then passes every collection
' through the typed AddToTree overloads. Each overload checks its kind's folder field and hands
' the element to a two-argument overload, which adds the tagged leaf. Because the folder fields
' are shared between CreateNodes and the overloads, a later AddToTree call can only place elements
' whose folder was made by the last build.
Imports lang3dm

Public Class ElementGroupTree
    ''' <summary>
    ''' The group whose collections are read when the folders and leaves are built; the group node's
    ''' text and tag come from its Name.
    ''' </summary>
    Public ElementGroup As ElementGroup
    ''' <summary>
    ''' Copied from the group in both constructors; no other member of this class reads it.
    ''' </summary>
    Public model As Model

    ''' <summary>
    ''' Set to the view only by AddGroupToTreeView; AddGroupToTreeNode sets it to Nothing, so it
    ''' shows which of the two ways the group node was attached.
    ''' </summary>
    Public TreeViewGroup As System.Windows.Forms.TreeView
    ''' <summary>
    ''' Parent of every folder. While it is set, AddGroupToTreeNode will not build again.
    ''' </summary>
    Public TreeNodeGroup As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Folder fields. Each one is set to Nothing when its collection is empty as CreateNodes runs,
    ''' and a new folder is added only while the field is Nothing. Panels also takes quads, vertices
    ''' and all three body kinds, and Nodes also takes surfaces.
    ''' </summary>
    Public TreeNodePanels As System.Windows.Forms.TreeNode
    Public TreeNodeFrames As System.Windows.Forms.TreeNode
    Public TreeNodeCorners As System.Windows.Forms.TreeNode
    Public TreeNodeInterfaces As System.Windows.Forms.TreeNode
    Public TreeNodeRestraints As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' This folder holds the LineFoundation items from the group's GRestraints collection.
    ''' </summary>
    Public TreeNodeGRestraints As System.Windows.Forms.TreeNode
    Public TreeNodeNodes As System.Windows.Forms.TreeNode
    Public TreeNodeSprings As System.Windows.Forms.TreeNode
    Public TreeNodeJoints As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Holds the Section items from the group's FrameSections collection.
    ''' </summary>
    Public TreeNodeFrameSections As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Holds sub-groups, each one shown as a single leaf.
    ''' </summary>
    Public TreeNodeGroups As System.Windows.Forms.TreeNode
    Public TreeNodeLoadElements As System.Windows.Forms.TreeNode
    Public TreeNodeFloorLoads As System.Windows.Forms.TreeNode
    Public TreeNodeLineLoads As System.Windows.Forms.TreeNode
    Public TreeNodeLoadCombos As System.Windows.Forms.TreeNode
    Public TreeNodeNLinks As System.Windows.Forms.TreeNode
    Public TreeNodePilasters As System.Windows.Forms.TreeNode

    ''' <summary>
    ''' group must not be Nothing, since its model is read at once. A Nothing tn is accepted and
    ''' just leaves the tree unbuilt.
    ''' </summary>
    Public Sub New(ByVal group As ElementGroup, ByVal tn As System.Windows.Forms.TreeNode)
        Me.ElementGroup = group
        Me.model = Me.ElementGroup.model
        AddGroupToTreeNode(tn)
    End Sub
    ''' <summary>
    ''' Unlike the TreeNode path, this always adds a new group node to tv, so tv must not be
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal group As ElementGroup, ByVal tv As System.Windows.Forms.TreeView)
        Me.ElementGroup = group
        Me.model = Me.ElementGroup.model
        AddGroupToTreeView(tv)
    End Sub

    ''' <summary>
    ''' This path has no guard against repeated calls, so each call adds a further top-level node
    ''' for the group to tv and builds folders under that new node.
    ''' </summary>
    Public Sub AddGroupToTreeView(ByVal tv As System.Windows.Forms.TreeView)
        TreeViewGroup = tv
        ' Nodes.Add with a string returns the node it creates, which becomes the group node.
        TreeNodeGroup = tv.Nodes.Add(Me.ElementGroup.Name)
        TreeNodeGroup.Tag = New TreeNodeTag(Me.ElementGroup, Me.ElementGroup.Name)
        ' The group node keeps icon 3 whether or not it is selected, unlike the folders, which
        ' switch between icons 7 and 8.
        TreeNodeGroup.ImageIndex = 3
        TreeNodeGroup.SelectedImageIndex = 3

        CreateNodes()
    End Sub

    Public Sub AddGroupToTreeNode(ByVal tn As System.Windows.Forms.TreeNode)
        ' This is cleared before the guard, so even a call that builds nothing marks the tree as
        ' attached to a node rather than a view.
        TreeViewGroup = Nothing
        ' Acts only the first time and only with a parent node. A second call, or a Nothing
        ' parent, builds nothing, and TreeNodeGroup stays Nothing. Every AddToTree call then does
        ' nothing because no folder exists.
        If TreeNodeGroup Is Nothing AndAlso tn IsNot Nothing Then
            ' The group node becomes a child of tn rather than a top-level node of a view.
            TreeNodeGroup = tn.Nodes.Add(Me.ElementGroup.Name)
            TreeNodeGroup.Tag = New TreeNodeTag(Me.ElementGroup, Me.ElementGroup.Name)
            TreeNodeGroup.ImageIndex = 3
            TreeNodeGroup.SelectedImageIndex = 3

            CreateNodes()
        End If
    End Sub

    ''' <summary>
    ''' Folders are created only for element kinds the group actually contains, in this fixed order,
    ''' which is the order they appear under the group node. The AddToTree overloads below drop any
    ''' element whose folder is Nothing, so the folders must exist before the element loops run.
    ''' </summary>
    Private Sub CreateNodes()

        ' Children of the group node are rebuilt from scratch here.
        TreeNodeGroup.Nodes.Clear()

        ' For example, take a group with three nodes and no panels. This branch adds the Nodes
        ' folder, and the next block sets TreeNodePanels to Nothing. The three node leaves then
        ' appear, but any panel, quad, vertex or body passed to AddToTree later is dropped.
        If Me.ElementGroup.Nodes.Count = 0 Then
            TreeNodeNodes = Nothing
        ElseIf TreeNodeNodes Is Nothing Then
            ' The folder's text comes from the language dictionary by section and key. Its tag
            ' keeps that section and key instead of an element, which tells folder nodes apart
            ' from element leaves.
            TreeNodeNodes = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg001")) 'Nodes
            TreeNodeNodes.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg001", "", Nothing, "")
            ' Folders switch between icons 7 (not selected) and 8 (selected), while leaves use
            ' their element's icon for both states.
            TreeNodeNodes.ImageIndex = 7
            TreeNodeNodes.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.Panels.Count() = 0 Then
            TreeNodePanels = Nothing
        ElseIf TreeNodePanels Is Nothing Then
            TreeNodePanels = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg002")) 'Panels
            TreeNodePanels.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg002", "", Nothing, "")
            TreeNodePanels.ImageIndex = 7
            TreeNodePanels.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.Frames.Count = 0 Then
            TreeNodeFrames = Nothing
        ElseIf TreeNodeFrames Is Nothing Then
            TreeNodeFrames = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg003")) 'Frames
            TreeNodeFrames.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg003", "", Nothing, "")
            TreeNodeFrames.ImageIndex = 7
            TreeNodeFrames.SelectedImageIndex = 8
        End If

        ' The position of this block puts Pilasters after Frames under the group node. The order
        ' of the If blocks, not the message key, decides where each folder appears.
        If Me.ElementGroup.Pilasters.Count = 0 Then
            TreeNodePilasters = Nothing
        ElseIf TreeNodePilasters Is Nothing Then
            TreeNodePilasters = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg004")) 'Pilasters
            TreeNodePilasters.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg004", "", Nothing, "")
            TreeNodePilasters.ImageIndex = 7
            TreeNodePilasters.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.NLinks.Count = 0 Then
            TreeNodeNLinks = Nothing
        ElseIf TreeNodeNLinks Is Nothing Then
            ' The key Msg016 is out of numeric order with the keys nearby. Only the key selects
            ' the text, so changing the block's position changes nothing in the label.
            TreeNodeNLinks = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg016")) 'Links 
            TreeNodeNLinks.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg016", "", Nothing, "")
            TreeNodeNLinks.ImageIndex = 7
            TreeNodeNLinks.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.GRestraints.Count = 0 Then
            TreeNodeGRestraints = Nothing
        ElseIf TreeNodeGRestraints Is Nothing Then
            ' This folder is created when GRestraints is not empty, and the loop further down
            ' fills it with LineFoundation items.
            TreeNodeGRestraints = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg006")) 'Line Restraints
            TreeNodeGRestraints.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg006", "", Nothing, "")
            TreeNodeGRestraints.ImageIndex = 7
            TreeNodeGRestraints.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.Restraints.Count = 0 Then
            TreeNodeRestraints = Nothing
        ElseIf TreeNodeRestraints Is Nothing Then
            TreeNodeRestraints = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg007")) 'Restraints
            TreeNodeRestraints.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg007", "", Nothing, "")
            TreeNodeRestraints.ImageIndex = 7
            TreeNodeRestraints.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.Interfaces.Count = 0 Then
            TreeNodeInterfaces = Nothing
        ElseIf TreeNodeInterfaces Is Nothing Then
            TreeNodeInterfaces = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg008")) 'Interfaces
            TreeNodeInterfaces.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg008", "", Nothing, "")
            TreeNodeInterfaces.ImageIndex = 7
            TreeNodeInterfaces.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.Joints.Count = 0 Then
            TreeNodeJoints = Nothing
        ElseIf TreeNodeJoints Is Nothing Then
            TreeNodeJoints = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg009")) 'Joints
            TreeNodeJoints.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg009", "", Nothing, "")
            TreeNodeJoints.ImageIndex = 7
            TreeNodeJoints.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.Springs.Count = 0 Then
            TreeNodeSprings = Nothing
        ElseIf TreeNodeSprings Is Nothing Then
            ' Springs uses key Msg017, so renumbering keys here must stay in step with the
            ' dictionary entries.
            TreeNodeSprings = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg017")) 'Springs
            TreeNodeSprings.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg017", "", Nothing, "")
            TreeNodeSprings.ImageIndex = 7
            TreeNodeSprings.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.FrameSections.Count = 0 Then
            TreeNodeFrameSections = Nothing
        ElseIf TreeNodeFrameSections Is Nothing Then
            TreeNodeFrameSections = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg010")) 'Frame Profiles
            TreeNodeFrameSections.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg010", "", Nothing, "")
            TreeNodeFrameSections.ImageIndex = 7
            TreeNodeFrameSections.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.Groups.Count = 0 Then
            TreeNodeGroups = Nothing
        ElseIf TreeNodeGroups Is Nothing Then
            TreeNodeGroups = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg011")) 'Groups
            TreeNodeGroups.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg011", "", Nothing, "")
            TreeNodeGroups.ImageIndex = 7
            TreeNodeGroups.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.LoadElements.Count = 0 Then
            TreeNodeLoadElements = Nothing
        ElseIf TreeNodeLoadElements Is Nothing Then
            TreeNodeLoadElements = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg012")) 'Load Elements
            TreeNodeLoadElements.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg012", "", Nothing, "")
            TreeNodeLoadElements.ImageIndex = 7
            TreeNodeLoadElements.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.FloorLoads.Count = 0 Then
            TreeNodeFloorLoads = Nothing
        ElseIf TreeNodeFloorLoads Is Nothing Then
            TreeNodeFloorLoads = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg013")) 'FloorLoad
            TreeNodeFloorLoads.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg013", "", Nothing, "")
            TreeNodeFloorLoads.ImageIndex = 7
            TreeNodeFloorLoads.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.LineLoads.Count = 0 Then
            TreeNodeLineLoads = Nothing
        ElseIf TreeNodeLineLoads Is Nothing Then
            TreeNodeLineLoads = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg014")) 'LineLoad
            TreeNodeLineLoads.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg014", "", Nothing, "")
            TreeNodeLineLoads.ImageIndex = 7
            TreeNodeLineLoads.SelectedImageIndex = 8
        End If

        If Me.ElementGroup.LoadCombos.Count = 0 Then
            TreeNodeLoadCombos = Nothing
        ElseIf TreeNodeLoadCombos Is Nothing Then
            TreeNodeLoadCombos = TreeNodeGroup.Nodes.Add(Language.GetFromDictionary("ElementGroupTree", "ElementGroupTree_Msg015")) 'Load Combinations
            TreeNodeLoadCombos.Tag = New TreeNodeTag("ElementGroupTree", "ElementGroupTree_Msg015", "", Nothing, "")
            TreeNodeLoadCombos.ImageIndex = 7
            TreeNodeLoadCombos.SelectedImageIndex = 8
        End If

        ' The element loops run only after all folders exist. Their order sets the order of leaves
        ' inside a shared folder. For example, in the Panels folder the panels come first, then
        ' bodies, simple bodies and compound bodies.
        For Each n As Node In Me.ElementGroup.Nodes
            AddToTree(n)
        Next
        For Each p As Panel In Me.ElementGroup.Panels
            AddToTree(p)
        Next
        ' Bodies of every kind go under the Panels folder. When the group has no panels, that
        ' folder is Nothing and the bodies are not shown.
        For Each b As Body In Me.ElementGroup.Bodies
            AddToTree(b)
        Next
        For Each b As SimpleBody In Me.ElementGroup.SimpleBodies
            AddToTree(b)
        Next
        For Each b As CompoundBody In Me.ElementGroup.CompoundBodies
            AddToTree(b)
        Next
        For Each f As Frame In Me.ElementGroup.Frames
            AddToTree(f)
        Next
        For Each p As Pilaster In Me.ElementGroup.Pilasters
            AddToTree(p)
        Next
        For Each i As _Interface In Me.ElementGroup.Interfaces
            AddToTree(i)
        Next
        For Each r As Restraint In Me.ElementGroup.Restraints
            AddToTree(r)
        Next
        ' Items of GRestraints are typed as LineFoundation, so they go through the LineFoundation
        ' overload into the GRestraints folder.
        For Each gr As LineFoundation In Me.ElementGroup.GRestraints
            AddToTree(gr)
        Next
        For Each p As NLink In Me.ElementGroup.NLinks
            AddToTree(p)
        Next
        For Each j As Joint In Me.ElementGroup.Joints
            AddToTree(j)
        Next
        For Each s As Spring In Me.ElementGroup.Springs
            AddToTree(s)
        Next
        For Each f As Section In Me.ElementGroup.FrameSections
            AddToTree(f)
        Next
        ' Each sub-group becomes one leaf under the Groups folder; its own collections are not
        ' expanded by this loop.
        For Each eg As ElementGroup In Me.ElementGroup.Groups
            AddToTree(eg)
        Next
        For Each le As LoadElement In Me.ElementGroup.LoadElements
            AddToTree(le)
        Next
        For Each l As FloorLoad In Me.ElementGroup.FloorLoads
            AddToTree(l)
        Next
        For Each l As LineLoad In Me.ElementGroup.LineLoads
            AddToTree(l)
        Next
        For Each lc As LoadCombo In Me.ElementGroup.LoadCombos
            AddToTree(lc)
        Next
    End Sub

    ''' <summary>
    ''' These overloads route each element kind to its folder. If that kind's folder was not
    ''' created, the element is silently skipped, so an element added after construction appears
    ''' only if its kind was already present.
    ''' </summary>
    Public Sub AddToTree(ByVal p As Panel)
        ' The null check on the folder is the only guard, so the Panel is dropped without notice
        ' when the group had no panels at build time.
        If TreeNodePanels IsNot Nothing Then
            AddToTree(p, TreeNodePanels)
        End If
    End Sub
    Public Sub AddToTree(ByVal p As Pilaster)
        If TreeNodePilasters IsNot Nothing Then
            AddToTree(p, TreeNodePilasters)
        End If
    End Sub
    ''' <summary>
    ''' Quads and vertices share the Panels folder.
    ''' </summary>
    Public Sub AddToTree(ByVal p As Quad)
        ' Quads are not looped over in CreateNodes. They reach the tree only when a caller passes
        ' them in directly.
        If TreeNodePanels IsNot Nothing Then
            AddToTree(p, TreeNodePanels)
        End If
    End Sub
    ''' <summary>
    ''' Like quads, vertices appear only through a direct call, and only when the Panels folder
    ''' exists.
    ''' </summary>
    Public Sub AddToTree(ByVal p As Vertex)
        If TreeNodePanels IsNot Nothing Then
            AddToTree(p, TreeNodePanels)
        End If
    End Sub
    Public Sub AddToTree(ByVal b As Body)
        If TreeNodePanels IsNot Nothing Then
            AddToTree(b, TreeNodePanels)
        End If
    End Sub
    Public Sub AddToTree(ByVal b As SimpleBody)
        If TreeNodePanels IsNot Nothing Then
            AddToTree(b, TreeNodePanels)
        End If
    End Sub
    Public Sub AddToTree(ByVal b As CompoundBody)
        If TreeNodePanels IsNot Nothing Then
            AddToTree(b, TreeNodePanels)
        End If
    End Sub
    Public Sub AddToTree(ByVal f As Frame)
        If TreeNodeFrames IsNot Nothing Then
            AddToTree(f, TreeNodeFrames)
        End If
    End Sub
    Public Sub AddToTree(ByVal i As _Interface)
        If TreeNodeInterfaces IsNot Nothing Then
            AddToTree(i, TreeNodeInterfaces)
        End If
    End Sub
    Public Sub AddToTree(ByVal r As Restraint)
        If TreeNodeRestraints IsNot Nothing Then
            AddToTree(r, TreeNodeRestraints)
        End If
    End Sub
    ''' <summary>
    ''' LineFoundation items go to the folder built from GRestraints, whose label key is Msg006.
    ''' </summary>
    Public Sub AddToTree(ByVal gr As LineFoundation)
        If TreeNodeGRestraints IsNot Nothing Then
            AddToTree(gr, TreeNodeGRestraints)
        End If
    End Sub
    Public Sub AddToTree(ByVal n As Node)
        If TreeNodeNodes IsNot Nothing Then
            AddToTree(n, TreeNodeNodes)
        End If
    End Sub
    ''' <summary>
    ''' Surfaces are listed under the Nodes folder.
    ''' </summary>
    Public Sub AddToTree(ByVal w As Surface)
        ' Surfaces need a Nodes folder, which exists only when the group has at least one Node.
        ' CreateNodes does not loop over surfaces.
        If TreeNodeNodes IsNot Nothing Then
            AddToTree(w, TreeNodeNodes)
        End If
    End Sub
    Public Sub AddToTree(ByVal j As Joint)
        If TreeNodeJoints IsNot Nothing Then
            AddToTree(j, TreeNodeJoints)
        End If
    End Sub
    Public Sub AddToTree(ByVal s As Spring)
        If TreeNodeSprings IsNot Nothing Then
            AddToTree(s, TreeNodeSprings)
        End If
    End Sub
    ''' <summary>
    ''' Section items go to the folder built from the group's FrameSections collection.
    ''' </summary>
    Public Sub AddToTree(ByVal fs As Section)
        If TreeNodeFrameSections IsNot Nothing Then
            AddToTree(fs, TreeNodeFrameSections)
        End If
    End Sub
    ''' <summary>
    ''' A sub-group is added as one leaf and is not given its own ElementGroupTree here.
    ''' </summary>
    Public Sub AddToTree(ByVal gr As ElementGroup)
        If TreeNodeGroups IsNot Nothing Then
            AddToTree(gr, TreeNodeGroups)
        End If
    End Sub
    Public Sub AddToTree(ByVal le As LoadElement)
        If TreeNodeLoadElements IsNot Nothing Then
            AddToTree(le, TreeNodeLoadElements)
        End If
    End Sub
    Public Sub AddToTree(ByVal fl As FloorLoad)
        If TreeNodeFloorLoads IsNot Nothing Then
            AddToTree(fl, TreeNodeFloorLoads)
        End If
    End Sub
    Public Sub AddToTree(ByVal ll As LineLoad)
        If TreeNodeLineLoads IsNot Nothing Then
            AddToTree(ll, TreeNodeLineLoads)
        End If
    End Sub
    Public Sub AddToTree(ByVal lc As LoadCombo)
        If TreeNodeLoadCombos IsNot Nothing Then
            AddToTree(lc, TreeNodeLoadCombos)
        End If
    End Sub
    Public Sub AddToTree(ByVal p As NLink)
        If TreeNodeNLinks IsNot Nothing Then
            AddToTree(p, TreeNodeNLinks)
        End If
    End Sub

    ''' <summary>
    ''' The leaf uses the same icon whether selected or not. Its tag carries the element itself, so
    ''' handlers working from the tree node can reach the element.
    ''' </summary>
    Public Sub AddToTree(ByVal e As Element, ByVal tn As System.Windows.Forms.TreeNode)
        ' tn must not be Nothing. The typed overloads ensure this by checking their folder, so a
        ' direct caller must check it too.
        Dim tnTemp As System.Windows.Forms.TreeNode

        ' ElementName(False) gives the leaf's text, and the same call is made again below to label
        ' the tag.
        tnTemp = tn.Nodes.Add(e.ElementName(False))
        ' The element's IconIndex is used for both the normal and the selected state, so selecting
        ' a leaf does not change its icon.
        tnTemp.ImageIndex = e.IconIndex
        tnTemp.SelectedImageIndex = e.IconIndex
        tnTemp.Tag = New TreeNodeTag(e, e.ElementName(False))
    End Sub
    ''' <summary>
    ''' Pastable formats use their own Name and Icon instead of ElementName and IconIndex.
    ''' </summary>
    Public Sub AddToTree(ByVal e As PastableFormat, ByVal tn As System.Windows.Forms.TreeNode)
        Dim tnTemp As System.Windows.Forms.TreeNode

        ' The leaf's text is the format's Name, and that same Name is stored in the tag beside the
        ' format.
        tnTemp = tn.Nodes.Add(e.Name)
        ' Icon is used for both states, just as IconIndex is for elements.
        tnTemp.ImageIndex = e.Icon
        tnTemp.SelectedImageIndex = e.Icon
        tnTemp.Tag = New TreeNodeTag(e, e.Name)
    End Sub
End Class
