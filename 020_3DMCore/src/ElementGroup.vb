' Keeps a named set of model elements, with one typed collection per element kind, and provides
' the operations a selection or a saved group needs on them. The typed Add and RemoveFromGroup
' overloads change a collection and, when they exist, the two ElementGroupTree mirrors together. A
' member's index in its collection must therefore match its child index under the matching tree
' node. Serialize and inSerialize store the name, type, custom flag, outline points and several
' member kinds as tagged binary records, and resolve members back through model.Elements by wall
' and position indices. The geometric helpers project panel and body nodes into the owning wall's
' local reference system to get bounding rectangles, boundary edges, rectangularity and overlap
' with other groups on the same wall.
Imports System.IO
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Color
Imports System.Uri
Imports BaseLyr
Imports BelleLio.Geometry
Imports lang3dm

''' <summary>
''' The base ComplementaryElement supplies the GetWallName and ShowProps behaviour that the
''' overrides below fall back to or extend through MyBase.
''' </summary>
Public Class ElementGroup
    Inherits ComplementaryElement


#Region "       campi ed inizializzazioni"

    ''' <summary>
    ''' Tag bytes that prefix each record in the binary group section. inSerialize dispatches on
    ''' them and throws on any byte it does not list, so a value must not be renumbered or reused
    ''' once saved data exists.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_PANELS As Byte = 3
    Private Const BFILE_BODIES As Byte = 4
    Private Const BFILE_CORNERS As Byte = 5
    Private Const BFILE_INTERFACES As Byte = 6
    Private Const BFILE_RESTRAINTS As Byte = 7
    Private Const BFILE_NODES As Byte = 8
    Private Const BFILE_WALLS As Byte = 9
    Private Const BFILE_SPRINGS As Byte = 10
    Private Const BFILE_JOINTS As Byte = 11
    Private Const BFILE_FRAMESECTIONS As Byte = 12
    Private Const BFILE_GROUPS As Byte = 13
    Private Const BFILE_FRAMES As Byte = 14
    Private Const BFILE_COMPOUNDBODIES As Byte = 15
    Private Const BFILE_NLINKS As Byte = 16
    Private Const BFILE_TypeGroup As Byte = 17
    Private Const BFILE_GRestraints As Byte = 18
    Private Const BFILE_SimpleBodies As Byte = 19


    ''' <summary>
    ''' Each outline point is written as an X record followed at once by a Y record. The reader
    ''' keeps X in a temporary and creates the point only when the Y record arrives, so this pair
    ''' order is part of the format.
    ''' </summary>
    Private Const BFILE_POINT_X As Byte = 20
    Private Const BFILE_POINT_Y As Byte = 21
    Private Const BFILE_CUSTOM As Byte = 22

    ''' <summary>
    ''' Persisted under BFILE_CUSTOM by Serialize and restored verbatim by inSerialize.
    ''' </summary>
    Public Custom As Boolean = False
    ''' <summary>
    ''' Two-dimensional outline polygon of the group; points are rebuilt with z set to 0 on load.
    ''' GetExtremeAbscissa needs exactly four points, and IsGroupSuperposition treats the list as a
    ''' closed polygon whose last point joins the first.
    ''' </summary>
    Public Points As TDBPointCollection = New TDBPointCollection
    Public IsToUpdate As Boolean = False
    Public Panels As PanelCollection = New PanelCollection
    ''' <summary>
    ''' Quads and Vertexes get duplicate-checked adds and finders. Count, Clear, Sel, Serialize and
    ''' the list-view methods do not include them.
    ''' </summary>
    Public Quads As QuadCollection = New QuadCollection
    Public Vertexes As VertexCollection = New VertexCollection
    Public Bodies As BodyCollection = New BodyCollection
    Public Frames As FrameCollection = New FrameCollection
    Public Interfaces As InterfaceCollection = New InterfaceCollection
    Public Restraints As RestraintCollection = New RestraintCollection
    Public GRestraints As LineFoundationCollection = New LineFoundationCollection
    ''' <summary>
    ''' Nodes is the only collection filled through AddIfNotPresent; Add(Node) compares counts to
    ''' learn whether anything was added.
    ''' </summary>
    Public Nodes As NodeCollection = New NodeCollection
    Public Walls As WallCollection = New WallCollection
    Public Springs As SpringCollection = New SpringCollection
    Public Joints As JointCollection = New JointCollection
    Public FrameSections As PastableFormatCollection = New PastableFormatCollection
    ''' <summary>
    ''' Nested groups. Sel, and AddElementsToListView with ExpandGroups set, recurse into them.
    ''' Count and Clear treat each nested group as a single entry.
    ''' </summary>
    Public Groups As ElementGroupCollection = New ElementGroupCollection
    Public LoadElements As LoadElementCollection = New LoadElementCollection
    Public FloorLoads As FloorLoadCollection = New FloorLoadCollection
    Public LineLoads As LineLoadCollection = New LineLoadCollection
    Public LoadCombos As LoadComboCollection = New LoadComboCollection
    Public CompoundBodies As CompoundBodyCollection = New CompoundBodyCollection
    Public SimpleBodies As SimpleBodyCollection = New SimpleBodyCollection
    Public NLinks As NLinkCollection = New NLinkCollection
    Public Pilasters As PilasterCollection = New PilasterCollection

    ''' <summary>
    ''' Optional tree mirrors. When one is non-null, each typed Add appends the new member under its
    ''' kind node, and RemoveFromGroup deletes the child at the member's collection index. For that
    ''' reason, members must be added through these methods and not pushed straight into the
    ''' collections.
    ''' </summary>
    Public MainTreeNodes As ElementGroupTree
    Public OtherTreeNodes As ElementGroupTree
    Public DefResParTreeNode As TreeNode
    ''' <summary>
    ''' Created for groups that have a model index; the multiple-selection constructor leaves it
    ''' Nothing.
    ''' </summary>
    Public ResponseScheme As ElementGroupResponseScheme
    ''' <summary>
    ''' True only for the transient group built by New(m As Model). Remove reads it to pick the
    ''' prompt text and to decide whether to unregister the group from model.Elements.
    ''' </summary>
    Public IsMultipleSelection As Boolean
    ''' <summary>
    ''' Written to disk as its integer value (CInt on write, GetInteger on read), so TypeGroupEnum
    ''' numbers must stay fixed.
    ''' </summary>
    Public TypeGroup As TypeGroupEnum
    Public ForceUseLevel As TDBFloorLevel
    Public MultipleEventsFlexionalLimitRotation As Boolean
    Public MultipleEventsShearLimitRotation As Boolean
    Public MultipleEventsShearAndFlexionalLimitRotation As Boolean
    Public MultipleEventsShearLimitStrength As Boolean

    ''' <summary>
    ''' A wrapper pair that routes through the shared label tables below; text outside those tables
    ''' reads back as NotSpecified.
    ''' </summary>
    Public Function TypeGroupFromEnumToString() As String
        TypeGroupFromEnumToString = TypeGroupString(TypeGroup)
    End Function
    Public Sub TypeGroupFromStringToEnum(s As String)

        TypeGroup = TypeGroupStringToEnum(s)

    End Sub

    ''' <summary>
    ''' Maps a type to its display label. Interface and any unlisted value fall to Case Else and get
    ''' the same label as NotSpecified, so a round trip through TypeGroupStringToEnum turns
    ''' Interface into NotSpecified.
    ''' </summary>
    Public Shared Function TypeGroupString(TypeGroup As TypeGroupEnum) As String

        Select Case TypeGroup
            Case TypeGroupEnum.MaschioMurario
                TypeGroupString = "Maschio"
            Case TypeGroupEnum.FasciaMuraria
                TypeGroupString = "Fascia"
            Case TypeGroupEnum.NodeMurario
                TypeGroupString = "Nodo murario"
            Case TypeGroupEnum.Trave
                TypeGroupString = "Trave"
            Case TypeGroupEnum.Colonna
                TypeGroupString = "Colonna"
            Case TypeGroupEnum.Solaio
                TypeGroupString = "Solaio"
            Case TypeGroupEnum.NotSpecified
                TypeGroupString = "Non specificato"
            Case Else
                TypeGroupString = "Non specificato"
        End Select

    End Function
    ''' <summary>
    ''' Inverse of TypeGroupString. Any text other than the seven listed labels gives NotSpecified.
    ''' </summary>
    Public Shared Function TypeGroupStringToEnum(s As String) As TypeGroupEnum

        Select Case s
            Case "Maschio"
                TypeGroupStringToEnum = TypeGroupEnum.MaschioMurario
            Case "Fascia"
                TypeGroupStringToEnum = TypeGroupEnum.FasciaMuraria
            Case "Nodo murario"
                TypeGroupStringToEnum = TypeGroupEnum.NodeMurario
            Case "Trave"
                TypeGroupStringToEnum = TypeGroupEnum.Trave
            Case "Colonna"
                TypeGroupStringToEnum = TypeGroupEnum.Colonna
            Case "Solaio"
                TypeGroupStringToEnum = TypeGroupEnum.Solaio
            Case "Non specificato"
                TypeGroupStringToEnum = TypeGroupEnum.NotSpecified
            Case Else
                TypeGroupStringToEnum = TypeGroupEnum.NotSpecified

        End Select

    End Function
    ''' <summary>
    ''' Labels a group by the shared type of its direct subgroups. The first subgroup's type is the
    ''' reference, and the loop switches to NotSpecified at the first mismatch. For example, two
    ''' Trave subgroups give "Gruppo di Travi", while Trave plus Colonna gives "Gruppo di Elementi".
    ''' With no subgroups the result is "Non specificato", and subgroups that are all Interface
    ''' reach Case Else and get that same label.
    ''' </summary>
    Public Shared Function TypeGroupOfGroupsString(gr As ElementGroup) As String

        If gr.Groups Is Nothing Or gr.Groups.Count = 0 Then
            TypeGroupOfGroupsString = "Non specificato"
        Else
            Dim type As TypeGroupEnum = CType(gr.Groups.First, ElementGroup).TypeGroup
            For Each el As ElementGroup In gr.Groups
                If el.TypeGroup <> type Then
                    type = TypeGroupEnum.NotSpecified
                    Exit For
                End If
            Next

            Select Case type
                Case TypeGroupEnum.MaschioMurario
                    TypeGroupOfGroupsString = "Gruppo di Maschi"
                Case TypeGroupEnum.FasciaMuraria
                    TypeGroupOfGroupsString = "Gruppo di Fasce"
                Case TypeGroupEnum.NodeMurario
                    TypeGroupOfGroupsString = "Gruppo di Nodi murari"
                Case TypeGroupEnum.Trave
                    TypeGroupOfGroupsString = "Gruppo di Travi"
                Case TypeGroupEnum.Colonna
                    TypeGroupOfGroupsString = "Gruppo di Colonne"
                Case TypeGroupEnum.Solaio
                    TypeGroupOfGroupsString = "Gruppo di Solai"
                Case TypeGroupEnum.NotSpecified
                    TypeGroupOfGroupsString = "Gruppo di Elementi"
                Case Else
                    TypeGroupOfGroupsString = "Non specificato"
            End Select

        End If

    End Function
    ''' <summary>
    ''' Takes the upper floor level from the trace of the first panel, or of the first body when
    ''' there are no panels. No other member is consulted, and an empty panel and body list gives
    ''' Nothing.
    ''' </summary>
    Public Function GetUpLevel() As TDBFloorLevel
        If Panels.Count > 0 Then
            GetUpLevel = Panels(0).Trace.UpLevel
        ElseIf Bodies.Count > 0 Then
            GetUpLevel = Bodies(0).Trace.UpLevel
        Else
            Return Nothing
        End If


    End Function
    ''' <summary>
    ''' A group with exactly one wall is named after that wall; zero or several walls defer to the
    ''' base implementation.
    ''' </summary>
    Public Overrides Function GetWallName() As String

        If Walls IsNot Nothing AndAlso Walls.Count = 1 Then
            GetWallName = Walls.First.ToString
        Else
            GetWallName = MyBase.GetWallName()
        End If

    End Function


    ''' <summary>
    ''' EN is ignored; the group name is returned as it is.
    ''' </summary>
    Public Overrides Function ElementName(Optional EN As Boolean = False) As String
        Return Name
    End Function
    ''' <summary>
    ''' A group with its own type reports that type's label; an untyped group is described from its
    ''' subgroups through TypeGroupOfGroupsString.
    ''' </summary>
    Public Overrides Function GetElementClassification() As String
        If TypeGroup <> TypeGroupEnum.NotSpecified Then
            GetElementClassification = TypeGroupString(TypeGroup)
        Else
            GetElementClassification = TypeGroupOfGroupsString(Me)

        End If

    End Function
    ''' <summary>
    ''' Constructor for a registered group. It keeps the group's model position in ModelIndex,
    ''' creates its ResponseScheme, and starts the group untyped, unselected and without tree
    ''' mirrors.
    ''' </summary>
    Sub New(m As Model, id As String, index As Integer)

        model = m
        Name = id
        Me.ModelIndex = index
        Me.IsMultipleSelection = False
        Me.Selected = False
        ResponseScheme = New ElementGroupResponseScheme(model, Me)
        TypeGroup = TypeGroupEnum.NotSpecified

    End Sub
    ''' <summary>
    ''' Same as the three-argument constructor, but also builds MainTreeNodes under tn, so later
    ''' adds and removals show up in that tree.
    ''' </summary>
    Sub New(m As Model, id As String, index As Integer, tn As TreeNode)

        model = m
        Name = id
        Me.ModelIndex = index
        Me.IsMultipleSelection = False
        Me.Selected = False
        ResponseScheme = New ElementGroupResponseScheme(model, Me)
        MainTreeNodes = New ElementGroupTree(Me, tn)
        TypeGroup = TypeGroupEnum.NotSpecified

    End Sub
    ''' <summary>
    ''' Builds the transient multiple-selection group: ModelIndex -1, no response scheme, no trees,
    ''' and a name taken from the language dictionary. Remove never unregisters such a group from
    ''' model.Elements.
    ''' </summary>
    Sub New(m As Model)

        model = m
        Name = Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg001") 'multiple selection"
        Me.IsMultipleSelection = True
        Me.ModelIndex = -1
        Me.Selected = False
        ResponseScheme = Nothing
        MainTreeNodes = Nothing
        TypeGroup = TypeGroupEnum.NotSpecified

    End Sub
    ''' <summary>
    ''' Attaches a second tree mirror, under an existing node or at the root of a TreeView; any
    ''' earlier OtherTreeNodes is replaced.
    ''' </summary>
    Public Sub SetOtherTreeView(tn As TreeNode)

        OtherTreeNodes = New ElementGroupTree(Me, tn)

    End Sub
    Public Sub SetOtherTreeView(tv As TreeView)

        OtherTreeNodes = New ElementGroupTree(Me, tv)

    End Sub
    ''' <summary>
    ''' Generic entry point that dispatches on ei.Type to the typed overload through the matching
    ''' GetAs cast. Kinds without a case fall to Error 200, which raises a run-time error instead of
    ''' ignoring the element; Quad is routed, Vertex is not.
    ''' </summary>
    Public Sub Add(ei As Element)

        Select Case ei.Type

            Case ElementType.Panel : Add(ei.GetAsPanel)
            Case ElementType.Quad : Add(ei.GetAsQuad)
            Case ElementType.Body : Add(ei.GetAsBody)
            Case ElementType.Frame : Add(ei.GetAsFrame)
            Case ElementType.Interface : Add(ei.GetAsInterface)
            Case ElementType.Restraint : Add(ei.GetAsRestraint)
            Case ElementType.GRestraint : Add(ei.GetAsGRestraint)
            Case ElementType.Node : Add(ei.GetAsNode)
            Case ElementType.Wall : Add(ei.GetAsWall)
            Case ElementType.SpringCluster : Add(ei.GetAsSpring)
            Case ElementType.Joint : Add(ei.GetAsJoint)
            Case ElementType.ElementGroup : Add(ei.GetAsGroup)
            Case ElementType.LoadElement : Add(ei.GetAsLoadElement)
            Case ElementType.FloorLoad : Add(ei.GetAsFloorLoad)
            Case ElementType.LineLoad : Add(ei.GetAsLineLoad)
            Case ElementType.LoadCombo : Add(ei.GetAsLoadCombo)
            Case ElementType.CompoundBody : Add(ei.GetAsCompoundBody)
            Case ElementType.SimpleBody : Add(ei.GetAsSimpleBody)
            Case ElementType.NLink : Add(ei.GetAsNLink)
            Case ElementType.Pilaster : Add(ei.GetAsPilaster)


            Case Else : Error 200
        End Select
    End Sub
    ''' <summary>
    ''' Panels are matched by reference through FindPanel. A panel already present jumps to salta
    ''' and leaves the collection and both trees untouched, so adding it twice has no effect.
    ''' </summary>
    Public Sub Add(p As Panel)

        If Me.FindPanel(p) > -1 Then GoTo salta
        Panels.Add(p)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(p)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(p)

        Exit Sub


salta:

    End Sub
    ''' <summary>
    ''' Same duplicate guard as Add(Panel), applied to Quads.
    ''' </summary>
    Public Sub Add(p As Quad)

        If Me.FindQuad(p) > -1 Then GoTo salta
        Quads.Add(p)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(p)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(p)

        Exit Sub


salta:

    End Sub
    ''' <summary>
    ''' Same duplicate guard, applied to Vertexes; no ElementType case in Add(Element) reaches this
    ''' overload.
    ''' </summary>
    Public Sub Add(p As Vertex)

        If Me.FindVertex(p) > -1 Then GoTo salta
        Vertexes.Add(p)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(p)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(p)

        Exit Sub


salta:

    End Sub
    ''' <summary>
    ''' Bodies, like the kinds below except nodes, are appended without a duplicate check. Adding
    ''' the same body twice lists it twice in Bodies, in both trees and in Count.
    ''' </summary>
    Public Sub Add(p As Body)

        Bodies.Add(p)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(p)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(p)


    End Sub
    Public Sub Add(p As CompoundBody)

        CompoundBodies.Add(p)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(p)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(p)


    End Sub
    Public Sub Add(p As SimpleBody)

        SimpleBodies.Add(p)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(p)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(p)


    End Sub
    Public Sub Add(f As Frame)

        Frames.Add(f)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(f)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(f)
    End Sub
    Public Sub Add(f As NLink)

        NLinks.Add(f)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(f)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(f)
    End Sub
    Public Sub Add(i As _Interface)

        Interfaces.Add(i)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(i)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(i)
    End Sub
    Public Sub Add(r As Restraint)

        Restraints.Add(r)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(r)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(r)


    End Sub
    Public Sub Add(r As LineFoundation)

        GRestraints.Add(r)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(r)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(r)


    End Sub
    ''' <summary>
    ''' AddIfNotPresent may leave the collection unchanged. Comparing Count before and after tells
    ''' whether n was new. The trees are touched only when the count grew, which keeps tree children
    ''' aligned with Nodes.
    ''' </summary>
    Public Sub Add(n As Node)

        Dim countBefore As Integer = Nodes.Count
        Nodes.AddIfNotPresent(n, 1, False)
        If Nodes.Count = countBefore Then Exit Sub
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(n)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(n)


    End Sub
    Public Sub Add(w As Wall)

        Walls.Add(w)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(w)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(w)


    End Sub
    Public Sub Add(s As Spring)

        Springs.Add(s)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(s)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(s)


    End Sub
    Public Sub Add(j As Joint)

        Joints.Add(j)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(j)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(j)


    End Sub
    Public Sub Add(fs As Section)

        FrameSections.Add(fs)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(fs)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(fs)


    End Sub
    Public Sub Add(gr As ElementGroup)

        Groups.Add(gr)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(gr)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(gr)


    End Sub
    Public Sub Add(load As LoadElement)

        LoadElements.Add(load)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(load)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(load)
    End Sub
    Public Sub Add(load As FloorLoad)

        FloorLoads.Add(load)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(load)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(load)
    End Sub
    Public Sub Add(load As LineLoad)

        LineLoads.Add(load)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(load)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(load)
    End Sub
    Public Sub Add(load As LoadCombo)

        LoadCombos.Add(load)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(load)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(load)
    End Sub
    Public Sub Add(pil As Pilaster)

        Pilasters.Add(pil)
        If Not MainTreeNodes Is Nothing Then MainTreeNodes.AddToTree(pil)
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.AddToTree(pil)
    End Sub
    ''' <summary>
    ''' Merges another group's members into this one by calling the typed Add for each, so the
    ''' duplicate rules above apply. Panels already present and nodes that AddIfNotPresent rejects
    ''' are skipped; other kinds are appended even if already here. Quads, Vertexes and Points are
    ''' not carried over.
    ''' </summary>
    Public Sub AddElementsFrom(Source As ElementGroup)

        For Each p As Panel In Source.Panels
            Add(p)
        Next

        For Each b As Body In Source.Bodies
            Add(b)
        Next
        For Each sb As SimpleBody In Source.SimpleBodies
            Add(sb)
        Next
        For Each cb As CompoundBody In Source.CompoundBodies
            Add(cb)
        Next
        For Each f As Frame In Source.Frames
            Add(f)
        Next

        For Each i As _Interface In Source.Interfaces
            Add(i)
        Next

        For Each r As Restraint In Source.Restraints
            Add(r)
        Next
        For Each r As LineFoundation In Source.GRestraints
            Add(r)
        Next
        For Each r As NLink In Source.NLinks
            Add(r)
        Next

        For Each n As Node In Source.Nodes
            Add(n)
        Next

        For Each w As Surface In Source.Walls
            Add(w)
        Next

        For Each s As Spring In Source.Springs
            Add(s)
        Next

        For Each j As Joint In Source.Joints
            Add(j)
        Next

        For Each fs As Section In Source.FrameSections
            Add(fs)
        Next

        For Each gr As ElementGroup In Source.Groups
            Add(gr)
        Next

        For Each load As LoadElement In Source.LoadElements
            Add(load)
        Next
        For Each load As FloorLoad In Source.FloorLoads
            Add(load)
        Next
        For Each load As LineLoad In Source.LineLoads
            Add(load)
        Next
        For Each load As LoadCombo In Source.LoadCombos
            Add(load)
        Next
        For Each pil In Source.Pilasters
            Me.Add(pil)
        Next

    End Sub
    ''' <summary>
    ''' Sets the group's Selected flag and passes the same value to each member of the listed
    ''' collections. Nested groups are handled recursively through their own Sel. Quads, Vertexes
    ''' and FrameSections are not visited.
    ''' </summary>
    Public Overrides Sub Sel(Optional s As Boolean = True)

        Selected = s
        For Each el As Panel In Panels
            el.Sel(s)
        Next
        For Each el As Body In Bodies
            el.Sel(s)
        Next
        For Each el As CompoundBody In CompoundBodies
            el.Sel(s)
        Next
        For Each el As SimpleBody In SimpleBodies
            el.Sel(s)
        Next

        For Each el As Frame In Frames
            el.Sel(s)
        Next
        For Each el As _Interface In Interfaces
            el.Sel(s)
        Next
        For Each el As Restraint In Restraints
            el.Sel(s)
        Next
        For Each el As LineFoundation In GRestraints
            el.Sel(s)
        Next
        For Each el As NLink In NLinks
            el.Sel(s)
        Next
        For Each el As Node In Nodes
            el.Sel(s)
        Next
        For Each el As Surface In Walls
            el.Sel(s)
        Next
        For Each el As Spring In Springs
            el.Sel(s)
        Next
        For Each el As Joint In Joints
            el.Sel(s)
        Next
        For Each el As elementgroup In Groups
            el.Sel(s)
        Next
        For Each el As LoadElement In LoadElements
            el.Sel(s)
        Next
        For Each el As FloorLoad In FloorLoads
            el.Sel(s)
        Next
        For Each el As LineLoad In LineLoads
            el.Sel(s)
        Next
        For Each el As LoadCombo In LoadCombos
            el.Sel(s)
        Next
        For Each pil As Pilaster In Pilasters
            pil.Sel(s)
        Next

    End Sub
    ''' <summary>
    ''' Returns False when the panel is absent. Otherwise it removes the tree children and then the
    ''' collection entry at the found index, and returns True.
    ''' </summary>
    Public Function RemoveFromGroup(p As Panel) As Boolean

        Dim index As Integer = Me.FindPanel(p)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        ' The collection index doubles as the tree child index. This holds as long as every
        ' addition goes through Add, which appends to the collection and to both trees in the same
        ' order.
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodePanels Is Nothing Then MainTreeNodes.TreeNodePanels.Nodes(index).Remove()
        Try
            ' Failures while removing from the second tree are caught and ignored, so the panel
            ' still leaves Panels even when that tree's children do not line up.
            If Not OtherTreeNodes Is Nothing AndAlso Not OtherTreeNodes.TreeNodePanels Is Nothing Then OtherTreeNodes.TreeNodePanels.Nodes(index).Remove()


        Catch ex As Exception

        End Try
        Panels.Remove(index)
        RemoveFromGroup = True
    End Function
    ''' <summary>
    ''' Same pattern as for panels: find by reference, drop the tree child at the found index, then
    ''' remove from Bodies. The result is False only when the body is absent.
    ''' </summary>
    Public Function RemoveFromGroup(b As Body) As Boolean

        Dim index As Integer = Me.FindBody(b)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodePanels Is Nothing Then MainTreeNodes.TreeNodePanels.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodePanels.Nodes(index).Remove()
        Bodies.Remove(index)
        RemoveFromGroup = True

    End Function
    Public Function RemoveFromGroup(b As SimpleBody) As Boolean

        Dim index As Integer = Me.FindSimpleBody(b)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodePanels Is Nothing Then MainTreeNodes.TreeNodePanels.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodePanels.Nodes(index).Remove()
        SimpleBodies.Remove(index)
        RemoveFromGroup = True

    End Function
    Public Function RemoveFromGroup(b As CompoundBody) As Boolean

        Dim index As Integer = Me.FindCompoundBody(b)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodePanels Is Nothing Then MainTreeNodes.TreeNodePanels.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodePanels.Nodes(index).Remove()
        CompoundBodies.Remove(index)
        RemoveFromGroup = True

    End Function
    ''' <summary>
    ''' Frames use the TreeNodeFrames child at the same index. Each tree is touched only if it and
    ''' its frames node exist.
    ''' </summary>
    Public Function RemoveFromGroup(f As Frame) As Boolean

        Dim index As Integer = Me.FindFrame(f)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeFrames Is Nothing Then MainTreeNodes.TreeNodeFrames.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing AndAlso Not OtherTreeNodes.TreeNodeFrames Is Nothing Then OtherTreeNodes.TreeNodeFrames.Nodes(index).Remove()
        Frames.Remove(index)
        RemoveFromGroup = True
    End Function
    Public Function RemoveFromGroup(r As Restraint) As Boolean

        Dim index As Integer = Me.FindRestraint(r)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeRestraints Is Nothing Then MainTreeNodes.TreeNodeRestraints.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodeRestraints.Nodes(index).Remove()
        Restraints.Remove(index)
        RemoveFromGroup = True

    End Function
    Public Function RemoveFromGroup(gr As LineFoundation) As Boolean

        Dim index As Integer = Me.FindGRestraint(gr)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeGRestraints Is Nothing Then MainTreeNodes.TreeNodeGRestraints.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodeGRestraints.Nodes(index).Remove()
        GRestraints.Remove(index)
        RemoveFromGroup = True

    End Function
    Public Function RemoveFromGroup(nl As NLink) As Boolean

        Dim index As Integer = Me.FindNLink(nl)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeNLinks Is Nothing Then MainTreeNodes.TreeNodeNLinks.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodeNLinks.Nodes(index).Remove()
        NLinks.Remove(index)
        RemoveFromGroup = True

    End Function
    Public Function RemoveFromGroup(n As _Interface) As Boolean

        Dim index As Integer = Me.FindInterface(n)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeInterfaces Is Nothing Then MainTreeNodes.TreeNodeInterfaces.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodeInterfaces.Nodes(index).Remove()
        Interfaces.Remove(index)
        RemoveFromGroup = True

    End Function
    ''' <summary>
    ''' Node removal relies on Nodes and TreeNodeNodes staying aligned. Add(Node) preserves this by
    ''' skipping the trees when AddIfNotPresent added nothing.
    ''' </summary>
    Public Function RemoveFromGroup(n As Node) As Boolean

        Dim index As Integer = Me.FindNode(n)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeNodes Is Nothing Then MainTreeNodes.TreeNodeNodes.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodeNodes.Nodes(index).Remove()
        Nodes.Remove(index)
        RemoveFromGroup = True

    End Function
    Public Function RemoveFromGroup(pil As Pilaster) As Boolean

        Dim index As Integer = Me.FindPilaster(pil)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodePilasters Is Nothing Then MainTreeNodes.TreeNodePilasters.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodePilasters.Nodes(index).Remove()
        Pilasters.Remove(index)
        RemoveFromGroup = True

    End Function
    Public Function RemoveFromGroup(w As Surface) As Boolean

        Dim index As Integer = Me.FindWall(w)
        If index < 0 Then
            RemoveFromGroup = False
            Exit Function
        End If
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeGroups Is Nothing Then MainTreeNodes.TreeNodeGroups.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing Then OtherTreeNodes.TreeNodeGroups.Nodes(index).Remove()
        Walls.Remove(index)
        RemoveFromGroup = True

    End Function
    ''' <summary>
    ''' Private; reached through RemoveFromGroup(Element) with ElementType.ElementGroup. Returns
    ''' False when gr is not a direct subgroup, because groups nested deeper are not searched.
    ''' </summary>
    Private Function RemoveSubGroup(gr As ElementGroup) As Boolean

        Dim index As Integer = Me.FindGroup(gr)
        If index < 0 Then Return False
        If Not MainTreeNodes Is Nothing AndAlso Not MainTreeNodes.TreeNodeGroups Is Nothing Then MainTreeNodes.TreeNodeGroups.Nodes(index).Remove()
        If Not OtherTreeNodes Is Nothing AndAlso Not OtherTreeNodes.TreeNodeGroups Is Nothing Then OtherTreeNodes.TreeNodeGroups.Nodes(index).Remove()
        Groups.Remove(index)
        Return True

    End Function
    ''' <summary>
    ''' Type dispatcher for removal. The function declares no return type and assigns nothing, so it
    ''' returns Nothing, and the Boolean from the typed overload is discarded. Kinds without a case,
    ''' such as springs or loads, show an information message and are not removed.
    ''' </summary>
    Public Function RemoveFromGroup(e As Element)

        Select Case e.Type
            Case ElementType.Panel : Me.RemoveFromGroup(e.GetAsPanel)
            Case ElementType.Body : Me.RemoveFromGroup(e.GetAsBody)
            Case ElementType.CompoundBody : Me.RemoveFromGroup(e.GetAsCompoundBody)
            Case ElementType.SimpleBody : Me.RemoveFromGroup(e.GetAsSimpleBody)
            Case ElementType.Frame : Me.RemoveFromGroup(e.GetAsFrame)
            Case ElementType.Interface : Me.RemoveFromGroup(e.GetAsInterface)
            Case ElementType.Restraint : Me.RemoveFromGroup(e.GetAsRestraint)
            Case ElementType.GRestraint : Me.RemoveFromGroup(e.GetAsGRestraint)
            Case ElementType.NLink : Me.RemoveFromGroup(e.GetAsNLink)
            Case ElementType.Node : Me.RemoveFromGroup(e.GetAsNode)
            Case ElementType.ElementGroup : Me.RemoveSubGroup(e.GetAsGroup)
            Case ElementType.Wall : Me.RemoveFromGroup(e.GetAsWall)
            Case ElementType.Pilaster : Me.RemoveFromGroup(e.GetAsPilaster)

            Case Else

                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg002") _
                , MsgBoxStyle.Information _
                , "3DMacro", False)

        End Select
    End Function
    ''' <summary>
    ''' Fills the property list. The element binding and base properties come first, then a group
    ''' section with the name and one count row per member kind, each with its kind's icon.
    ''' BeginUpdate and EndUpdate bracket the whole fill.
    ''' </summary>
    Public Overrides Sub ShowProps(lst As EditableListView)

        lst.BeginUpdate()

        lst.SetElement(Me)
        MyBase.ShowProps(lst)

        lst.AddGroup(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg003"), 0, Nothing)
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg004"), Name, 0)

        ' Trim(Str(n)) removes the leading space that Str reserves for the sign of a non-negative
        ' number, so the cell shows "5" and not " 5".
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg005"), Trim(Str(Nodes.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Node))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg006"), Trim(Str(Walls.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Wall))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg007"), Trim(Str(Panels.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Panel))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg008"), Trim(Str(Bodies.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Body))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg009"), Trim(Str(CompoundBodies.Count)), model.InfoProvider.ElementTypeIcon(ElementType.CompoundBody))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg010"), Trim(Str(SimpleBodies.Count)), model.InfoProvider.ElementTypeIcon(ElementType.SimpleBody))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg011"), Trim(Str(Frames.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Frame))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg013"), Trim(Str(Interfaces.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Interface))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg014"), Trim(Str(Restraints.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Restraint))
        ' Line foundations reuse the Restraint icon, and element, floor and line loads all share
        ' the LoadElement icon.
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg015"), Trim(Str(GRestraints.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Restraint))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg016"), Trim(Str(NLinks.Count)), model.InfoProvider.ElementTypeIcon(ElementType.NLink))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg017"), Trim(Str(Pilasters.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Pilaster))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg018"), Trim(Str(Joints.Count)), model.InfoProvider.ElementTypeIcon(ElementType.Joint))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg019"), Trim(Str(Springs.Count)), model.InfoProvider.ElementTypeIcon(ElementType.SpringCluster))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg020"), Trim(Str(Panels.Count)), model.InfoProvider.ElementTypeIcon(CType(206, ElementType)))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg021"), Trim(Str(Groups.Count)), model.InfoProvider.ElementTypeIcon(CType(205, ElementType)))

        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg022"), Trim(Str(LoadElements.Count)), model.InfoProvider.ElementTypeIcon(ElementType.LoadElement))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg023"), Trim(Str(FloorLoads.Count)), model.InfoProvider.ElementTypeIcon(ElementType.LoadElement))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg024"), Trim(Str(LineLoads.Count)), model.InfoProvider.ElementTypeIcon(ElementType.LoadElement))
        lst.AddShowItem(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg025"), Trim(Str(LoadCombos.Count)), model.InfoProvider.ElementTypeIcon(ElementType.LoadCombo))

        lst.EndUpdate()

    End Sub
    ''' <summary>
    ''' Empties each collection by removing index 0 Count times. The For bound is evaluated once on
    ''' entry, so the loop runs the original count even as the list shrinks. Tree mirrors, Quads,
    ''' Vertexes and Points are left as they are, and nothing is removed from the model.
    ''' </summary>
    Public Sub Clear()

        Dim i As Integer
        For i = 1 To Panels.Count
            Panels.Remove(0)
        Next
        For i = 1 To Bodies.Count
            Bodies.Remove(0)
        Next
        For i = 1 To CompoundBodies.Count
            CompoundBodies.Remove(0)
        Next
        For i = 1 To SimpleBodies.Count
            SimpleBodies.Remove(0)
        Next
        For i = 1 To Frames.Count
            Frames.Remove(0)
        Next
        For i = 1 To Interfaces.Count
            Interfaces.Remove(0)
        Next
        For i = 1 To Restraints.Count
            Restraints.Remove(0)
        Next
        For i = 1 To GRestraints.Count
            GRestraints.Remove(0)
        Next
        For i = 1 To NLinks.Count
            NLinks.Remove(0)
        Next
        For i = 1 To Nodes.Count
            Nodes.Remove(0)
        Next
        For i = 1 To Walls.Count
            Walls.Remove(0)
        Next
        For i = 1 To Springs.Count
            Springs.Remove(0)
        Next
        For i = 1 To Joints.Count
            Joints.Remove(0)
        Next
        For i = 1 To FrameSections.Count
            FrameSections.Remove(0)
        Next
        For i = 1 To Groups.Count
            Groups.Remove(0)
        Next
        For i = 1 To LoadElements.Count
            LoadElements.Remove(0)
        Next
        For i = 1 To FloorLoads.Count
            FloorLoads.Remove(0)
        Next
        For i = 1 To LineLoads.Count
            LineLoads.Remove(0)
        Next
        For i = 1 To LoadCombos.Count
            LoadCombos.Remove(0)
        Next
        For i = 1 To Pilasters.Count
            Pilasters.Remove(0)
        Next
    End Sub
    ''' <summary>
    ''' Total of the twenty listed collections. A nested group adds one, not its own members, and
    ''' Quads, Vertexes and Points are not included. For example, 4 panels, 10 nodes and 1 wall give
    ''' 15.
    ''' </summary>
    Public Function Count() As Integer


        Count = Walls.Count _
        + Nodes.Count _
        + Panels.Count _
        + Bodies.Count _
        + Frames.Count _
        + CompoundBodies.Count _
        + SimpleBodies.Count _
        + Interfaces.Count _
        + Restraints.Count _
        + GRestraints.Count _
        + NLinks.Count _
        + Springs.Count _
        + Joints.Count _
        + Groups.Count _
        + FrameSections.Count _
        + LoadElements.Count _
        + FloorLoads.Count _
        + LineLoads.Count _
        + LoadCombos.Count _
        + Pilasters.Count


    End Function
    ''' <summary>
    ''' Builds a summary in a fixed kind order. Each non-empty kind adds its text plus ", ", and the
    ''' last two characters are cut at the end, so with 1 node and 3 panels the buffer "1 a, 3 b, "
    ''' becomes "1 a, 3 b". A group with nothing counted gets the dictionary's empty text. Bodies
    ''' and NLinks use literal labels instead of dictionary entries.
    ''' </summary>
    Public Function CountString() As String


        Dim temp As String = ""

        temp &= counting(Nodes.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg026"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg027"), ", ")
        temp &= counting(Walls.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg028"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg029"), ", ")
        temp &= counting(Panels.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg030"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg031"), ", ")
        temp &= counting(Bodies.Count, "p.rigido", "p.rigidi", ", ")
        temp &= counting(CompoundBodies.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg032"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg033"), ", ")
        temp &= counting(SimpleBodies.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg034"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg035"), ", ")
        temp &= counting(Frames.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg036"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg037"), ", ")
        temp &= counting(Interfaces.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg040"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg041"), ", ")
        temp &= counting(Restraints.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg042"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg043"), ", ")
        temp &= counting(GRestraints.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg044"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg045"), ", ")
        temp &= counting(NLinks.Count, "NLink", "NLinks", ", ")
        temp &= counting(Pilasters.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg046"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg047"), ", ")
        temp &= counting(Joints.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg048"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg049"), ", ")
        temp &= counting(Springs.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg050"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg051"), ", ")
        temp &= counting(FrameSections.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg052"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg053"), ", ")
        temp &= counting(Groups.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg054"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg055"), ", ")
        temp &= counting(LoadElements.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg056"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg057"), ", ")
        temp &= counting(FloorLoads.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg058"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg059"), ", ")
        temp &= counting(LineLoads.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg060"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg061"), ", ")
        temp &= counting(LoadCombos.Count, Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg062"), Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg063"), ", ")

        If temp = "" Then
            CountString = Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg064")
        Else
            temp = Left(temp, Len(temp) - 2)
            CountString = temp
        End If

    End Function
    ''' <summary>
    ''' Returns an empty result for zero so the kind drops out of the summary. For one it returns "1
    ''' " plus the singular, otherwise the trimmed number plus the plural; after is appended in both
    ''' non-empty cases.
    ''' </summary>
    Private Function counting(n As Integer, singular As String, plural As String, Optional after As String = "") As String


        Select Case n
            Case Is = 0
                counting = ""
            Case Is = 1
                counting = "1 " & singular & after
            Case Else

                counting = Trim(Str(n)) & " " & plural & after
        End Select
    End Function
    ''' <summary>
    ''' Rebuilds the list with one item per member: text from ElementName(False), icon from
    ''' IconIndex, and the element itself in Tag so a selected item leads back to its element.
    ''' Sections instead use Name and Icon. Order is nodes, walls, panels, bodies, frames,
    ''' interfaces, restraints, line foundations, NLinks, joints, springs, sections, groups, the
    ''' four load kinds, then pilasters.
    ''' </summary>
    Public Sub CopyToListView(lw As ListView)
        lw.Items.Clear()

        Dim p As Panel
        Dim b As Body
        Dim f As Frame
        Dim i As _Interface
        Dim r As Restraint
        Dim gr As LineFoundation
        Dim n As NLink
        Dim nn As Node
        Dim w As Surface
        Dim s As Spring
        Dim j As Joint
        Dim fs As Section
        Dim g As ElementGroup
        Dim load As LoadElement
        Dim Floadload As FloorLoad
        Dim Lineload As LineLoad
        Dim loadc As LoadCombo

        For Each nn In Nodes
            Dim newitem1 As New ListViewItem(nn.ElementName(False), nn.IconIndex)
            newitem1.Tag = nn
            lw.Items.Add(newitem1)
        Next

        For Each w In Walls
            Dim newitem1 As New ListViewItem(w.ElementName(False), w.IconIndex)
            newitem1.Tag = w
            lw.Items.Add(newitem1)
        Next

        For Each p In Panels
            Dim newitem1 As New ListViewItem(p.ElementName(False), p.IconIndex)
            newitem1.Tag = p
            lw.Items.Add(newitem1)
        Next

        For Each b In Bodies
            Dim newitem1 As New ListViewItem(b.ElementName(False), b.IconIndex)
            newitem1.Tag = b
            lw.Items.Add(newitem1)
        Next

        For Each f In Frames
            Dim newitem1 As New ListViewItem(f.ElementName(False), f.IconIndex)
            newitem1.Tag = f
            lw.Items.Add(newitem1)
        Next

        For Each i In Interfaces
            Dim newitem1 As New ListViewItem(i.ElementName(False), i.IconIndex)
            newitem1.Tag = i
            lw.Items.Add(newitem1)
        Next

        For Each r In Restraints
            Dim newitem1 As New ListViewItem(r.ElementName(False), r.IconIndex)
            newitem1.Tag = r
            lw.Items.Add(newitem1)
        Next

        For Each gr In GRestraints
            Dim newitem1 As New ListViewItem(gr.ElementName(False), gr.IconIndex)
            newitem1.Tag = gr
            lw.Items.Add(newitem1)
        Next

        For Each n In NLinks
            Dim newitem1 As New ListViewItem(n.ElementName(False), n.IconIndex)
            newitem1.Tag = n
            lw.Items.Add(newitem1)
        Next

        For Each j In Joints
            Dim newitem1 As New ListViewItem(j.ElementName(False), j.IconIndex)
            newitem1.Tag = j
            lw.Items.Add(newitem1)
        Next

        For Each s In Springs
            Dim newitem1 As New ListViewItem(s.ElementName(False), s.IconIndex)
            newitem1.Tag = s
            lw.Items.Add(newitem1)
        Next

        For Each fs In FrameSections
            Dim newitem1 As New ListViewItem(fs.Name, fs.Icon)
            newitem1.Tag = fs
            lw.Items.Add(newitem1)
        Next

        For Each g In Groups
            Dim newitem1 As New ListViewItem(g.ElementName(False), g.IconIndex)
            newitem1.Tag = g
            lw.Items.Add(newitem1)
        Next

        For Each load In LoadElements
            Dim newitem1 As New ListViewItem(load.ElementName(False), load.IconIndex)
            newitem1.Tag = load
            lw.Items.Add(newitem1)
        Next
        For Each Floadload In FloorLoads
            Dim newitem1 As New ListViewItem(Floadload.ElementName(False), Floadload.IconIndex)
            newitem1.Tag = Floadload
            lw.Items.Add(newitem1)
        Next
        For Each Lineload In LineLoads
            Dim newitem1 As New ListViewItem(Lineload.ElementName(False), Lineload.IconIndex)
            newitem1.Tag = Lineload
            lw.Items.Add(newitem1)
        Next
        For Each loadc In LoadCombos
            Dim newitem1 As New ListViewItem(loadc.ElementName(False), loadc.IconIndex)
            newitem1.Tag = loadc
            lw.Items.Add(newitem1)
        Next

        For Each pil As Pilaster In Pilasters
            Dim newitem1 As New ListViewItem(pil.ElementName(False), pil.IconIndex)
            newitem1.Tag = pil
            lw.Items.Add(newitem1)
        Next
    End Sub
    ''' <summary>
    ''' Returns the member's position inside its own kind's collection, not an overall position. The
    ''' result is -1 when the member is absent or its kind has no case here, so an index only has
    ''' meaning together with the kind.
    ''' </summary>
    Public Function FindElement(ei As Element) As Integer


        Select Case ei.Type
            Case ElementType.Panel : Return FindPanel(ei.GetAsPanel)
            Case ElementType.Body : Return FindBody(ei.GetAsBody)
            Case ElementType.Frame : Return FindFrame(ei.GetAsFrame)
            Case ElementType.Interface : Return FindInterface(ei.GetAsInterface)
            Case ElementType.Restraint : Return FindRestraint(ei.GetAsRestraint)
            Case ElementType.GRestraint : Return FindGRestraint(ei.GetAsGRestraint)
            Case ElementType.NLink : Return FindNLink(ei.GetAsNLink)
            Case ElementType.Node : Return FindNode(ei.GetAsNode)
            Case ElementType.Wall : Return FindWall(ei.GetAsWall)
            Case ElementType.SpringCluster : Return FindSpring(ei.GetAsSpring)
            Case ElementType.Joint : Return FindJoint(ei.GetAsJoint)
            Case ElementType.ElementGroup : Return FindGroup(ei.GetAsGroup)
            Case ElementType.LoadElement : Return FindLoadElement(ei.GetAsLoadElement)
            Case ElementType.FloorLoad : Return FindFloorLoad(ei.GetAsFloorLoad)
            Case ElementType.LineLoad : Return FindLineLoad(ei.GetAsLineLoad)
            Case ElementType.LoadCombo : Return FindLoadCombo(ei.GetAsLoadCombo)
            Case ElementType.Pilaster : Return FindPilaster(ei.GetAsPilaster)

            Case Else : Return -1
        End Select


    End Function
    ''' <summary>
    ''' Linear scan that compares by reference (Is), so a distinct but equal object is not found.
    ''' The first match wins and -1 means absent; the finders below follow the same pattern over
    ''' their own collections.
    ''' </summary>
    Public Function FindPanel(pf As Panel) As Integer

        Dim i As Integer = 0
        For Each p As Panel In Panels
            If p Is pf Then
                FindPanel = i
                Exit Function
            End If
            i = i + 1
        Next

        FindPanel = -1
    End Function
    Public Function FindQuad(pf As Quad) As Integer

        Dim i As Integer = 0
        For Each p As Quad In Quads
            If p Is pf Then
                FindQuad = i
                Exit Function
            End If
            i = i + 1
        Next

        FindQuad = -1
    End Function
    Public Function FindVertex(pf As Vertex) As Integer

        Dim i As Integer = 0
        For Each p As Vertex In Vertexes
            If p Is pf Then
                FindVertex = i
                Exit Function
            End If
            i = i + 1
        Next

        FindVertex = -1
    End Function
    Public Function FindBody(pf As Body) As Integer

        Dim i As Integer = 0
        For Each p As Body In Bodies
            If p Is pf Then
                FindBody = i
                Exit Function
            End If
            i = i + 1
        Next

        FindBody = -1
    End Function
    Public Function FindCompoundBody(pf As CompoundBody) As Integer

        Dim i As Integer = 0
        For Each p As CompoundBody In CompoundBodies
            If p Is pf Then
                FindCompoundBody = i
                Exit Function
            End If
            i = i + 1
        Next

        FindCompoundBody = -1
    End Function
    Public Function FindSimpleBody(pf As SimpleBody) As Integer

        Dim i As Integer = 0
        For Each p As SimpleBody In SimpleBodies
            If p Is pf Then
                FindSimpleBody = i
                Exit Function
            End If
            i = i + 1
        Next

        FindSimpleBody = -1
    End Function
    ''' <summary>
    ''' Overload taking a SimpleBody. It scans SimpleBodies, so it returns the same index as
    ''' FindSimpleBody.
    ''' </summary>
    Public Function FindCompoundBody(pf As SimpleBody) As Integer

        Dim i As Integer = 0
        For Each p As SimpleBody In SimpleBodies
            If p Is pf Then
                FindCompoundBody = i
                Exit Function
            End If
            i = i + 1
        Next

        FindCompoundBody = -1
    End Function
    Public Function FindFrame(pf As Frame) As Integer

        Dim i As Integer = 0
        For Each f As Frame In Frames
            If f Is pf Then
                FindFrame = i
                Exit Function
            End If
            i = i + 1
        Next

        FindFrame = -1
    End Function
    Public Function FindNLink(pf As NLink) As Integer

        Dim i As Integer = 0
        For Each f As NLink In NLinks
            If f Is pf Then
                FindNLink = i
                Exit Function
            End If
            i = i + 1
        Next

        FindNLink = -1
    End Function
    Public Function FindInterface(pf As _Interface) As Integer

        Dim i As Integer = 0
        For Each _i As _Interface In Interfaces
            If _i Is pf Then
                FindInterface = i
                Exit Function
            End If
            i = i + 1
        Next

        FindInterface = -1
    End Function
    Public Function FindRestraint(pf As Restraint) As Integer

        Dim i As Integer = 0
        For Each r As Restraint In Restraints
            If r Is pf Then
                FindRestraint = i
                Exit Function
            End If
            i = i + 1
        Next

        FindRestraint = -1
    End Function
    Public Function FindGRestraint(pf As LineFoundation) As Integer

        Dim i As Integer = 0
        For Each r As LineFoundation In GRestraints
            If r Is pf Then
                FindGRestraint = i
                Exit Function
            End If
            i = i + 1
        Next

        FindGRestraint = -1
    End Function

    Public Function FindNode(pn As Node) As Integer

        Dim i As Integer = 0
        For Each n As Node In Nodes
            If n Is pn Then
                FindNode = i
                Exit Function
            End If
            i = i + 1
        Next

        FindNode = -1
    End Function
    Public Function FindWall(pw As Surface) As Integer

        Dim i As Integer = 0
        For Each w As Surface In Walls
            If w Is pw Then
                FindWall = i
                Exit Function
            End If
            i = i + 1
        Next

        FindWall = -1
    End Function
    Public Function FindSpring(ps As Spring) As Integer

        Dim i As Integer = 0
        For Each s As Spring In Springs
            If s Is ps Then
                FindSpring = i
                Exit Function
            End If
            i = i + 1
        Next

        FindSpring = -1
    End Function
    Public Function FindJoint(pj As Joint) As Integer

        Dim i As Integer = 0
        For Each j As Joint In Joints
            If j Is pj Then
                FindJoint = i
                Exit Function
            End If
            i = i + 1
        Next

        FindJoint = -1
    End Function
    Public Function FindGroup(gf As ElementGroup) As Integer

        Dim i As Integer = 0
        For Each g As elementgroup In Groups
            If g Is gf Then
                FindGroup = i
                Exit Function
            End If
            i = i + 1
        Next

        FindGroup = -1
    End Function
    Public Function FindFrameSection(f As Section) As Integer

        Dim i As Integer = 0
        For Each fs As Section In FrameSections
            If fs Is f Then
                FindFrameSection = i
                Exit Function
            End If
            i = i + 1
        Next

        FindFrameSection = -1
    End Function
    Public Function FindLoadElement(le As LoadElement) As Integer

        Dim i As Integer = 0
        For Each l As LoadElement In LoadElements
            If l Is le Then
                FindLoadElement = i
                Exit Function
            End If
            i = i + 1
        Next

        FindLoadElement = -1
    End Function
    Public Function FindFloorLoad(fl As FloorLoad) As Integer

        Dim i As Integer = 0
        For Each l As FloorLoad In FloorLoads
            If l Is fl Then
                FindFloorLoad = i
                Exit Function
            End If
            i = i + 1
        Next

        FindFloorLoad = -1
    End Function
    Public Function FindLineLoad(ll As LineLoad) As Integer

        Dim i As Integer = 0
        For Each l As LineLoad In LineLoads
            If l Is ll Then
                FindLineLoad = i
                Exit Function
            End If
            i = i + 1
        Next

        FindLineLoad = -1
    End Function
    Public Function FindLoadCombo(lc As LoadCombo) As Integer

        Dim i As Integer = 0
        For Each l As LoadCombo In LoadCombos
            If l Is lc Then
                FindLoadCombo = i
                Exit Function
            End If
            i = i + 1
        Next

        FindLoadCombo = -1
    End Function
    Public Function FindPilaster(pil As Pilaster) As Integer

        Dim i As Integer = 0
        For Each l As Pilaster In Pilasters
            If l Is pil Then
                FindPilaster = i
                Exit Function
            End If
            i = i + 1
        Next

        FindPilaster = -1
    End Function
    ''' <summary>
    ''' Picks a representative member by fixed priority, panels first and pilasters last. It returns
    ''' the first element of the first non-empty kind, or Nothing for a group with none. Quads,
    ''' Vertexes and FrameSections are never chosen.
    ''' </summary>
    Public Function GetAnElement() As Element

        If Panels.Count > 0 Then
            Return Panels(0)
        ElseIf Bodies.Count > 0 Then
            Return Bodies(0)
        ElseIf CompoundBodies.Count > 0 Then
            Return CompoundBodies(0)
        ElseIf SimpleBodies.Count > 0 Then
            Return SimpleBodies(0)
        ElseIf Frames.Count > 0 Then
            Return Frames(0)
        ElseIf Interfaces.Count > 0 Then
            Return Interfaces(0)
        ElseIf Restraints.Count > 0 Then
            Return Restraints(0)
        ElseIf GRestraints.Count > 0 Then
            Return GRestraints(0)
        ElseIf NLinks.Count > 0 Then
            Return NLinks(0)
        ElseIf Nodes.Count > 0 Then
            Return Nodes(0)
        ElseIf Walls.Count > 0 Then
            Return Walls(0)
        ElseIf Joints.Count > 0 Then
            Return Joints(0)
        ElseIf Springs.Count > 0 Then
            Return Springs(0)
        ElseIf Groups.Count > 0 Then
            Return Groups(0)
        ElseIf LoadElements.Count > 0 Then
            Return LoadElements(0)
        ElseIf FloorLoads.Count > 0 Then
            Return FloorLoads(0)
        ElseIf LineLoads.Count > 0 Then
            Return LineLoads(0)
        ElseIf LoadCombos.Count > 0 Then
            Return LoadCombos(0)
        ElseIf Pilasters.Count > 0 Then
            Return Pilasters(0)
        Else
            Return Nothing

        End If

    End Function

    ''' <summary>
    ''' Identifies the group as ElementType.ElementGroup to the type-based dispatchers, such as
    ''' Add(Element) and FindElement on a containing group.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return ElementType.ElementGroup
        End Get
    End Property
    ''' <summary>
    ''' Clears the list, then lets each panel, body, frame, interface, restraint and node append its
    ''' own load-application rows; members of other kinds add nothing.
    ''' </summary>
    Public Sub AddLoadApplicationToListView(ByVal lw As ListView)

        lw.Items.Clear()

        Dim p As Panel
        Dim b As Body
        Dim f As Frame
        Dim i As _Interface
        Dim r As Restraint
        Dim n As Node

        For Each p In Panels
            p.AddLoadApplicationToListView(lw)
        Next

        For Each b In Bodies
            b.AddLoadApplicationToListView(lw)
        Next

        For Each f In Frames
            f.AddLoadApplicationToListView(lw)
        Next

        For Each i In Interfaces
            i.AddLoadApplicationToListView(lw)
        Next

        For Each r In Restraints
            r.AddLoadApplicationToListView(lw)
        Next


        For Each n In Nodes
            n.AddLoadApplicationToListView(lw)
        Next

    End Sub
    ''' <summary>
    ''' Appends without clearing the list. With ExpandGroups set, a nested group adds its members
    ''' recursively instead of one row for itself, so nested contents appear flattened; otherwise it
    ''' appears as a single row.
    ''' </summary>
    Public Sub AddElementsToListView(lw As ListView, Optional ExpandGroups As Boolean = False)

        For Each p As Panel In Panels
            p.AddToListView(lw)
        Next
        For Each b As Body In Bodies
            b.AddToListView(lw)
        Next
        For Each f As Frame In Frames
            f.AddToListView(lw)
        Next
        For Each i As _Interface In Interfaces
            i.AddToListView(lw)
        Next
        For Each r As Restraint In Restraints
            r.AddToListView(lw)
        Next
        For Each r As LineFoundation In GRestraints
            r.AddToListView(lw)
        Next

        For Each n As NLink In NLinks
            n.AddToListView(lw)
        Next
        For Each n As Node In Nodes
            n.AddToListView(lw)
        Next
        For Each gr As ElementGroup In Groups
            If ExpandGroups Then
                gr.AddElementsToListView(lw, True)
            Else
                gr.AddToListView(lw)
            End If
        Next
        For Each load As LoadElement In LoadElements
            load.AddToListView(lw)
        Next
        For Each load As FloorLoad In FloorLoads
            load.AddToListView(lw)
        Next
        For Each load As LineLoad In LineLoads
            load.AddToListView(lw)
        Next
        For Each load As LoadCombo In LoadCombos
            load.AddToListView(lw)
        Next
        For Each pil As Pilaster In Pilasters
            pil.AddToListView(lw)
        Next

    End Sub
    ''' <summary>
    ''' The group form of list filling always expands nested groups.
    ''' </summary>
    Public Overrides Sub AddToListViewGr(lw As ListView)
        AddElementsToListView(lw, True)
    End Sub
    ''' <summary>
    ''' Writes one bracketed section: name, type as integer, one index-array record per saved kind,
    ''' the custom flag and the outline points. Wall members are stored as pairs, so the count is 2
    ''' * Count; three panels give wall0, index0, wall1, index1, wall2, index2 with count 6. Nodes
    ''' store one model index each. An empty collection writes a zero-length array with count 0,
    ''' which the reader skips.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)
        FileUtilities.BinaryWrite(nfile, BFILE_TypeGroup, CInt(TypeGroup))


        FileUtilities.BinaryWrite(nfile, BFILE_PANELS, 2 * Panels.Count, GetIndexArrayForWallElements(Panels))
        FileUtilities.BinaryWrite(nfile, BFILE_BODIES, 2 * Bodies.Count, GetIndexArrayForWallElements(Bodies))
        FileUtilities.BinaryWrite(nfile, BFILE_FRAMES, 2 * Frames.Count, GetIndexArrayForWallElements(Frames))
        FileUtilities.BinaryWrite(nfile, BFILE_RESTRAINTS, 2 * Restraints.Count, GetIndexArrayForWallElements(Restraints))
        FileUtilities.BinaryWrite(nfile, BFILE_GRestraints, 2 * GRestraints.Count, GetIndexArrayForWallElements(GRestraints))
        FileUtilities.BinaryWrite(nfile, BFILE_SimpleBodies, 2 * SimpleBodies.Count, GetIndexArrayForSimpleBody(SimpleBodies))
        FileUtilities.BinaryWrite(nfile, BFILE_NODES, Nodes.Count, GetIndexArrayForModelElements(Nodes))
        FileUtilities.BinaryWrite(nfile, BFILE_CUSTOM, Custom)

        Dim p As TDBPoint
        For Each p In Points
            FileUtilities.BinaryWrite(nfile, BFILE_POINT_X, p.x)
            FileUtilities.BinaryWrite(nfile, BFILE_POINT_Y, p.y)
        Next

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads records until BFILE_EOD and throws on an unknown tag. Each list record holds a count
    ''' followed by that many integers, and wall members are rebuilt two at a time: the panel array
    ''' 2, 5, 0, 1 adds panel 5 of wall 2 and panel 1 of wall 0. Walls and their elements must
    ''' already be loaded in model.Elements.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)

        Dim i As Integer
        Dim j As Integer
        Dim tx As Single
        Dim ty As Single
        Dim indexarray() As Integer
        Dim BCode As Byte
        FileUtilities.BFileCheckAdd(nfile)
        Do
            BCode = BinRead.GetCode(nfile)
            Select Case BCode

                Case BFILE_NAME
                    Name = BinRead.GetString(nfile, False)

                Case BFILE_TypeGroup
                    ' The integer written by Serialize is converted back to TypeGroupEnum
                    ' implicitly.
                    TypeGroup = BinRead.GetInteger(nfile)

                Case BFILE_CUSTOM
                    Custom = BinRead.GetBoolean(nfile)

                Case BFILE_POINT_X
                    tx = BinRead.GetSingle(nfile)

                Case BFILE_POINT_Y
                    ty = BinRead.GetSingle(nfile)
                    ' The point is created on the Y record, using the X read just before it. A Y
                    ' record without a preceding X reuses the last X, or 0 for the first point.
                    Points.Add(New TDBPoint(tx, ty, 0, False))

                Case BFILE_PANELS
                    i = BinRead.GetInteger(nfile)
                    ' A non-positive count means no array follows, so the jump skips the read and
                    ' ends this Case. The same shape repeats for each list record below.
                    If i <= 0 Then GoTo salta1
                    ' ReDim with upper bound i gives i + 1 slots; GetIntArray fills the first i.
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        ' Panel indices are checked against the wall's current panel count. An
                        ' out-of-range entry shows a warning naming this group and is skipped,
                        ' while the remaining entries still load.
                        If indexarray(j + 1) < model.Elements.Walls(indexarray(j)).Elements.Panels.Count Then
                            Me.Add(model.Elements.Walls(indexarray(j)).Elements.Panels(indexarray(j + 1)))
                        Else
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("ElementGroup_invalidindex", MsgBoxStyle.Exclamation, CStr(Language.GetString("ElementGroup_invalidindextitle", Name)))

                        End If
                    Next

salta1:
                Case BFILE_BODIES

                    i = BinRead.GetInteger(nfile)
                    If i <= 0 Then GoTo salta2
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        Me.Add(model.Elements.Walls(indexarray(j)).Elements.Bodies(indexarray(j + 1)))
                    Next

salta2:
                Case BFILE_COMPOUNDBODIES

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta15
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        ' Compound bodies are resolved through the wall's CBodies list at the
                        ' stored position.
                        Me.Add(model.Elements.Walls(indexarray(j)).Elements.CBodies(indexarray(j + 1)))
                    Next
salta15:
                Case BFILE_FRAMES

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta3
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        Me.Add(model.Elements.Walls(indexarray(j)).Elements.Frames(indexarray(j + 1)))
                    Next
salta3:
                ' Corner records are read so the stream stays in step, but their indices are not
                ' applied to the group.
                Case BFILE_CORNERS

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta10
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)


salta10:
                Case BFILE_INTERFACES

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta4
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        Me.Add(model.Elements.Walls(indexarray(j)).Elements.Interfaces(indexarray(j + 1)))
                    Next
salta4:
                Case BFILE_RESTRAINTS

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta5
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        Me.Add(model.Elements.Walls(indexarray(j)).Elements.Restraints(indexarray(j + 1)))
                    Next
salta5:
                Case BFILE_GRestraints

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta16
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        ' Line foundations and simple bodies resolve the second value of each pair
                        ' through FindLineFoundation and FindSimpleBody on the wall's elements,
                        ' not by direct position.
                        Me.Add(model.Elements.Walls(indexarray(j)).Elements.FindLineFoundation(indexarray(j + 1)))
                    Next
salta16:
                Case BFILE_SimpleBodies

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta17
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 2
                        Me.Add(model.Elements.Walls(indexarray(j)).Elements.FindSimpleBody(indexarray(j + 1)))
                    Next
salta17:
                Case BFILE_NODES

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo salta6
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    ' Nodes arrive as single model indices, so this loop steps by 1 and resolves
                    ' each one through model.Elements.ComputationalNodes.
                    For j = 0 To i - 1 Step 1
                        Me.Add(model.Elements.ComputationalNodes(indexarray(j)))
                    Next
salta6:
                Case BFILE_WALLS

                    i = BinRead.GetInteger(nfile)

                    If i <= 0 Then GoTo termina
                    ReDim indexarray(i)
                    BinRead.GetIntArray(nfile, i, indexarray)
                    For j = 0 To i - 1 Step 1
                        ' Wall records hold model indices of walls added to the group directly.
                        Me.Add(model.Elements.Walls(indexarray(j)))
                    Next


                ' The end marker is followed by one more code, which is consumed here before
                ' leaving the loop.
                Case FileUtilities.BFILE_EOD     '// fine sezione file 
                    BinRead.GetCode(nfile)
                    Exit Do

                Case Else
                    Throw New Exception
            End Select
salta:
        Loop

termina:

    End Sub
    ''' <summary>
    ''' Flattens wall-owned members into pairs of (owning wall's ModelIndex, WallIndex), the layout
    ''' inSerialize expects. With c empty, the declaration gives a zero-length array. Each item must
    ''' be castable to WallElement.
    ''' </summary>
    Public Function GetIndexArrayForWallElements(c As ElementCollectionBase) As Integer()

        Dim i As Integer
        Dim indexarray(2 * c.Count - 1) As Integer
        Dim j As Integer = 0
        For i = 0 To c.Count - 1
            indexarray(j) = (CType(c(i), WallElement)).Wall.ModelIndex
            indexarray(j + 1) = (CType(c(i), WallElement)).WallIndex
            j = j + 2
        Next

        Return indexarray

    End Function

    ''' <summary>
    ''' Same pair layout, but the second value is the element's Id instead of WallIndex, matching
    ''' the FindSimpleBody lookup used on load.
    ''' </summary>
    Public Function GetIndexArrayForSimpleBody(c As ElementCollectionBase) As Integer()

        Dim i As Integer
        Dim indexarray(2 * c.Count - 1) As Integer
        Dim j As Integer = 0
        For i = 0 To c.Count - 1
            indexarray(j) = (CType(c(i), WallElement)).Wall.ModelIndex
            indexarray(j + 1) = (CType(c(i), WallElement)).Id
            j = j + 2
        Next

        Return indexarray

    End Function
    ''' <summary>
    ''' One ModelIndex per element, for members held at model level such as nodes.
    ''' </summary>
    Public Function GetIndexArrayForModelElements(c As ElementCollectionBase) As Integer()

        Dim i As Integer
        Dim indexarray(c.Count - 1) As Integer
        For i = 0 To c.Count - 1
            indexarray(i) = (CType(c(i), ModelElement)).ModelIndex

        Next

        Return indexarray

    End Function
    ''' <summary>
    ''' Deletes the group's structural members from the model, walking each kind from the last index
    ''' down so that Remove(i) never shifts an index still to visit. Panels, bodies, compound
    ''' bodies, frames and restraints leave both model.Elements and the group; simple bodies leave
    ''' only the group. If interfaces, nodes, walls, joints, sections, subgroups, load elements or
    ''' load combos remain, an information message is shown and they stay.
    ''' </summary>
    Private Sub RemoveAllElements()
        Dim i As Integer
        For i = Panels.Count - 1 To 0 Step -1
            model.Elements.RemovePanel(Panels(i), False)
            Panels.Remove(i)
        Next
        For i = Bodies.Count - 1 To 0 Step -1
            model.Elements.RemoveBody(Bodies(i), False)
            Bodies.Remove(i)
        Next
        For i = CompoundBodies.Count - 1 To 0 Step -1
            model.Elements.RemoveCompoundBody(CompoundBodies(i), False)
            CompoundBodies.Remove(i)
        Next
        For i = SimpleBodies.Count - 1 To 0 Step -1
            SimpleBodies.Remove(i)
        Next
        For i = Frames.Count - 1 To 0 Step -1
            model.Elements.RemoveFrame(Frames(i), False)
            Frames.Remove(i)
        Next
        For i = Restraints.Count - 1 To 0 Step -1
            model.Elements.RemoveRestraint(Restraints(i), False)
            Restraints.Remove(i)
        Next
        If Interfaces.Count > 0 Or Nodes.Count > 0 Or Walls.Count > 0 _
        Or Joints.Count > 0 Or FrameSections.Count > 0 Or Groups.Count > 0 Or LoadElements.Count > 0 _
        Or LoadCombos.Count > 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("ElementGroup", "ElementGroup_Msg065") _
                                              , MsgBoxStyle.Information _
                                              , "3DMacro", False)

        End If
    End Sub
    ''' <summary>
    ''' Finds the minimum and maximum of one coordinate (dir 0 = x, 1 = y, 2 = z) over the group's
    ''' own nodes and the nodes of its panels, bodies and frames. The first node seeds both values;
    ''' z values 3.0, 0.5 and 2.0 give min 0.5 and max 3.0. With no nodes at all, min and max keep
    ''' the values the caller passed in.
    ''' </summary>
    Public Sub CalculateExtension(dir As Integer, ByRef min As Single, ByRef max As Single)
        Dim first As Boolean = True
        Dim i As Integer
        For Each n As Node In Nodes
            check_extension(dir, n, min, max, first)
        Next
        For Each p As Panel In Panels
            For i = 0 To p.nNodes - 1
                check_extension(dir, p.Node(i), min, max, first)

            Next
        Next

        For Each b As Body In Bodies
            For i = 0 To b.nNodes - 1
                check_extension(dir, b.Node(i), min, max, first)

            Next
        Next


        For Each f As Frame In Frames
            For i = 0 To f.nNodes - 1
                check_extension(dir, f.Node(i), min, max, first)

            Next
        Next
    End Sub
    ''' <summary>
    ''' A dir outside 0 to 2 leaves current at 0, so every node then counts as coordinate 0.
    ''' </summary>
    Private Sub check_extension(dir As Integer, n As Node, ByRef min As Single, ByRef max As Single, ByRef first As Boolean)
        Dim current As Single
        Select Case dir
            Case 0 : current = n.x
            Case 1 : current = n.y
            Case 2 : current = n.z
        End Select
        If first Then
            min = current
            max = current
            first = False
        Else
            If current < min Then min = current
            If current > max Then max = current
        End If
    End Sub
    ''' <summary>
    ''' Asks for confirmation unless Silent, and Cancel stops before anything changes. Only a Yes
    ''' reply, or Silent, deletes the member elements from the model; any other reply that is not
    ''' Cancel keeps them and only drops the group. A multiple-selection group is not unregistered,
    ''' and RigeneraTutto runs only for calls that are not silent.
    ''' </summary>
    Public Overrides Sub Remove(Optional Silent As Boolean = False)
        Dim reply As MsgBoxResult
        If Not Silent Then
            If IsMultipleSelection Then
                reply = (ThemeManagementUI.ShowMessage.CustomBoxMsgs("ElementGroup_eraseselection", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, CStr(Language.GetString("ElementGroup_eraseselectiontitle"))))
            Else
                reply = (ThemeManagementUI.ShowMessage.CustomBoxMsgs("ElementGroup_erasegroup", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, CStr(Language.GetString("ElementGroup_erasegrouptitle", Name))))
            End If

            If reply = MsgBoxResult.Cancel Then Exit Sub
        Else
            reply = MsgBoxResult.Yes
        End If
        If reply = MsgBoxResult.Yes Then RemoveAllElements()
        If Not IsMultipleSelection Then model.Elements.RemoveElementGroup(Me)


        If Not Silent Then
            model.RigeneraTutto(False)
        End If
    End Sub
    ''' <summary>
    ''' Picks a colour from ColorDispenser for the given index. Draw uses MyColor for both the
    ''' outline and the id badge.
    ''' </summary>
    Public Sub AssignColor(index As Object)
        Dim cd As New ColorDispenser
        Me.MyColor = cd.GetColor(index, ColorDispenser.DispenserOptions.Default_)
    End Sub

    Private my_color As System.Drawing.Color
    Public Property MyColor() As System.Drawing.Color
        Get
            Return my_color
        End Get

        Set(ByVal value As Color)
            my_color = value
        End Set
    End Property
    ''' <summary>
    ''' Draws the bounding rectangle from GetLimitPoint with edges 0-1, 1-2, 2-3 and the closing
    ''' 3-0, using a width-4 pen in the group colour, or yellow when the group is selected. Nothing
    ''' is drawn when the group has no panels or bodies. The id badge is centred on the centroid of
    ''' the four corners.
    ''' </summary>
    Public Shared Sub Draw(gr As Graphics, group As ElementGroup, Optional showId As Boolean = True, Optional ScaleFactor As Single = 1)
        Dim PointFArray As PointF() = group.GetLimitPoint()

        If Not PointFArray Is Nothing Then


            Dim pen As Pen
            pen = New Pen(group.my_color, 4)
            If group.Selected Then
                pen.Dispose()
                pen = New Pen(Brushes.Yellow, 4)
            End If

            For i = 0 To 2
                gr.DrawLine(pen, PointFArray(i), PointFArray(i + 1))
            Next
            gr.DrawLine(pen, PointFArray(0), PointFArray(3))
            pen.Dispose()
            Dim v2fc = New Vector2FCollection
            For Each p As PointF In PointFArray
                v2fc.Add(p.X, p.Y)
            Next
            If showId Then
                Using idBrush As New SolidBrush(group.my_color)
                    DrawGroupId(gr, group.GetIdFromName(True), UtilBase.GCentre(v2fc).x, UtilBase.GCentre(v2fc).y, idBrush, BaseLyr.sfCenter, ScaleFactor)
                End Using
            End If
        End If
    End Sub
    Public Shared Sub DrawGroupId(ByRef gr As Graphics, txt As String, x As Single, y As Single, Brush As Brush, Optional allign As StringFormat = Nothing, Optional ScaleFactor As Single = 1)

        ' The current transform is cloned and restored at the end, so the temporary scale does not
        ' carry over to later drawing on gr.
        Dim old As System.Drawing.Drawing2D.Matrix = gr.Transform.Clone
        ' Prepending a scale of 1/ScaleFactor and -1/ScaleFactor undoes a ScaleFactor zoom and
        ' flips y, so the badge keeps a fixed size and upright text. Positions are therefore
        ' multiplied by ScaleFactor and y is negated to land at the same spot.
        gr.ScaleTransform(1 / ScaleFactor, -1 / ScaleFactor, Drawing2D.MatrixOrder.Prepend)
        Dim Size = 18

        Dim myFont As New System.Drawing.Font("Segoe UI", Size, FontStyle.Bold, GraphicsUnit.Pixel, 0)
        If allign Is Nothing Then allign = BaseLyr.sfCenter

        ' The ellipse is sized from the text length: width is length * Size, and xx lies half that
        ' width to the left of x in unscaled units. For a three-character id with Size 18, width
        ' is 54 and xx is x - 27 / ScaleFactor. yy places the 18-high ellipse 9 units above y, so
        ' the badge is centred on the anchor.
        Dim xx As Single = x - Convert.ToSingle(txt.Length) * Size / 8 * 4 / ScaleFactor
        Dim yy As Single = y + Size / 2 / ScaleFactor
        Dim width As Single = Convert.ToSingle(txt.Length) * Size / 4 * 4
        Dim height As Single = Size


        ' The white fill goes down before the outline and the black text, so the id stays readable
        ' over the rectangle edges.
        gr.FillEllipse(Brushes.White, ScaleFactor * xx, -ScaleFactor * yy, width, height)
        Using ellipsePen As New Pen(Brush, 3)
            gr.DrawEllipse(ellipsePen, ScaleFactor * xx, -ScaleFactor * yy, width, height)
        End Using
        gr.DrawString(txt, myFont, Brushes.Black, ScaleFactor * x, -ScaleFactor * y, allign)
        myFont.Dispose()

        gr.Transform = old
        old.Dispose()

    End Sub
    ''' <summary>
    ''' For MaschioMurario and FasciaMuraria, returns the part of Name after the keyword and one
    ''' more character, optionally prefixed with M or F. "Maschio 3" gives "M3" (IndexOf 0, remove
    ''' 8), and "Parete - Fascia 2" without prefix gives "2" (IndexOf 9, remove 16). Other types
    ''' return Name.
    ''' </summary>
    Public Function GetIdFromName(insertpref As Boolean) As String
        Dim temp As String = Name
        Dim pOut As String = ""

        If TypeGroup = TypeGroupEnum.MaschioMurario Then
            If insertpref Then pOut = "M"
            Try
                ' IndexOf returns -1 when the keyword is missing. The explicit throw routes that
                ' case to the Catch, which logs it and leaves the result equal to Name.
                If Name.IndexOf("Maschio") < 0 Then Throw New ArgumentException(Name)
                temp = pOut & Name.Remove(0, Name.IndexOf("Maschio") + 8)
            Catch ex As Exception
                BaseLyr.Logger.Log("Errore nell'identificazione dell'id del maschio: " & Name, DebugLevel.Error, False)
            End Try
        ElseIf TypeGroup = TypeGroupEnum.FasciaMuraria Then
            Try
                If insertpref Then pOut = "F"
                If Name.IndexOf("Fascia") < 0 Then Throw New ArgumentException(Name)
                temp = pOut & Name.Remove(0, Name.IndexOf("Fascia") + 7)
            Catch ex As Exception
                BaseLyr.Logger.Log("Errore nell'identificazione dell'id della fascia: " & Name, DebugLevel.Error, False)
            End Try

        End If
        Return temp
    End Function

    ''' <summary>
    ''' Builds wall, upper level and typed id for MaschioMurario and FasciaMuraria groups. If
    ''' GetWallParent or GetUpLevel returns Nothing, ToString throws; the exception is logged and
    ''' the plain Name is returned. Other types return Name directly.
    ''' </summary>
    Public Function GetName() As String
        Dim temp As String = Name
        Try
            If TypeGroup = TypeGroupEnum.MaschioMurario Then
                temp = GetWallParent.ToString & " - " & GetUpLevel.ToString & " - Maschio " & GetIdFromName(False)
            ElseIf TypeGroup = TypeGroupEnum.FasciaMuraria Then
                temp = GetWallParent.ToString & " - " & GetUpLevel.ToString & " - Fascia " & GetIdFromName(False)

            End If
        Catch ex As Exception
            BaseLyr.Logger.Log("Errore nell'identificazione del nome del gruppo di elementi: " & Name, DebugLevel.Error)
        End Try
        Return temp
    End Function
    ''' <summary>
    ''' Projects the first four computational nodes of each panel and all computational nodes of
    ''' each body into the owning wall's local system. It returns the axis-aligned bounding
    ''' rectangle as (minX,minY), (maxX,minY), (maxX,maxY), (minX,maxY). Other members do not affect
    ''' it, and with no panels or bodies the result is Nothing, which Draw checks.
    ''' </summary>
    Public Function GetLimitPoint() As PointF()

        Dim listaPunti As New List(Of Vector3F)
        For Each p As Panel In Panels
            For i = 0 To 3
                listaPunti.Add(p.Wall.GetReferenceSystem.ConvertFromGlobal(p.ComputationalNode(i).GetAsVector3F))
            Next
        Next
        For Each b As Body In Bodies
            For i = 0 To b.ComputationalNode.Count - 1
                listaPunti.Add(b.Wall.GetReferenceSystem.ConvertFromGlobal(b.ComputationalNode(i).GetAsVector3F))
            Next
        Next
        If listaPunti.Count = 0 Then
            GetLimitPoint = Nothing
        Else
            Dim minX As Single = listaPunti.Select(Function(p) p.x).Min
            Dim maxX As Single = listaPunti.Select(Function(p) p.x).Max
            Dim minY As Single = listaPunti.Select(Function(p) p.y).Min
            Dim maxY As Single = listaPunti.Select(Function(p) p.y).Max
            GetLimitPoint = New PointF() {New PointF(minX, minY), New PointF(maxX, minY), New PointF(maxX, maxY), New PointF(minX, maxY)}
        End If

    End Function
    ''' <summary>
    ''' Collects the outline edges of the group's panels as parallel lists, where node0(k) and
    ''' node1(k) are the two ends of edge k. A panel edge is added unless the same pair is already
    ''' listed in either direction; in that case it is removed, so an edge shared by two adjacent
    ''' panels cancels out. Two square panels side by side leave six edges, not eight. escludePanel
    ''' is skipped entirely.
    ''' </summary>
    Private Shared Sub GetGroupNodes(group As ElementGroup, ByRef node0 As List(Of Node), ByRef node1 As List(Of Node), Optional escludePanel As Panel = Nothing)
        For Each p As Panel In group.Panels
            If p Is escludePanel Then Continue For
            Dim nx As Integer
            ' nx wraps to 0 on the last node, which closes the polygon: a four-node panel yields
            ' edges 0-1, 1-2, 2-3 and 3-0.
            For i = 0 To p.ComputationalNode.Count - 1
                If i < p.ComputationalNode.Count - 1 Then
                    nx = i + 1
                Else
                    nx = 0
                End If
                Dim index0 As Integer = node0.IndexOf(p.ComputationalNode(i))
                Dim index1 As Integer = node1.IndexOf(p.ComputationalNode(nx))
                Dim indexX0 As Integer = node0.IndexOf(p.ComputationalNode(nx))
                Dim indexX1 As Integer = node1.IndexOf(p.ComputationalNode(i))
                ' A match needs the same index in both lists. An edge a-b already stored as a-b
                ' matches through index0 = index1; one stored as b-a matches through indexX0 =
                ' indexX1.
                If index0 >= 0 AndAlso index0 = index1 Then
                    node0.RemoveAt(index0)
                    node1.RemoveAt(index0)
                ElseIf indexX0 >= 0 AndAlso indexX0 = indexX1 Then
                    node0.RemoveAt(indexX0)
                    node1.RemoveAt(indexX0)

                Else
                    node0.Add(p.ComputationalNode(i))
                    node1.Add(p.ComputationalNode(nx))
                End If
            Next

        Next
    End Sub
    ''' <summary>
    ''' Same rectangle as GetLimitPoint, but built from Node instead of ComputationalNode and
    ''' optionally limited to panels and bodies on trace tr, where Nothing means all. Enumerable.Min
    ''' throws InvalidOperationException on an empty sequence, so at least one panel or body must
    ''' match.
    ''' </summary>
    Public Function GetGeoemtricPoints(tr As Trace) As PointF()
        Dim listaPunti As New List(Of Vector3F)
        For Each p As Panel In Panels
            If tr Is Nothing OrElse p.Trace Is tr Then
                For i = 0 To 3
                    listaPunti.Add(p.Wall.GetReferenceSystem.ConvertFromGlobal(p.Node(i).GetAsVector3F))
                Next
            End If
        Next
        For Each b As Body In Bodies
            If tr Is Nothing OrElse b.Trace Is tr Then
                For i = 0 To b.Node.Count - 1
                    listaPunti.Add(b.Wall.GetReferenceSystem.ConvertFromGlobal(b.Node(i).GetAsVector3F))
                Next
            End If
        Next

        Dim minX As Single = listaPunti.Select(Function(p) p.x).Min
        Dim maxX As Single = listaPunti.Select(Function(p) p.x).Max
        Dim minY As Single = listaPunti.Select(Function(p) p.y).Min
        Dim maxY As Single = listaPunti.Select(Function(p) p.y).Max

        Return New PointF() {New PointF(minX, minY), New PointF(maxX, minY), New PointF(maxX, maxY), New PointF(minX, maxY)}
    End Function

    ''' <summary>
    ''' Distinct traces of the group's panels and bodies, in first-seen order with panels first;
    ''' duplicates are filtered with List.Contains.
    ''' </summary>
    Public Function GetAllTraces() As List(Of _3DMCore.Trace)
        Dim listaTracce As New List(Of Trace)
        For Each p As Panel In Panels

            If Not listaTracce.Contains(p.Trace) Then listaTracce.Add(p.Trace)
        Next
        For Each b As Body In Bodies
            If Not listaTracce.Contains(b.Trace) Then listaTracce.Add(b.Trace)
        Next
        Return listaTracce
    End Function
    ''' <summary>
    ''' Converts both edge-end lists into the wall's local system and keeps only x and y. Order is
    ''' preserved, so pts0(i) and pts1(i) remain the ends of edge i. node0 and node1 must have equal
    ''' length, which GetGroupNodes guarantees by adding and removing in pairs.
    ''' </summary>
    Private Shared Sub GetPointsInWB(wall As Wall, node0 As List(Of Node), node1 As List(Of Node), ByRef pts0 As PointF(), ByRef pts1 As PointF())

        Dim listaPunti0 As New List(Of Vector3F)
        Dim listaPunti1 As New List(Of Vector3F)
        For Each n As Node In node0
            listaPunti0.Add(wall.GetReferenceSystem.ConvertFromGlobal(New Vector3F(n.x, n.y, n.z)))
        Next
        For Each n As Node In node1
            listaPunti1.Add(wall.GetReferenceSystem.ConvertFromGlobal(New Vector3F(n.x, n.y, n.z)))
        Next


        ReDim pts0(node0.Count - 1)
        ReDim pts1(node1.Count - 1)
        For i = 0 To node0.Count - 1
            pts0(i) = New PointF(listaPunti0(i).x, listaPunti0(i).y)
            pts1(i) = New PointF(listaPunti1(i).x, listaPunti1(i).y)
        Next
    End Sub
    ''' <summary>
    ''' Chooses the wall by priority: the only entry of Walls, then the first panel's trace wall,
    ''' then the first body's, then the first afference wall of the first frame's geometry. Nothing
    ''' is returned when none applies.
    ''' </summary>
    Public Function GetWallParent() As Wall
        Dim wall As Wall = Nothing
        If Not Walls Is Nothing AndAlso Walls.Count = 1 Then wall = Walls(0)
        If Not wall Is Nothing Then
            GetWallParent = wall
            Exit Function
        End If
        If Not Panels Is Nothing AndAlso Panels.Count > 0 Then wall = Panels(0).Trace.wall
        If Not wall Is Nothing Then
            GetWallParent = wall
            Exit Function
        End If

        If Not Bodies Is Nothing AndAlso Bodies.Count > 0 Then wall = Bodies(0).Trace.wall
        If Not wall Is Nothing Then
            GetWallParent = wall
            Exit Function
        End If
        If Not Frames Is Nothing AndAlso Frames.Count > 0 Then wall = Frames(0).GeometryFrame.AfferenceWalls(0)

        GetWallParent = wall
    End Function

    ''' <summary>
    ''' Tests whether the group outline is a rectangle in wall coordinates. Edges whose ends share x
    ''' within tol go to matchingX, and those sharing y go to matchingY. A single rectangular panel
    ''' gives four edges, two in each list, and returns True at once. Otherwise, each list is pruned
    ''' twice of entries for which UtilBase.IsAlignedWith is non-zero against the line of the list's
    ''' current first edge, and the shape counts as rectangular only if both lists end up empty.
    ''' </summary>
    Public Shared Function IsRectangol(group As ElementGroup, tol As Single, Optional escludePanel As Panel = Nothing) As Boolean
        Dim matchingX As New List(Of Integer)
        Dim matchingY As New List(Of Integer)
        Dim node0 As New List(Of Node)
        Dim node1 As New List(Of Node)
        Dim pts0 As PointF()
        Dim pts1 As PointF()

        'costruisco le liste
        GetGroupNodes(group, node0, node1, escludePanel)

        'ora ho una lista di tutti i nodi contenuti nel gruppo
        'Verifico che nel muro i sistemi di riferimento tra le successive facce abbiano un punto in comune. Tengo indici uguali e non presenti in entrambi i sensi

        ReDim pts0(node0.Count - 1)
        ReDim pts1(node1.Count - 1)
        ' GetPointsInWB redimensions pts0 and pts1 itself and uses the single wall from
        ' GetWallParent for every edge.
        GetPointsInWB(group.GetWallParent, node0, node1, pts0, pts1) 'ritorna allineati i punti 0 e 1 nello stesso ordine della lista
        'metto in lista gli indici dei punti allineati
        For i = 0 To node0.Count - 1

            If Math.Abs(pts0(i).X - pts1(i).X) < tol Then
                matchingX.Add(i)
            End If
            If Math.Abs(pts0(i).Y - pts1(i).Y) < tol Then
                matchingY.Add(i)
            End If

        Next
        If matchingX.Count = 2 AndAlso matchingY.Count = 2 Then
            IsRectangol = True

        Else
            For j = 0 To 1
                For i = matchingX.Count - 1 To 0 Step -1

                    If UtilBase.IsAlignedWith(New Vector2F(pts0(matchingX(i))), New Vector2F(pts0(matchingX(0))), New Vector2F(pts1(matchingX(0))), tol) <> 0 Then
                        matchingX.Remove(matchingX(i))
                    End If
                Next
                For i = matchingY.Count - 1 To 0 Step -1
                    If UtilBase.IsAlignedWith(New Vector2F(pts0(matchingY(i))), New Vector2F(pts0(matchingY(0))), New Vector2F(pts1(matchingY(0))), tol) <> 0 Then
                        matchingY.Remove(matchingY(i))
                    End If
                Next
            Next
            If matchingX.Count > 0 Then
                IsRectangol = False
            ElseIf matchingY.Count > 0 Then
                IsRectangol = False
            Else
                IsRectangol = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Zin is the lowest panel bottom and Zout the lowest panel top. The group is on the level when
    ''' both lie between GetLevelDown and Level, or when the level band lies between them. For a
    ''' level from 0 to 3, Zin 0.2 with Zout 2.8 is on it, while Zin 3.2 is not. With no panels, Min
    ''' throws on an empty sequence.
    ''' </summary>
    Public Function IsOnLevel(level As TDBFloorLevel) As Boolean

        Dim Zin = (From p In Me.Panels.Cast(Of Panel)() Select p.ComputationalMinZ()).Min
        Dim Zout = (From p In Me.Panels.Cast(Of Panel)() Select p.ComputationalMaxZ()).Min
        Dim levDown As Single = level.GetLevelDown()


        If levDown <= Zin AndAlso Zout <= level.Level Then

            IsOnLevel = True
        ElseIf levDown >= Zin AndAlso Zout >= level.Level Then
            IsOnLevel = True
        Else
            IsOnLevel = False
        End If

    End Function
    ''' <summary>
    ''' Only panels, bodies and frames count here, so a group holding just nodes, walls or loads is
    ''' reported empty.
    ''' </summary>
    Public Function GroupIsEmpty() As Boolean

        If Not Panels Is Nothing AndAlso Panels.Count > 0 Then
            GroupIsEmpty = False

        ElseIf Not Bodies Is Nothing AndAlso Bodies.Count > 0 Then
            GroupIsEmpty = False

        ElseIf Not Frames Is Nothing AndAlso Frames.Count > 0 Then
            GroupIsEmpty = False

        Else
            GroupIsEmpty = True

        End If

    End Function
    ''' <summary>
    ''' Compares by reference with the single wall entry, then the first panel's wall, then the
    ''' first body's wall; frames are not considered.
    ''' </summary>
    Public Function BelongsToWall(w As Wall) As Boolean

        If Not Walls Is Nothing AndAlso Walls.Count = 1 AndAlso Walls.First.GetAsWall Is w Then
            BelongsToWall = True
        ElseIf Not Panels Is Nothing AndAlso Panels.Count > 0 AndAlso Panels(0).Wall Is w Then
            BelongsToWall = True
        ElseIf Not Bodies Is Nothing AndAlso Bodies.Count > 0 AndAlso Bodies(0).Wall Is w Then
            BelongsToWall = True
        Else
            BelongsToWall = False
        End If

    End Function
    ''' <summary>
    ''' Works only with exactly four outline points; otherwise the ByRef arguments are left
    ''' untouched. Point 0 seeds all four bounds, and points 1 to 3 widen them.
    ''' </summary>
    Public Sub GetExtremeAbscissa(ByRef Xmin As Single, ByRef Xmax As Single, ByRef Ymin As Single, ByRef Ymax As Single)
        If Points.Count <> 4 Then Exit Sub

        Xmin = Points(0).x
        Ymin = Points(0).y
        Xmax = Xmin
        Ymax = Ymin
        For i As Integer = 1 To 3
            Xmin = UtilBase.Min(Xmin, Points(i).x)
            Ymin = UtilBase.Min(Ymin, Points(i).y)
            Xmax = UtilBase.Max(Xmax, Points(i).x)
            Ymax = UtilBase.Max(Ymax, Points(i).y)
        Next

    End Sub

    ''' <summary>
    ''' Drops panels and bodies from the group collections only, last index first, without touching
    ''' the model or the tree mirrors; other kinds stay. It declares no return type and returns
    ''' Nothing.
    ''' </summary>
    Public Function RemoveAllElementsFromGroup()

        If Not Me.Panels Is Nothing AndAlso Me.Panels.Count > 0 Then

            For i As Integer = Me.Panels.Count - 1 To 0 Step -1
                Me.Panels.Remove(i)
            Next
        End If
        If Not Me.Bodies Is Nothing AndAlso Bodies.Count > 0 Then
            For i As Integer = Me.Bodies.Count - 1 To 0 Step -1
                Me.Bodies.Remove(i)
            Next
        End If

    End Function

#Region "       Comunque inutili"

    ''' <summary>
    ''' Last segment of Name split on "-", with its spaces kept: "Wall - M1" gives " M1", and a name
    ''' without a dash is returned whole.
    ''' </summary>
    Public Function ShortName() As String
        Return Split(Name, "-").Last
    End Function

#End Region
    ''' <summary>
    ''' True as soon as one panel's current gamma or phi exceeds its limit in absolute value.
    ''' Equality does not count, and a group with no panels gives False.
    ''' </summary>
    Public Function SomePanelOverAngularLimit(GammaLimite As Single, PhiLimite As Single) As Boolean
        For Each p As Panel In Panels
            If Math.Abs(p.CurrentGamma) > GammaLimite OrElse Math.Abs(p.CurrentPhi) > PhiLimite Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Only the first diagonal spring of each panel is checked. Any of the twelve listed states
    ''' marks the group as past the shear limit.
    ''' </summary>
    Public Function SomePanelOverShearLimit() As Boolean
        For Each p As Panel In Panels
            If p.SpringsDiagonal(0).CurrentState = SpringState.CoulombPlastic1 Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.CoulombPlastic2 Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.PlasticCompression Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.PlasticTraction Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.SlipCompression Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.SlipTraction Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.RuptureTraction Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.RuptureCompression Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.CoulombRupture Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.CoulombSoft Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.CoulombSlip Then Return True
            If p.SpringsDiagonal(0).CurrentState = SpringState.CoulombElasticReturn Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Checks this group's outline against every other group on the same wall. Both outlines are
    ''' closed polygons, and their edge midpoints serve as extra probes. Overlap is reported when
    ''' UtilBase.IsInteriorExcludeBorder finds a vertex or midpoint of one outline inside the other.
    ''' </summary>
    Public Function IsGroupSuperposition() As Boolean
        Dim myPts As New List(Of Vector2F)
        Dim myMidPts As New List(Of Vector2F)
        For Each p As TDBPoint In Me.Points
            myPts.Add(p.GetAsVector2F)
        Next
        ' The last point pairs with point 0, so n points give n midpoints, one per edge. The
        ' square 0,0 / 2,0 / 2,2 / 0,2 gives the midpoints 1,0 / 2,1 / 1,2 / 0,1.
        For i = 0 To Me.Points.Count - 1
            If i < Me.Points.Count - 1 Then
                myMidPts.Add(UtilBase.Midpoint(myPts(i), myPts(i + 1)))
            End If
            If i = Me.Points.Count - 1 Then
                myMidPts.Add(UtilBase.Midpoint(myPts(i), myPts(0)))
            End If
        Next
        Dim gPts As New List(Of Vector2F)
        Dim gMidPts As New List(Of Vector2F)
        For Each group As ElementGroup In model.Elements.ElementGroups
            ' BelongsToWall is tested against this group's own GetWallParent, so only groups on
            ' the same wall are compared.
            If group IsNot Me AndAlso group.BelongsToWall(GetWallParent) Then 'solo se appartengono allo stesso muro
                gPts.Clear()
                gMidPts.Clear()
                For Each p As TDBPoint In group.Points
                    gPts.Add(p.GetAsVector2F)
                Next
                For i = 0 To group.Points.Count - 1
                    If i < group.Points.Count - 1 Then
                        gMidPts.Add(UtilBase.Midpoint(gPts(i), gPts(i + 1)))
                    End If
                    If i = group.Points.Count - 1 Then
                        gMidPts.Add(UtilBase.Midpoint(gPts(i), gPts(0)))
                    End If
                Next
                For Each p As Vector2F In myPts

                    If UtilBase.IsInteriorExcludeBorder(gPts.ToArray, gPts.Count, p) Then
                        Return True

                    End If
                Next
                For Each p As Vector2F In gPts
                    If UtilBase.IsInteriorExcludeBorder(myPts.ToArray, myPts.Count, p) Then
                        Return True

                    End If

                Next

                For Each p As Vector2F In myMidPts

                    If UtilBase.IsInteriorExcludeBorder(gPts.ToArray, gPts.Count, p) Then
                        Return True

                    End If
                Next
                For Each p As Vector2F In gMidPts
                    If UtilBase.IsInteriorExcludeBorder(myPts.ToArray, myPts.Count, p) Then
                        Return True

                    End If


                Next
                ' Last test: segments from each vertex of one outline to each midpoint of the
                ' other are intersected, with tolerance 0.001, with the segment joining the first
                ' and last midpoints of the vertex's own outline. A non-null result with
                ' chekPerpendicular left False counts as overlap. The same flag variable is passed
                ' to every call in both loops.
                Dim chekPerpendicular = False
                For Each p1 As Vector2F In myPts
                    For Each p2 As Vector2F In gMidPts
                        Dim intersect As Vector2F = UtilBase.Intersection(p1, p2, myMidPts.First, myMidPts.Last, chekPerpendicular, 0.001)
                        If Not chekPerpendicular AndAlso Not intersect Is Nothing Then
                            Return True
                        End If

                    Next
                Next
                For Each p1 As Vector2F In gPts
                    For Each p2 As Vector2F In myMidPts
                        Dim intersect As Vector2F = UtilBase.Intersection(p1, p2, gMidPts.First, gMidPts.Last, chekPerpendicular, 0.001)
                        If Not chekPerpendicular AndAlso Not intersect Is Nothing Then
                            Return True
                        End If

                    Next
                Next
            End If


        Next

        Return False

    End Function

    ''' <summary>
    ''' Serialize writes these values as integers, so the existing numbers must not change; their
    ''' labels come from TypeGroupString.
    ''' </summary>
    Public Enum TypeGroupEnum As Integer
        NotSpecified = 0
        MaschioMurario = 1
        FasciaMuraria = 2
        NodeMurario = 3
        Trave = 4
        Colonna = 5
        Solaio = 6
        ' Read by 001_3DMacroUI (ElementGroupResponseForm)
        [Interface] = 7
    End Enum

#End Region

End Class
