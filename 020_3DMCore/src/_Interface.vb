' Models an interface between two wall elements along a segment of two nodes, built from beds of
' springs whose count, layers and rows are set when the springs are created. The main constructor
' resolves both elements and builds four corner vertices whose order is fixed by sort_index.
' CreateTreeNodes must run before any spring is added, because AddSpring hangs each spring under a
' tree node made there. SetInteraction packs the in-plane and out-of-plane kinds into one bit
' field, which later selects how solver parameters become vertex displacements and which springs
' get force multipliers. Results come from the model's response tables, and state goes through a
' tagged binary stream that inSerialize resolves back into object links.
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Public Class _Interface
    Inherits WallElement

    ''' <summary>
    ''' Tag codes that Serialize writes before each value and that inSerialize matches in its
    ''' Select. Changing a number makes files saved earlier unreadable. A code equal to
    ''' FileUtilities.endOfDocument or endOfClass would be caught by the case that comes first in
    ''' inSerialize.
    ''' </summary>
    Const BFILE_ID As Byte = 1
    Const BFILE_NODES As Byte = 2
    Const BFILE_ELEMWALLS As Byte = 3
    Const BFILE_ELEMTYPES As Byte = 4
    Const BFILE_ELEMS As Byte = 5
    Const BFILE_VERTEX As Byte = 6
    Const BFILE_NTRANSVERSALSPRINGS As Byte = 7
    Const BFILE_NTRANSVERSALROWS As Byte = 8
    Const BFILE_SPRINGSTRANSVERSAL0 As Byte = 9
    Const BFILE_SPRINGSTRANSVERSAL1 As Byte = 10
    Const BFILE_SPRINGSTRANSVERSALOUT0 As Byte = 11
    Const BFILE_SPRINGSTRANSVERSALOUT1 As Byte = 12
    Const BFILE_SPRINGSSLIDING0 As Byte = 13
    Const BFILE_SPRINGSSLIDING1 As Byte = 14
    Const BFILE_SPRINGSSLIDINGOUT0 As Byte = 15
    Const BFILE_SPRINGSSLIDINGOUT1 As Byte = 16
    Const BFILE_SPRINGSROTATIONAL As Byte = 17
    Const BFILE_NPARAMINPLANE As Byte = 18
    Const BFILE_NPARAMOUTPLANE As Byte = 19
    Const BFILE_FRAMEINTERACTION As Byte = 20
    Const BFILE_FRAMEINTERACTIONWALL As Byte = 21
    Const BFILE_DIAPHINTERACTION As Byte = 22
    Const BFILE_DIAPHINTERACTIONWALL As Byte = 23
    Const BFILE_OUTOFPLANEINTERACTION As Byte = 24
    Const BFILE_INTERACTION As Byte = 25
    Const BFILE_SINA As Byte = 26
    Const BFILE_COSA As Byte = 27

    Public Enum InterfaceInteractionTypeOld
        Standard = 0
        Dia = 1
        DiaSlid = 2
        DiaFless = 3
        DiaSlidFless = 4
        Frame = 5
        FrameSlid = 6
        FrameFless = 7
        FrameSlidFless = 8
    End Enum

    ''' <summary>
    ''' Bit field: the low nibble (mask InPlane = &amp;HF) holds the in-plane kind 1 to 3, and the
    ''' high nibble (mask OutPlane = &amp;HF0) holds the out-of-plane kind &amp;H10 to &amp;H30. For
    ''' example, &amp;H22 is PlanSlid combined with OutPlanSlid. InPlane and OutPlane are masks, not
    ''' kinds.
    ''' </summary>
    Public Enum InterfaceInteractionType
        PlanStd = 1
        PlanSlid = 2
        PlanFless = 3

        OutPlanStd = &H10
        OutPlanSlid = &H20
        OutPlanFless = &H30

        InPlane = &HF
        OutPlane = &HF0
    End Enum

    ''' <summary>
    ''' Result of IsFrameInteraction. InPlaneDisplacementsFromGdl reads Frame2D from it to pick the
    ''' 12-parameter layout.
    ''' </summary>
    Public Enum FrameInteractionEnum
        NoInteraction = 0
        Frame2D = 2
        Frame3D = 3
    End Enum

    ''' <summary>
    ''' Index 0 or 1 here is the element index given to sort_index. Vertices 0 and 1 belong to
    ''' Element(0), and vertices 3 and 2 to Element(1).
    ''' </summary>
    Public Element(1) As WallElement
    Public ElementElementary(1) As Integer
    ''' <summary>
    ''' For each element, the edge given by EdgeOfElement between that element's two vertices. It is
    ''' set to 0 when a vertex is missing or no edge is found.
    ''' </summary>
    Public ElementEdge(1) As Integer
    ''' <summary>
    ''' Four corners, indexed through sort_index. Vertices 0 and 3 sit at Node(0), and vertices 1
    ''' and 2 at Node(1).
    ''' </summary>
    Public Vertex(3) As PointOfElement
    ''' <summary>
    ''' Set only through SetLayers. CreateSprings takes its own layer flags and does not read these
    ''' fields.
    ''' </summary>
    Public TransversalLayer0 As Boolean
    Public TransversalLayer1 As Boolean
    Public SlidingLayer0 As Boolean
    Public SlidingLayer1 As Boolean
    Public NTransversalSprings As Integer
    Public NTransversalRows As Integer
    Public SpringsTransversal0 As New SpringCollection
    Public SpringsTransversal1 As New SpringCollection
    Public SpringsTransversalOut0 As New SpringCollection
    Public SpringsTransversalOut1 As New SpringCollection
    Public SpringSliding0 As New SpringCollection
    Public SpringSliding1 As New SpringCollection
    Public SpringsSlidingOut0 As New SpringCollection
    Public SpringsSlidingOut1 As New SpringCollection
    Public SpringsRotational As New SpringCollection
    ''' <summary>
    ''' Parent tree nodes for each spring type, filled by CreateTreeNodes and returned by
    ''' TreeNodeForType. They stay Nothing until CreateTreeNodes has run.
    ''' </summary>
    Dim TNSliding0 As TreeNode
    Dim TNSliding1 As TreeNode
    Dim TNTransversal0 As TreeNode
    Dim TNTransversal1 As TreeNode
    Dim TNSlidingOut0 As TreeNode
    Dim TNSlidingOut1 As TreeNode
    Dim TNTransversalOut0 As TreeNode
    Dim TNTransversalOut1 As TreeNode
    Dim TNRotational As TreeNode
    ''' <summary>
    ''' Number of solver parameters on each side. InPlaneDisplacementsFromGdl and
    ''' OutPlaneDisplacementsFromGdl check these counts before they read gdl entries.
    ''' </summary>
    Public NParamInPlane As Integer
    Public NParamOutPlane As Integer
    ''' <summary>
    ''' Stored on save as a wall index together with an index within that wall, or as -1 when
    ''' Nothing, and resolved again in inSerialize.
    ''' </summary>
    Public FrameInteraction As Frame
    Public DiaphgramInteraction As CompoundBody
    Public OutOfPlaneInteraction As Boolean
    ''' <summary>
    ''' Combination of InterfaceInteractionType bits, built by SetInteraction or read back directly
    ''' from the file.
    ''' </summary>
    Public Interaction As InterfaceInteractionType

    ''' <summary>
    ''' Direction of Node(0)→Node(1) in the wall's local plane, divided by the 3D length of the
    ''' segment. The constructor sets them, and Serialize and inSerialize carry them.
    ''' </summary>
    Public SinA, CosA As Single
    Public iMax, iMaxOut As Single
    ''' <summary>
    ''' TransversalSpan is the spacing of the last transversal bed that was built, and
    ''' SpringTrasvArea reads it.
    ''' </summary>
    Public TransversalSpan, TransversalOutSpan As Single

    'Stato di validazione della risposta
    Public ElementResponseMark As Boolean

    'Array delle risposte della molla - con -Dimentico- si intende il valore non valido
    Public SpringResponsesTransv0() As SpringResponse
    Public SpringResponsesTransv1() As SpringResponse
    Public SpringResponsesTransvOut0() As SpringResponse
    Public SpringResponsesTransvOut1() As SpringResponse


    ''' <summary>
    ''' Bare constructor used before inSerialize. It fills the two node slots and the four vertices,
    ''' so inSerialize can load into them. Element links, node offsets and drawings are set up later
    ''' by postInSerialize.
    ''' </summary>
    Public Sub New(ByVal wa As Surface, ByVal mo As Model, ByVal t_node As TreeNode)

        Wall = wa
        model = mo

        ' Makes two node slots, indices 0 and 1, matching nNodes = 2.
        ReDim Node(1)
        nNodes = 2

        For i = 0 To 3
            Vertex(i) = New PointOfElement(model)
        Next

        Selected = False

        TreeNode = t_node

        NTransversalSprings = 0
        NParamInPlane = 0
        NParamOutPlane = 0

    End Sub

    ''' <summary>
    ''' Builds an interface from node and element identifiers. The steps follow a required order:
    ''' elements first, then vertices and edges, node offsets, links to the elements, orientation,
    ''' and drawings last.
    ''' </summary>
    Public Sub New(ByVal id1 As Integer, ByVal node1 As Node, ByVal node2 As Node, ByVal elem1type As Integer, _
       ByVal elem1id As Integer, ByVal elem1elementary As Integer, ByVal elem2type As Integer, _
       ByVal elem2id As Integer, ByVal elem2elementary As Integer, ByVal wa As Surface, ByVal mo As Model, ByVal t_node As TreeNode)

        Wall = wa
        model = mo


        Id = id1

        ReDim Node(1)
        nNodes = 2
        Node(0) = node1
        Node(1) = node2

        ' Each element is found by its ElementType through the model's Finder. Any type not listed
        ' raises error 200.
        Select Case elem1type
            Case ElementType.Panel
                Element(0) = model.Finder.FindPanel(elem1id)
            Case ElementType.Body
                Element(0) = model.Finder.FindBody(elem1id)
            Case ElementType.SimpleBody
                Element(0) = model.Finder.FindSimpleBody(elem1id)
            Case ElementType.Restraint
                Element(0) = model.Finder.FindRestraint(elem1id)
            Case ElementType.Frame
                Element(0) = model.Finder.FindFrame(elem1id)
            Case ElementType.ThickFrame
                Element(0) = model.Finder.FindThickFrame(elem1id)
            Case Else
                Error 200
        End Select

        Select Case elem2type
            Case ElementType.Panel
                Element(1) = model.Finder.FindPanel(elem2id)
            Case ElementType.Body
                Element(1) = model.Finder.FindBody(elem2id)
            Case ElementType.SimpleBody
                Element(1) = model.Finder.FindSimpleBody(elem2id)
            Case ElementType.Restraint
                Element(1) = model.Finder.FindRestraint(elem2id)
            Case ElementType.Frame
                Element(1) = model.Finder.FindFrame(elem2id)
            Case ElementType.ThickFrame
                Element(1) = model.Finder.FindThickFrame(elem2id)
            Case Else
                Error 200
        End Select

        ElementElementary(0) = elem1elementary
        ElementElementary(1) = elem2elementary

        ' For each element i1 and node i2, creates the vertex at sort_index(i1, i2). For example,
        ' element 1 with node 0 gives vertex 3, and element 1 with node 1 gives vertex 2. A node
        ' that is Nothing leaves its vertex slot as it was.
        For i1 = 0 To 1
            For i2 = 0 To 1
                Dim i_sharp = sort_index(i1, i2)
                If Not Node(i2) Is Nothing Then
                    Vertex(i_sharp) = New PointOfElement(Node(i2), Element(i1))
                    ' A negative Edge means the node does not lie on an edge of that element. The
                    ' user gets a warning with the element Id, but construction goes on.
                    If Vertex(i_sharp).Edge < 0 Then
                        ShowMsg(Language.GetFromDictionary("Interface", "Interface_Msg002") & Trim(Str(Element(i1).Id)) & ".", MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    End If
                End If
            Next

            Dim i1_sharp = sort_index(i1, 0)
            Dim i2_sharp = sort_index(i1, 1)
            ' The element's edge is found from its own two vertices. For Element(1), that pairs
            ' vertex 3 with vertex 2.
            If Not Vertex(i1_sharp) Is Nothing AndAlso Not Vertex(i2_sharp) Is Nothing Then
                ElementEdge(i1) = Vertex(i1_sharp).EdgeOfElement(Vertex(i2_sharp))
                If ElementEdge(i1) < 0 Then
                    ElementEdge(i1) = 0
                End If
            Else
                ElementEdge(i1) = 0
            End If

        Next


        ' ReDim without Preserve leaves every slot Nothing, so the loop creates all four offsets
        ' fresh.
        ReDim NodeOffset(3)
        For i = 0 To 3
            If NodeOffset(i) Is Nothing Then NodeOffset(i) = New NodeOffset()
        Next


        Selected = False

        TreeNode = t_node

        ' Registers this interface with both elements. An element slot that is Nothing here would
        ' raise a null reference.
        For i = 0 To 1
            Element(i).ConnectTo(Me)
        Next

        Dim len01 As Single
        Dim dx, dy As Single

        ' With a missing node, the orientation defaults to the local X axis (SinA 0, CosA 1) and a
        ' length of 1, which avoids dividing by zero.
        If Node(0) Is Nothing Or Node(1) Is Nothing Then
            len01 = 1
            dx = 1
            dy = 0
        Else
            len01 = Math.Sqrt((Node(0).x - Node(1).x) ^ 2 + (Node(0).y - Node(1).y) ^ 2 + (Node(0).z - Node(1).z) ^ 2)
            dx = Node(1).GetLocalX(Wall) - Node(0).GetLocalX(Wall)
            dy = Node(1).GetLocalY(Wall) - Node(0).GetLocalY(Wall)
        End If

        ' Example: nodes at local (0,0) and (3,4) in the wall plane, 3D length 5, give SinA 0.8
        ' and CosA 0.6. If the segment also leaves the wall plane, the 3D length grows and the
        ' pair is no longer a unit vector.
        SinA = dy / len01
        CosA = dx / len01

        NTransversalSprings = 0
        AllocNodeOffset()

        NParamInPlane = 0
        NParamOutPlane = 0

        ' AttachedDrawings must exist before InitPolygons, which calls its Init methods.
        AttachedDrawings = New ElementAttachedDrawings(model, Me)

        InitPolygons()
    End Sub
    ''' <summary>
    ''' Only stores the four layer flags, without creating or removing any springs.
    ''' </summary>
    Public Sub SetLayers(ByVal transv0 As Boolean, ByVal transv1 As Boolean, ByVal slid0 As Boolean, ByVal slid1 As Boolean)
        TransversalLayer0 = transv0
        TransversalLayer1 = transv1
        SlidingLayer0 = slid0
        SlidingLayer1 = slid1
    End Sub
    ''' <summary>
    ''' Rebuilds the runtime state that is not stored in the file: fresh node offsets, links back
    ''' from both elements, and drawings. inSerialize calls it last, once Element() has been
    ''' resolved.
    ''' </summary>
    Private Sub postInSerialize()

        ' ReDim without Preserve discards any earlier offsets, so every vertex offset restarts as
        ' a new NodeOffset.
        ReDim NodeOffset(3)
        For i = 0 To 3
            If NodeOffset(i) Is Nothing Then NodeOffset(i) = New NodeOffset()
        Next

        For i = 0 To 1
            Element(i).ConnectTo(Me)
        Next

        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)

        InitPolygons()
    End Sub
    Public Sub SetNParam(inplane As Integer, outplane As Integer)
        NParamInPlane = inplane
        NParamOutPlane = outplane
    End Sub
    ''' <summary>
    ''' Chooses the interaction kind by priority: frame, then diaphragm, then standard. The
    ''' out-of-plane nibble is added to the in-plane value.
    ''' </summary>
    Public Sub SetInteraction(frame As Frame, diaphgram As CompoundBody, out As Boolean)
        FrameInteraction = frame
        DiaphgramInteraction = diaphgram
        OutOfPlaneInteraction = out
        ' Worked codes: frame with out-of-plane gives 3 + &H30 = &H33, and frame without it gives
        ' &H13. Diaphragm gives &H22 or &H12. Neither gives &H11, whatever the out flag is.
        If FrameInteraction IsNot Nothing Then
            Interaction = InterfaceInteractionType.PlanFless
            If (OutOfPlaneInteraction) Then
                Interaction += &H30
            Else
                Interaction += &H10
            End If
        ElseIf DiaphgramInteraction IsNot Nothing Then
            Interaction = InterfaceInteractionType.PlanSlid
            If (OutOfPlaneInteraction) Then
                Interaction += &H20
            Else
                Interaction += &H10
            End If
        Else
            Interaction = InterfaceInteractionType.PlanStd
            Interaction += &H10
        End If
    End Sub
    ''' <summary>
    ''' Builds two group nodes under this interface's TreeNode, labelled with dictionary entries
    ''' Msg003 and Msg004. Each group holds per-type subnodes with a Layer 0 child and a Layer 1
    ''' child, and rotational springs sit directly under the second group. Must run before
    ''' AddSpring.
    ''' </summary>
    Public Sub CreateTreeNodes()

        Dim TNPlaneMolle As TreeNode
        Dim TNPlaneMolleTransv As TreeNode
        Dim TNBalcone As TreeNode
        Dim TNPlaneMolleSliding As TreeNode

        Dim TNSlidingOut As TreeNode

        TNPlaneMolle = TreeNode.Nodes.Add(Language.GetFromDictionary("Interface", "Interface_Msg003"))
        TNBalcone = TreeNode.Nodes.Add(Language.GetFromDictionary("Interface", "Interface_Msg004"))

        TNPlaneMolle.Tag = New TreeNodeTag("Interface", "Interface_Msg003", "", Nothing, "")
        TNBalcone.Tag = New TreeNodeTag("Interface", "Interface_Msg004", "", Nothing, "")

        TNPlaneMolleTransv = TNPlaneMolle.Nodes.Add(Language.GetFromDictionary("Interface", "Interface_Msg005"))
        TNPlaneMolleSliding = TNPlaneMolle.Nodes.Add(Language.GetFromDictionary("Interface", "Interface_Msg006"))

        TNPlaneMolleTransv.Tag = New TreeNodeTag("Interface", "Interface_Msg005", "", Nothing, "")
        TNPlaneMolleSliding.Tag = New TreeNodeTag("Interface", "Interface_Msg006", "", Nothing, "")

        TNSliding0 = TNPlaneMolleSliding.Nodes.Add("Layer 0")
        TNSliding1 = TNPlaneMolleSliding.Nodes.Add("Layer 1")

        TNSliding0.Tag = New TreeNodeTag(Nothing, "Layer 0", "", Nothing, "")
        TNSliding1.Tag = New TreeNodeTag(Nothing, "Layer 1", "", Nothing, "")

        TNTransversal0 = TNPlaneMolleTransv.Nodes.Add("Layer 0")
        TNTransversal1 = TNPlaneMolleTransv.Nodes.Add("Layer 1")

        TNTransversal0.Tag = New TreeNodeTag(Nothing, "Layer 0", "", Nothing, "")
        TNTransversal1.Tag = New TreeNodeTag(Nothing, "Layer 1", "", Nothing, "")

        ' The node stored in the local TNSlidingOut is the parent of the TransversalOut layer
        ' nodes, not of the SlidingOut ones. Those sit under TNBalconeSlidingOut.
        TNSlidingOut = TNBalcone.Nodes.Add(Language.GetFromDictionary("Interface", "Interface_Msg007"))

        TNSlidingOut.Tag = New TreeNodeTag("Interface", "Interface_Msg007", "", Nothing, "")

        TNTransversalOut0 = TNSlidingOut.Nodes.Add("Layer 0")
        TNTransversalOut1 = TNSlidingOut.Nodes.Add("Layer 1")

        TNTransversalOut0.Tag = New TreeNodeTag(Nothing, "Layer 0", "", Nothing, "")
        TNTransversalOut1.Tag = New TreeNodeTag(Nothing, "Layer 1", "", Nothing, "")

        Dim TNBalconeSlidingOut As TreeNode

        TNBalconeSlidingOut = TNBalcone.Nodes.Add(Language.GetFromDictionary("Interface", "Interface_Msg008"))

        TNBalconeSlidingOut.Tag = New TreeNodeTag("Interface", "Interface_Msg008", "", Nothing, "")

        TNRotational = TNBalcone.Nodes.Add(Language.GetFromDictionary("Interface", "Interface_Msg009"))

        TNRotational.Tag = New TreeNodeTag("Interface", "Interface_Msg009", "", Nothing, "")

        TNSlidingOut0 = TNBalconeSlidingOut.Nodes.Add("Layer 0")
        TNSlidingOut1 = TNBalconeSlidingOut.Nodes.Add("Layer 1")

        TNSlidingOut0.Tag = New TreeNodeTag(Nothing, "Layer 0", "", Nothing, "")
        TNSlidingOut1.Tag = New TreeNodeTag(Nothing, "Layer 1", "", Nothing, "")

        ' Every group and layer node shares image indices 7 and 8, while spring nodes get their
        ' icon in AddSpring.
        TNPlaneMolle.ImageIndex = 7
        TNPlaneMolle.SelectedImageIndex = 8
        TNBalcone.ImageIndex = 7
        TNBalcone.SelectedImageIndex = 8
        TNPlaneMolleTransv.ImageIndex = 7
        TNPlaneMolleTransv.SelectedImageIndex = 8
        TNPlaneMolleSliding.ImageIndex = 7
        TNPlaneMolleSliding.SelectedImageIndex = 8
        TNBalconeSlidingOut.ImageIndex = 7
        TNBalconeSlidingOut.SelectedImageIndex = 8
        TNSliding0.ImageIndex = 7
        TNSliding0.SelectedImageIndex = 8
        TNSliding1.ImageIndex = 7
        TNSliding1.SelectedImageIndex = 8
        TNTransversal0.ImageIndex = 7
        TNTransversal0.SelectedImageIndex = 8
        TNTransversal1.ImageIndex = 7
        TNTransversal1.SelectedImageIndex = 8
        TNSlidingOut0.ImageIndex = 7
        TNSlidingOut0.SelectedImageIndex = 8
        TNSlidingOut1.ImageIndex = 7
        TNSlidingOut1.SelectedImageIndex = 8
        TNSlidingOut.ImageIndex = 7
        TNSlidingOut.SelectedImageIndex = 8
        TNRotational.ImageIndex = 7
        TNRotational.SelectedImageIndex = 8

    End Sub
    ''' <summary>
    ''' Stores the spring count and row count, then builds transversal, out-of-row, sliding and
    ''' sliding-out springs according to the flags. Rotational springs are not created here.
    ''' </summary>
    Public Sub CreateSprings(ByVal NTrasv As Integer, ByVal NTransvRows As Integer, ByVal OutDist As Single, ByVal transv_layer0 As Boolean, ByVal transv_layer1 As Boolean, ByVal slid_layer0 As Boolean, ByVal slid_layer1 As Boolean, ByVal slidout_layer0 As Boolean, ByVal slidout_layer1 As Boolean)
        Dim Delta, Dist As Single

        NTransversalSprings = NTrasv
        NTransversalRows = NTransvRows


        ' Exactly one transversal layer gives a single bed of NTrasv springs in one row. Dist and
        ' Delta are passed as the vd0 and vd1 values of each spring.
        If transv_layer0 And Not transv_layer1 Then
            Dist = 0
            Delta = 0
            AddSpringBed(Model.SpringType.Transv0, NTransversalSprings, 1, Dist, Delta, 0)
        End If

        If transv_layer1 And Not transv_layer0 Then
            Dist = 0
            Delta = 0
            AddSpringBed(Model.SpringType.Transv1, NTransversalSprings, 1, Dist, Delta, 0)
        End If

        ' With both layers, one double bed pairs each layer-0 spring with a layer-1 companion. The
        ' layers get opposite vd values: 0 and 0.5 for layer 0, 0.5 and 0 for layer 1.
        If (transv_layer0 And transv_layer1) Then
            Dist = 0
            Delta = 0.5
            Dim Dist1 As Single = 0.5
            Dim Delta1 As Single = 0
            AddDoubleLayerSpringBed(Model.SpringType.Transv0, Model.SpringType.Transv1, NTransversalSprings, 1, Dist, Delta, Dist1, Delta1, 0)
        End If

        ' Extra rows are built only when NTransvRows > 0. They use the same layer logic, and
        ' OutDist spaces the rows through SpringRowDistance.
        If NTransversalRows > 0 Then
            If transv_layer0 And Not transv_layer1 Then
                Dist = 0
                Delta = 0
                AddSpringBed(Model.SpringType.TransvOut0, NTransversalSprings, NTransversalRows, Dist, Delta, OutDist)
            End If

            If transv_layer1 And Not transv_layer0 Then
                Dist = 0
                Delta = 0
                AddSpringBed(Model.SpringType.TransvOut1, NTransversalSprings, NTransversalRows, Dist, Delta, OutDist)
            End If

            If (transv_layer0 And transv_layer1) Then
                Dist = 0
                Delta = 0.5
                Dim Dist1 As Single = 0.5
                Dim Delta1 As Single = 0
                AddDoubleLayerSpringBed(Model.SpringType.TransvOut0, Model.SpringType.TransvOut1, NTransversalSprings, NTransversalRows, Dist, Delta, Dist1, Delta1, OutDist)
            End If
        End If

        ' A sliding layer gets one spring, index 0, with every distance at 0.
        If slid_layer0 Then
            AddSpring(Model.SpringType.Sliding0, 0, 0, 0, 0, 0, 0, 0, 0)
        End If

        If slid_layer1 Then
            AddSpring(Model.SpringType.Sliding1, 0, 0, 0, 0, 0, 0, 0, 0)
        End If

        ' A sliding-out layer gets two springs, indices 0 and 1. GetSlidingOutSpring reads them
        ' back by that index.
        If slidout_layer0 Then
            AddSpring(Model.SpringType.SlidingOut0, 0, 0, 0, 0, 0, 0, 0, 0)
            AddSpring(Model.SpringType.SlidingOut0, 1, 0, 0, 0, 0, 0, 0, 0)
        End If

        If slidout_layer1 Then
            AddSpring(Model.SpringType.SlidingOut1, 0, 0, 0, 0, 0, 0, 0, 0)
            AddSpring(Model.SpringType.SlidingOut1, 1, 0, 0, 0, 0, 0, 0, 0)
        End If

    End Sub

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return ElementType.Interface
        End Get
    End Property
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)

    End Sub
    ''' <summary>
    ''' Fills the property list inside BeginUpdate/EndUpdate, after the base class items. Each label
    ''' comes from the language dictionary.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)

        lst.SetElement(Me)
        lst.BeginUpdate()

        Dim ig As cEditableGroup

        MyBase.ShowProps(lst)
        ig = lst.AddGroup(Language.GetFromDictionary("Interface", "Interface_Msg010"), 0, Nothing)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg011"), Str(Id), 10)
        lst.AddElementLinkItem(Language.GetFromDictionary("Interface", "Interface_Msg012"), Wall, 0, -1, Nothing)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg013"), InteractionString(), 10)

        ig = lst.AddGroup(Language.GetFromDictionary("Interface", "Interface_Msg014"), 0, Nothing)
        lst.AddElementLinkItem(Language.GetFromDictionary("Interface", "Interface_Msg015"), Node(0), 0, -1, Nothing)
        lst.AddElementLinkItem(Language.GetFromDictionary("Interface", "Interface_Msg016"), Node(1), 0, -1, Nothing)

        ig = lst.AddGroup(Language.GetFromDictionary("Interface", "Interface_Msg017"), 0, Nothing)
        lst.AddElementLinkItem(Language.GetFromDictionary("Interface", "Interface_Msg018"), Element(0), 0, -1, Nothing)
        lst.AddElementLinkItem(Language.GetFromDictionary("Interface", "Interface_Msg019"), Element(1), 0, -1, Nothing)

        ig = lst.AddGroup(Language.GetFromDictionary("Interface", "Interface_Msg020"), 0, Nothing)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg021"), NParamInPlane, 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg022"), NParamOutPlane, 2)

        ig = lst.AddGroup("Molle", 0, Nothing)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg023"), Trim(Str(NTransversalSprings)), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg024"), Trim(Str(NTransversalRows)), 2)

        ' Each spring family is shown as a yes/no value, depending on whether its collection has
        ' any springs.
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg025"), BoolToString(Me.SpringsTransversal0.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg026"), BoolToString(Me.SpringsTransversal1.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg027"), BoolToString(Me.SpringSliding0.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg028"), BoolToString(Me.SpringSliding1.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg029"), BoolToString(Me.SpringsTransversalOut0.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg030"), BoolToString(Me.SpringsTransversalOut1.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg031"), BoolToString(Me.SpringsSlidingOut0.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg032"), BoolToString(Me.SpringsSlidingOut1.Count <> 0), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg033"), BoolToString(Me.SpringsRotational.Count <> 0), 2)

        ig = lst.AddGroup(Language.GetFromDictionary("Interface", "Interface_Msg034"), 0, Nothing)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg035"), MainReferenceSystem.DirX.GetString(False, False), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg036"), MainReferenceSystem.DirY.GetString(False, False), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg037"), MainReferenceSystem.DirZ.GetString(False, False), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg038"), FormatStd(SinA), 2)
        lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg039"), FormatStd(CosA), 2)

        ' The interaction group appears only if a frame, a diaphragm or the out-of-plane flag is
        ' set.
        If Not FrameInteraction Is Nothing Or Not DiaphgramInteraction Is Nothing Or OutOfPlaneInteraction Then
            ig = lst.AddGroup(Language.GetFromDictionary("Interface", "Interface_Msg040"), 0, Nothing)
            If Not FrameInteraction Is Nothing Then lst.AddElementLinkItem(Language.GetFromDictionary("Interface", "Interface_Msg041"), FrameInteraction, 0, -1, Nothing)
            If Not DiaphgramInteraction Is Nothing Then lst.AddElementLinkItem(Language.GetFromDictionary("Interface", "Interface_Msg042"), DiaphgramInteraction, 0, -1, Nothing)
            lst.AddShowItem(Language.GetFromDictionary("Interface", "Interface_Msg043"), SiONoStringa(OutOfPlaneInteraction), 2)
        End If

        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' Removal is handed to the owning wall, and the silent flag is not used.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal silent As Boolean = False)
        Wall.RemoveInterface(Me)
    End Sub
    ''' <summary>
    ''' Maps an element index and a node index to a vertex index. Element 0 keeps the node index
    ''' (0→0, 1→1), and element 1 mirrors it (node 0→3, node 1→2). The vertices of the two elements
    ''' at the same node are 0 and 3, and 1 and 2.
    ''' </summary>
    Private Function sort_index(ByVal indice_elemento As Integer, ByVal indice_nodo As Integer) As Integer

        ' 0--------1   
        ' |  e0i0  |
        ' |        |
        ' |  e0i1  |
        ' 2--------3   
        ' 3--------2   
        ' |  e1i0  |
        ' |        |
        ' |  e1i1  |
        ' 0--------1           

        If indice_elemento = 0 Then
            Return indice_nodo
        ElseIf indice_nodo = 0 Then
            Return 3
        Else
            Return 2
        End If

    End Function

    ''' <summary>
    ''' Finds the slots of the element and the node by reference identity and raises error 200 if
    ''' either does not belong to this interface. Element(0) wins when both slots hold the same
    ''' object.
    ''' </summary>
    Private Function elementnode_index(ByVal e As WallElement, ByVal n As Node) As Integer

        Dim eel, nod As Integer

        If Element(0) Is e Then
            eel = 0
        ElseIf Element(1) Is e Then
            eel = 1
        Else
            Error 200
        End If

        If Node(0) Is n Then
            nod = 0
        ElseIf Node(1) Is n Then
            nod = 1
        Else
            Error 200
        End If

        Return sort_index(eel, nod)

    End Function

    ''' <summary>
    ''' Returns the element on the other side. A caller that passes an element not linked here gets
    ''' error 200.
    ''' </summary>
    Public Function GetSecondElement(ByVal First As WallElement) As WallElement
        If Element(0) Is First Then
            Return Element(1)
        ElseIf Element(1) Is First Then
            GetSecondElement = Element(0)
        Else
            Error 200
        End If
    End Function

    ''' <summary>
    ''' Same mapping as elementnode_index. Because the checks are not exclusive, slot 1 wins when
    ''' both element slots or both node slots hold the same object.
    ''' </summary>
    Private Function VertexIndex(ByVal e As WallElement, ByVal n As Node) As Integer
        Dim vert_index_el, vert_index_nod As Integer

        vert_index_el = -1
        vert_index_nod = -1

        If e Is Element(0) Then
            vert_index_el = 0
        End If
        If e Is Element(1) Then
            vert_index_el = 1
        End If
        If n Is Node(0) Then
            vert_index_nod = 0
        End If
        If n Is Node(1) Then
            vert_index_nod = 1
        End If

        If vert_index_el < 0 Then Error 200
        If vert_index_nod < 0 Then Error 200

        Return sort_index(vert_index_el, vert_index_nod)

    End Function

    ''' <summary>
    ''' vertex_index is a vertex index 0 to 3 as given by sort_index, not a node index.
    ''' </summary>
    Public Sub SetNodeOffset(ByVal vertex_index As Integer, ByVal dx As Single, ByVal dy As Single, ByVal dz As Single)
        NodeOffset(vertex_index).Sett(dx, dy, dz)
    End Sub
    ''' <summary>
    ''' Creates one spring and registers it in three places: the collection for its type, the wall's
    ''' spring list and the tree. A type not handled by GetSpringsOfType makes SC Nothing, and the
    ''' Add fails.
    ''' </summary>
    Public Function AddSpring(ByVal type As Integer, ByVal index As Integer, ByVal row As Integer, ByVal d0 As Single, ByVal d1 As Single, ByVal vd0 As Single, ByVal vd1 As Single, ByVal od0 As Single, ByVal od1 As Single) As Spring

        Dim TN As TreeNode

        Dim SC As SpringCollection = GetSpringsOfType(type)

        Dim a As New Spring(model, Me, type, index, row)

        ' End 0 is tied to element 0's vertices 0 and 1, and end 1 to element 1's vertices 3 and
        ' 2. The d, vd and od values go to the matching end.
        a.SetPoint(0, sort_index(0, 0), sort_index(0, 1), d0, vd0, od0)
        a.SetPoint(1, sort_index(1, 0), sort_index(1, 1), d1, vd1, od1)


        SC.Add(a)

        TN = New TreeNode(a.ElementName(False))
        TN.ImageIndex = model.InfoProvider.ElementTypeIconIndex(ElementType.Spring)
        TN.SelectedImageIndex = TN.ImageIndex

        TN.Tag = New TreeNodeTag(a, a.ElementName(False))
        a.TreeNode = TN


        Wall.Elements.Springs.Add(a)

        ' Needs the parent node from CreateTreeNodes. It is Nothing before that call, and for a
        ' type TreeNodeForType does not handle.
        TreeNodeForType(type).Nodes.Add(a.TreeNode)

        Return a

    End Function

    ''' <summary>
    ''' Places N springs per row at the centres of N equal segments: delta/2, 3·delta/2, and so on.
    ''' Example: length 3 and N = 3 give delta 1 and positions 0.5, 1.5 and 2.5.
    ''' </summary>
    Public Sub AddSpringBed(ByVal type As Integer, ByVal delta As Single, ByVal N As Integer, ByVal NRows As Integer, ByVal vd0 As Single, ByVal vd1 As Single, _
       ByVal OutDelta As Single)
        Dim i, j As Integer
        Dim dist As Single
        Dim row, sRowDist As Integer
        For j = 1 To NRows
            If (NRows = 1) Then
                ' A single row is marked -1. With several rows, each row gets its 1-based number.
                row = -1
            Else
                row = j
            End If
            dist = delta / 2
            ' Rows alternate to either side: row 1 goes to +1·OutDelta, row 2 to -1, row 3 to +2
            ' and row 4 to -2.
            sRowDist = SpringRowDistance(j)
            For i = 1 To N
                ' Indices run on across rows. With N = 3, row 2 gets indices 3, 4 and 5.
                AddSpring(type, i - 1 + (j - 1) * N, row, dist, dist, vd0, vd1, sRowDist * OutDelta, sRowDist * OutDelta)
                dist += delta
            Next
        Next

        If type = Model.SpringType.Transv0 _
           Or type = Model.SpringType.Transv1 _
           Or type = Model.SpringType.TransvOut0 _
           Or type = Model.SpringType.TransvOut1 Then
            ' Only transversal types update TransversalSpan. Sliding beds leave it as it was.
            TransversalSpan = delta
        End If
    End Sub

    ''' <summary>
    ''' Same placement as AddSpringBed, but each position gets one spring of each type, linked both
    ''' ways as companions. Indices restart at 0 in every row.
    ''' </summary>
    Public Sub AddDoubleLayerSpringBed(ByVal type0 As Integer, type1 As Integer, ByVal delta As Single, ByVal N As Integer, ByVal NRows As Integer, ByVal vd0L0 As Single, ByVal vd1L0 As Single, ByVal vd0L1 As Single, ByVal vd1L1 As Single, _
       ByVal OutDelta As Single)
        Dim i, j As Integer
        Dim dist As Single
        Dim row, sRowDist As Integer
        For j = 1 To NRows
            If (NRows = 1) Then
                row = -1
            Else
                row = j
            End If
            dist = delta / 2
            sRowDist = SpringRowDistance(j)
            For i = 1 To N
                Dim s0 As Spring = AddSpring(type0, i - 1, row, dist, dist, vd0L0, vd1L0, sRowDist * OutDelta, sRowDist * OutDelta)
                Dim s1 As Spring = AddSpring(type1, i - 1, row, dist, dist, vd0L1, vd1L1, sRowDist * OutDelta, sRowDist * OutDelta)
                s0.SetCompanion(s1)
                s1.SetCompanion(s0)
                dist += delta
            Next
        Next

        If type0 = Model.SpringType.Transv0 _
           Or type0 = Model.SpringType.Transv1 _
           Or type0 = Model.SpringType.TransvOut0 _
           Or type0 = Model.SpringType.TransvOut1 Then
            TransversalSpan = delta
        End If
    End Sub

    ''' <summary>
    ''' Works out delta as the node-to-node distance divided by N. N = 0 would divide by zero.
    ''' </summary>
    Public Sub AddSpringBed(ByVal type As Integer, ByVal N As Integer, ByVal NRows As Integer, ByVal vd0 As Single, ByVal vd1 As Single, _
       ByVal OutDist As Single)
        Dim delta As Single
        delta = model.InfoProvider.DistanceBetween(Node(0), Node(1)) / N

        AddSpringBed(type, delta, N, NRows, vd0, vd1, OutDist)
    End Sub
    Public Sub AddDoubleLayerSpringBed(ByVal type0 As Integer, type1 As Integer, ByVal N As Integer, ByVal NRows As Integer, ByVal vd0L0 As Single, ByVal vd1L0 As Single, ByVal vd0L1 As Single, ByVal vd1L1 As Single, ByVal OutDist As Single)
        Dim delta As Single
        delta = model.InfoProvider.DistanceBetween(Node(0), Node(1)) / N

        AddDoubleLayerSpringBed(type0, type1, delta, N, NRows, vd0L0, vd1L0, vd0L1, vd1L1, OutDist)
    End Sub
    ''' <summary>
    ''' Indexes the typed collection directly. A type without a collection makes GetSpringsOfType
    ''' return Nothing, and the indexing fails.
    ''' </summary>
    Public Overrides Function GetSpring(type As Model.SpringType, i As Integer) As Spring
        Return GetSpringsOfType(type)(i)
    End Function
    ''' <summary>
    ''' Maps each spring type to its collection and returns Nothing for any other type, such as
    ''' Diagonal.
    ''' </summary>
    Public Function GetSpringsOfType(ByVal type As Model.SpringType) As SpringCollection
        Select Case (type)
            Case Model.SpringType.Sliding0
                Return SpringSliding0
            Case Model.SpringType.Sliding1
                Return SpringSliding1
            Case Model.SpringType.Transv0
                Return SpringsTransversal0
            Case Model.SpringType.Transv1
                Return SpringsTransversal1
            Case Model.SpringType.SlidingOut0
                Return SpringsSlidingOut0
            Case Model.SpringType.SlidingOut1
                Return SpringsSlidingOut1
            Case Model.SpringType.TransvOut0
                Return SpringsTransversalOut0
            Case Model.SpringType.TransvOut1
                Return SpringsTransversalOut1
            Case Model.SpringType.Rotational
                Return SpringsRotational
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Turns the solver's in-plane parameters into global displacements at the four vertices. Local
    ''' X is shared by the two vertices of each element, local Y is taken per vertex from gdl(0) to
    ''' gdl(3), and Z is zero.
    ''' </summary>
    Public Sub InPlaneDisplacementsFromGdl(ByVal gdl() As Single, ByRef ux() As Single, ByRef uy() As Single, ByRef uz() As Single)

        Dim uxL(3), uyL(3), uzL(3) As Single

        ' Only the in-plane nibble is tested. An Interaction whose nibble matches no case leaves
        ' all local values at 0.
        Select Case Interaction And InterfaceInteractionType.InPlane
            Case InterfaceInteractionType.PlanStd, InterfaceInteractionType.PlanSlid
                If NParamInPlane < 6 Then Error 200

                ' Element 0's vertices 0 and 1 slide together by gdl(4), and element 1's vertices
                ' 2 and 3 by gdl(5).
                uxL(0) = gdl(4)
                uxL(1) = gdl(4)
                uxL(2) = gdl(5)
                uxL(3) = gdl(5)

                uyL(0) = gdl(0)
                uyL(1) = gdl(1)
                uyL(2) = gdl(2)
                uyL(3) = gdl(3)

            Case InterfaceInteractionType.PlanFless
                ' A frame interaction with 2D behaviour uses a 12-parameter layout in which X
                ' moves to gdl(8) and gdl(9). Any other frame kind uses the 6-parameter layout.
                If Me.IsFrameInteraction = FrameInteractionEnum.Frame2D Then
                    If NParamInPlane < 12 Then Error 200

                    uxL(0) = gdl(8)
                    uxL(1) = gdl(8)
                    uxL(2) = gdl(9)
                    uxL(3) = gdl(9)

                    uyL(0) = gdl(0)
                    uyL(1) = gdl(1)
                    uyL(2) = gdl(2)
                    uyL(3) = gdl(3)

                Else
                    If NParamInPlane < 6 Then Error 200

                    uxL(0) = gdl(4)
                    uxL(1) = gdl(4)
                    uxL(2) = gdl(5)
                    uxL(3) = gdl(5)

                    uyL(0) = gdl(0)
                    uyL(1) = gdl(1)
                    uyL(2) = gdl(2)
                    uyL(3) = gdl(3)
                End If
        End Select


        'nota che type e Interaction sono ordinati in modo diverso

        uzL(0) = 0
        uzL(1) = 0
        uzL(2) = 0
        uzL(3) = 0


        If Wall.ModelIndex = 0 Then
            For i = 0 To 3
                ' Writes into the caller's arrays, so ux, uy and uz need at least four slots.
                ConvertDispToGlobal(uxL(i), uyL(i), uzL(i), ux(i), uy(i), uz(i))
            Next
        Else
            For i = 0 To 3
                ConvertDispToGlobal(uxL(i), uyL(i), uzL(i), ux(i), uy(i), uz(i))
            Next
        End If
    End Sub

    ''' <summary>
    ''' Gives only local Z displacements at the vertices. With fewer than 6 out-of-plane parameters,
    ''' all four vertices stay at zero.
    ''' </summary>
    Public Sub OutPlaneDisplacementsFromGdl(ByVal gdl() As Single, ByRef ux() As Single, ByRef uy() As Single, ByRef uz() As Single)

        Dim uxL(3), uyL(3), uzL(3) As Single

        If NParamOutPlane < 6 Then

            uxL(0) = 0
            uxL(1) = 0
            uxL(2) = 0
            uxL(3) = 0

            uyL(0) = 0
            uyL(1) = 0
            uyL(2) = 0
            uyL(3) = 0

            uzL(0) = 0
            uzL(1) = 0
            uzL(2) = 0
            uzL(3) = 0

        Else

            uxL(0) = 0
            uxL(1) = 0
            uxL(2) = 0
            uxL(3) = 0

            uyL(0) = 0
            uyL(1) = 0
            uyL(2) = 0
            uyL(3) = 0

            ' gdl(2) and gdl(3) go to vertices 0 and 3, which both sit at Node(0). gdl(4) and
            ' gdl(5) go to vertices 1 and 2, which both sit at Node(1).
            uzL(0) = gdl(2)
            uzL(1) = gdl(4)
            uzL(2) = gdl(5)
            uzL(3) = gdl(3)

        End If

        For i = 0 To 3
            ConvertDispToGlobal(uxL(i), uyL(i), uzL(i), ux(i), uy(i), uz(i))
        Next

    End Sub
    ''' <summary>
    ''' Converts an element index and a node index to a vertex index through sort_index.
    ''' </summary>
    Public Function CurrentXDeformation(ByVal indice_elemento As Integer, ByVal indice_nodo As Integer) As Single
        Return CurrentXDeformation(sort_index(indice_elemento, indice_nodo))
    End Function
    Public Function CurrentYDeformation(ByVal indice_elemento As Integer, ByVal indice_nodo As Integer) As Single
        Return CurrentYDeformation(sort_index(indice_elemento, indice_nodo))
    End Function
    Public Function CurrentZDeformation(ByVal indice_elemento As Integer, ByVal indice_nodo As Integer) As Single
        Return CurrentZDeformation(sort_index(indice_elemento, indice_nodo))
    End Function

    ''' <summary>
    ''' Finds the vertex from object identity and raises error 200 if the element or the node is not
    ''' part of this interface.
    ''' </summary>
    Public Function CurrentXDeformation(ByVal elemento As WallElement, ByVal nodo As Node) As Single
        Return CurrentXDeformation(elementnode_index(elemento, nodo))
    End Function

    Public Function CurrentYDeformation(ByVal elemento As WallElement, ByVal nodo As Node) As Single
        Return CurrentYDeformation(elementnode_index(elemento, nodo))
    End Function

    Public Function CurrentZDeformation(ByVal elemento As WallElement, ByVal nodo As Node) As Single
        Return CurrentZDeformation(elementnode_index(elemento, nodo))
    End Function

    ''' <summary>
    ''' Reads the first data value of the X response at vertex i. There is no result, so 0 is
    ''' returned, when no analysis is current, when its type is None, when the analysis object is
    ''' missing, when it has not run or when the component is missing. Pushover analyses read
    ''' GdlResponse rather than Response.
    ''' </summary>
    Public Function CurrentXDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).ux(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec
                    Return 0
                Case Analysis.anIncomplete
                    If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).ux(i) Is Nothing Then Return 0
                    Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).ux(i).Data(0)
                Case Analysis.anExec
                    If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).ux(i) Is Nothing Then Return 0
                    Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).ux(i).Data(0)
                ' Other states fall through to the end of the function, which returns Single's
                ' default of 0.
                Case Else
            End Select
        End If
    End Function

    ''' <summary>
    ''' Same selection as CurrentXDeformation, reading the uy component instead.
    ''' </summary>
    Public Function CurrentYDeformation(ByVal i As Integer) As Single
        If model.CurrentAn Is Nothing Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uy(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec
                    Return 0
                Case Analysis.anIncomplete
                    If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uy(i) Is Nothing Then Return 0
                    Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uy(i).Data(0)
                Case Analysis.anExec
                    If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uy(i) Is Nothing Then Return 0
                    Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uy(i).Data(0)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same selection as CurrentXDeformation, reading the uz component instead.
    ''' </summary>
    Public Function CurrentZDeformation(ByVal i As Integer) As Single

        If model.CurrentAn Is Nothing Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uz(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec
                    Return 0
                Case Analysis.anIncomplete
                    If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uz(i) Is Nothing Then Return 0
                    Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uz(i).Data(0)
                Case Analysis.anExec
                    If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uz(i) Is Nothing Then Return 0
                    Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).uz(i).Data(0)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Reads the state of transversal spring i from the model response. Pushover analyses, models
    ''' with no analyses and analyses that have not run give Unloaded.
    ''' </summary>
    Public Function CurrentTransversalSpringStatus(ByVal i As Integer, layer As Integer) As SpringState
        ' Valori possibili per state: 0,griSpringElasticityType.ElasticityTypeMonodimLinear, 
        ' griSpringElasticityType.ElasticityTypeMonodimNLinear, 3
        If i < 0 Or i > NTransversalSprings Then Error 200
        If model.CurrentAn Is Nothing Then
            Return SpringState.Unloaded
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            Return SpringState.Unloaded
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return SpringState.Unloaded
        ElseIf model.Elements.Analyses.Count = 0 Then
            Return SpringState.Unloaded
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec
                    Return SpringState.Unloaded
                Case Analysis.anIncomplete
                    If layer = 0 Then
                        ' Response group 2 holds layer 0. Any other layer value reads group 7, and
                        ' a missing group gives Unloaded.
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2) Is Nothing Then Return SpringState.Unloaded
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2).SpringResponses(i).State.data(0)
                    Else
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7) Is Nothing Then Return SpringState.Unloaded
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7).SpringResponses(i).State.data(0)
                    End If
                Case Analysis.anExec
                    If layer = 0 Then
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2) Is Nothing Then Return SpringState.Unloaded
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2).SpringResponses(i).State.data(0)
                    Else
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7) Is Nothing Then Return SpringState.Unloaded
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7).SpringResponses(i).State.data(0)
                    End If
                Case Else
            End Select
        End If

    End Function
    ''' <summary>
    ''' pos is counted from node n. With layers on both sides, the layer comes from which element el
    ''' is.
    ''' </summary>
    Public Function CurrentTransversalSpringStatus(ByVal n As Node, ByVal pos As Integer, ByVal el As WallElement) As SpringState
        ' Valori possibili per state: 0,griSpringElasticityType.ElasticityTypeMonodimLinear, 
        ' griSpringElasticityType.ElasticityTypeMonodimNLinear, 3
        Dim i As Integer
        Dim layer As Integer = GetTransversalSpringLayer(el)
        If layer < 0 Then Error 200
        If n Is Node(0) Then
            i = pos
        Else
            ' Counting from Node(1) mirrors the index. For example, with 5 springs, pos 1 becomes
            ' index 3.
            i = NTransversalSprings - pos - 1
        End If
        Return CurrentTransversalSpringStatus(i, layer)
    End Function
    ''' <summary>
    ''' Returns the area states of the first entry for the requested layer. It uses the same groups
    ''' as the spring status (2 for layer 0, 7 for others) and returns Nothing when there is no
    ''' usable result.
    ''' </summary>
    Public Function CurrentTransversalSpringAreas(ByVal layer As Integer) As SpringAreaCollection
        If model.CurrentAn Is Nothing Then
            Return Nothing
        ElseIf model.CurrentAn.AnType = AnalysisType.None Then
            Return Nothing
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return Nothing
        ElseIf model.Elements.Analyses.Count + model.Elements.AUStatics.Count = 0 Then
            Return Nothing
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec
                    Return Nothing
                Case Analysis.anIncomplete
                    If layer = 0 Then
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2) Is Nothing Then Return Nothing
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2).SpringAreaResponses.StatesOfAreas(0)
                    Else
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7) Is Nothing Then Return Nothing
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7).SpringAreaResponses.StatesOfAreas(0)
                    End If
                Case Analysis.anExec
                    If layer = 0 Then
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2) Is Nothing Then Return Nothing
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(2).SpringAreaResponses.StatesOfAreas(0)
                    Else
                        If model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7) Is Nothing Then Return Nothing
                        Return model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex).SpringGroupResponses(7).SpringAreaResponses.StatesOfAreas(0)
                    End If
                Case Else
            End Select
        End If

    End Function
    ''' <summary>
    ''' Diagonal raises error 200. A type not listed gives Nothing, because the function has no
    ''' declared return type.
    ''' </summary>
    Public Function TreeNodeForType(ByVal type As Model.SpringType)
        Select Case (type)
            Case Model.SpringType.Diagonal
                Error 200
            Case Model.SpringType.Transv0
                Return TNTransversal0
            Case Model.SpringType.Transv1
                Return TNTransversal1
            Case Model.SpringType.Sliding0
                Return TNSliding0
            Case Model.SpringType.Sliding1
                Return TNSliding1
            Case Model.SpringType.SlidingOut0
                Return TNSlidingOut0
            Case Model.SpringType.SlidingOut1
                Return TNSlidingOut1
            Case Model.SpringType.TransvOut0
                Return TNTransversalOut0
            Case Model.SpringType.TransvOut1
                Return TNTransversalOut1
            Case Model.SpringType.Rotational
                Return TNRotational
        End Select
    End Function
    ''' <summary>
    ''' Negative indices raise error 200. Indices above 3 fall outside the four-slot Vertex array.
    ''' </summary>
    Public Overrides Function GetVertexForSpring(ByVal i As Integer) As PointOfElement
        If i < 0 Then Error 200
        Return Vertex(i)
    End Function

    Public Overrides Function GetNodeOffsetForSpringVertex(ByVal i As Integer) As NodeOffset
        If i < 0 Then Error 200
        Return NodeOffset(i)
    End Function
    ''' <summary>
    ''' Maps a row number to a signed offset count: 0→0, odd i→i\2+1, even i→-(i/2). Example: 5→3,
    ''' 4→-2, 1→1, 2→-1.
    ''' </summary>
    Public Function SpringRowDistance(ByVal i As Integer) As Integer
        If i = 0 Then
            Return 0
        Else
            Dim z As Integer = i \ 2
            If (i = (z * 2)) Then
                Return -z
            Else
                Return z + 1
            End If
        End If
    End Function
    ''' <summary>
    ''' Builds the drawing in one of four forms. The choice depends on whether interfaces are drawn
    ''' as independent springs and whether local axes are shown. Text and spring inclusion are then
    ''' set up in every case.
    ''' </summary>
    Public Overrides Sub InitPolygons()

        ' The non-spring form applies unless both view options are set.
        If Not (model.ViewOptions.ShowInterfaceAsSprings And model.ViewOptions.DrawSpringsIndipendently) Then
            If ShowMyLocalAxes() Then
                AttachedDrawings.InitFacesAndLines(2, 3, Polygon.WhatsInSourceElementType.ElementDrawing, Polygon.WhatsInSourceElementType.XAxis, 3, 2, Color.White, Color.Black, Color.Black, False)

                ' Ricavo gli assi mediante relativo poligono dell'attacheddrawing

                ' Qui ho sovrapposizione, dalla verifica della classe adibita a riconoscere
                ' quali poligoni fanno riferimento al concetto di assi, viene recuperato il 1° poligono
                ' che riscontra uguaglianza. In questo caso il poligono riferimento degli assi è quello
                ' a due facce. Per modificare cambio di posto le due inizializzazioni, tanto la prima in
                ' ogni caso inserita viene "fagocitata" dalla verifica

                AttachedDrawings.XAxisIndex = 2
                AttachedDrawings.yAxisIndex = 3
                AttachedDrawings.zAxisIndex = 4
            Else
                AttachedDrawings.InitFaces(1, Polygon.WhatsInSourceElementType.ElementDrawing, 4, Color.White, Color.Black, False)
            End If
        Else
            ' With independent springs, only axis lines are drawn when axes are shown, so the axis
            ' indices start at 0.
            If ShowMyLocalAxes() Then
                AttachedDrawings.InitLines(3, Polygon.WhatsInSourceElementType.XAxis, 2, Color.Black, False)
                AttachedDrawings.XAxisIndex = 0
                AttachedDrawings.yAxisIndex = 1
                AttachedDrawings.zAxisIndex = 2
            Else
                AttachedDrawings.InitFaces(0, Polygon.WhatsInSourceElementType.ElementDrawing, 4, Color.White, Color.Black, False)
            End If
        End If
        AttachedDrawings.InitText()
        AttachedDrawings.HasToIncludeSprings()
    End Sub
    ''' <summary>
    ''' Transv0, TransvOut0, Transv1 and TransvOut1 act along local Y, and every other type acts
    ''' along local X. Diagonal raises error 200.
    ''' </summary>
    Public Overrides Sub SpringDirection(ByVal type As Model.SpringType, ByRef nx As Single, ByRef ny As Single, ByRef nz As Single)

        Dim basic_nx, basic_ny, basic_nz As Single

        Select Case type
            Case Model.SpringType.Diagonal
                Error 200
            Case Model.SpringType.Transv0, Model.SpringType.TransvOut0, Model.SpringType.Transv1, Model.SpringType.TransvOut1
                basic_nx = 0
                basic_ny = 1
                basic_nz = 0
                ConvertToGlobal(basic_nx, basic_ny, basic_nz, nx, ny, nz)
            Case Else
                basic_nx = 1
                basic_ny = 0
                basic_nz = 0
                ConvertToGlobal(basic_nx, basic_ny, basic_nz, nx, ny, nz)
        End Select

    End Sub

    ''' <summary>
    ''' For each node k, takes the offsets of the two vertices there (one per element) in local
    ''' axes. It sets both local X values to the larger one at Node(0) and to the smaller one at
    ''' Node(1), keeps each vertex's Y and Z, and stores the result back in global axes.
    ''' </summary>
    Public Function UniformNodeOffset() As Object
        For k = 0 To 1
            Dim Dx0, Dy0, Dz0 As Single
            Dim Dx1, Dy1, Dz1 As Single
            Dim Dx0L, Dy0L, Dz0L As Single
            Dim Dx1L, Dy1L, Dz1L As Single
            Dx0 = NodeOffset(sort_index(0, k)).DX
            Dy0 = NodeOffset(sort_index(0, k)).DY
            Dz0 = NodeOffset(sort_index(0, k)).DZ
            Dx1 = NodeOffset(sort_index(1, k)).DX
            Dy1 = NodeOffset(sort_index(1, k)).DY
            Dz1 = NodeOffset(sort_index(1, k)).DZ
            ConvertDispFromGlobal(Dx0, Dy0, Dz0, Dx0L, Dy0L, Dz0L)
            ConvertDispFromGlobal(Dx1, Dy1, Dz1, Dx1L, Dy1L, Dz1L)
            Dim dispX As Single
            ' Example: local X values at Node(0) of 0.1 and -0.2 both become 0.1. At Node(1),
            ' values of 0.3 and 0.5 both become 0.3.
            If k = 0 Then
                If Dx0L > Dx1L Then
                    dispX = Dx0L
                Else
                    dispX = Dx1L
                End If
            Else
                If Dx0L > Dx1L Then
                    dispX = Dx1L
                Else
                    dispX = Dx0L
                End If
            End If
            ConvertDispToGlobal(dispX, Dy0L, Dz0L, Dx0, Dy0, Dz0)
            ConvertDispToGlobal(dispX, Dy1L, Dz1L, Dx1, Dy1, Dz1)
            NodeOffset(sort_index(0, k)).Sett(Dx0, Dy0, Dz0)
            NodeOffset(sort_index(1, k)).Sett(Dx1, Dy1, Dz1)
        Next
    End Function
    ''' <summary>
    ''' True when either side is a Restraint element.
    ''' </summary>
    Public Function IsRestrained() As Boolean
        If Element(0).Type = ElementType.Restraint Or Element(1).Type = ElementType.Restraint Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Adds a multiplier of mult for each sliding-out spring of one layer to pmc. The layer is
    ''' fixed at 0 for standard out-of-plane interaction, and otherwise depends on which element
    ''' lies above the segment and on VerseUp.
    ''' </summary>
    Public Sub AddToParamMult_ForcePerp(ByVal pmc As ParamMultCombo, ByVal mult As Single, ByVal VerseUp As Boolean)

        Dim i, verse As Integer
        ' Standard out-of-plane interaction expects springs on layer 0 only, so any layer-1
        ' sliding-out spring raises error 200.
        If (Interaction And InterfaceInteractionType.OutPlane) = InterfaceInteractionType.OutPlanStd Then
            '-le molle trasversali hanno un senso fisso
            verse = 0
            If Me.SpringsSlidingOut1.Count > 0 Then Error 200
        Else
            '-le molle trasversali hanno un solo senso possibile
            '-ho due molle con la stessa linea d'azione, una per layer, una per verso possibile

            Dim zmean As Single = 0.5 * (Node(0).z + Node(1).z)
            ' ElZUp is the index of the element above the segment's mean height, judged from
            ' Element(0) unless it is a Restraint. Example: Element(0) ZMean 3.2 with nodes at z
            ' 3.0 gives 0, and VerseUp False then selects layer 1.
            Dim ElZUp As Integer = -1
            If Element(0).Type = ElementType.Restraint Then
                If Element(1).ZMean > zmean Then
                    ElZUp = 1
                Else
                    ElZUp = 0
                End If
            Else
                If Element(0).ZMean > zmean Then
                    ElZUp = 0
                Else
                    ElZUp = 1
                End If
            End If

            If VerseUp Then
                verse = ElZUp
            Else
                verse = 1 - ElZUp
            End If

        End If

        If verse = 0 Then
            For i = 0 To SpringsSlidingOut0.Count - 1
                pmc.Add(New ParamMult(SpringsSlidingOut0(i), 1, 0, mult))
            Next
        Else
            For i = 0 To SpringsSlidingOut1.Count - 1
                pmc.Add(New ParamMult(SpringsSlidingOut1(i), 1, 0, mult))
            Next
        End If

    End Sub
    ''' <summary>
    ''' Same scheme for sliding springs, tested on the in-plane nibble. With standard in-plane
    ''' interaction, layer 0 is preferred, layer 1 is used only when layer 0 is empty, and no
    ''' sliding spring at all raises error 200.
    ''' </summary>
    Public Sub AddToParamMult_ForcePar(ByVal pmc As ParamMultCombo, ByVal mult As Single, ByVal VerseUp As Boolean)

        Dim i, verse As Integer

        If (Interaction And InterfaceInteractionType.InPlane) = InterfaceInteractionType.PlanStd Then
            '-le molle parallele si sommano nei due layer
            If SpringSliding0.Count > 0 Then
                ' Layer 0 is still used when both layers have springs. The message only reports
                ' this case.
                If SpringSliding1.Count > 0 Then
                    'ERA PER INDENTIFICARE UN'ADDIZIONALE DI DIAFRAMMA RIGIDO
                    ShowMsg(Language.GetFromDictionary("Interface", "Interface_Msg044") & Id & Language.GetFromDictionary("Interface", "Interface_Msg045") & Wall.Id, MsgBoxStyle.Exclamation, "3DMacro - Debug", False, False, -1)
                End If
                verse = 0
            ElseIf SpringSliding1.Count > 0 Then
                verse = 1
            Else
                Error 200
            End If

            '-le molle parallele hanno un solo senso possibile
            '-ho solo una molla in layer sup e in layer inf
        Else

            ' Same elevation test as AddToParamMult_ForcePerp.
            Dim zmean As Single = 0.5 * (Node(0).z + Node(1).z)
            Dim ElZUp As Integer = -1
            If Element(0).Type = ElementType.Restraint Then
                If Element(1).ZMean > zmean Then
                    ElZUp = 1
                Else
                    ElZUp = 0
                End If
            Else
                If Element(0).ZMean > zmean Then
                    ElZUp = 0
                Else
                    ElZUp = 1
                End If
            End If

            If VerseUp Then
                verse = ElZUp
            Else
                verse = 1 - ElZUp
            End If
        End If

        If verse = 0 Then
            For i = 0 To SpringSliding0.Count - 1
                pmc.Add(New ParamMult(SpringSliding0(i), 1, 0, mult))
            Next
        Else
            For i = 0 To SpringSliding1.Count - 1
                pmc.Add(New ParamMult(SpringSliding1(i), 1, 0, mult))
            Next
        End If


    End Sub
    ''' <summary>
    ''' Same layer choice as AddToParamMult_ForcePerp, including the error check on layer-1
    ''' sliding-out springs. It adds both the transversal springs and the out-of-row transversal
    ''' springs of the chosen layer.
    ''' </summary>
    Public Sub AddToParamMult_ForceTrasv(ByVal pmc As ParamMultCombo, ByVal mult As Single, ByVal VerseUp As Boolean)

        Dim i, verse As Integer

        If (Interaction And InterfaceInteractionType.OutPlane) = InterfaceInteractionType.OutPlanStd Then
            '-le molle trasversali hanno un senso fisso
            verse = 0
            If Me.SpringsSlidingOut1.Count > 0 Then Error 200
        Else
            '-le molle trasversali hanno un solo senso possibile
            '-ho due molle con la stessa linea d'azione, una per layer, una per verso possibile

            Dim zmean As Single = 0.5 * (Node(0).z + Node(1).z)
            Dim ElZUp As Integer = -1
            If Element(0).Type = ElementType.Restraint Then
                If Element(1).ZMean > zmean Then
                    ElZUp = 1
                Else
                    ElZUp = 0
                End If
            Else
                If Element(0).ZMean > zmean Then
                    ElZUp = 0
                Else
                    ElZUp = 1
                End If
            End If

            If VerseUp Then
                verse = ElZUp
            Else
                verse = 1 - ElZUp
            End If

        End If

        If verse = 0 Then
            For i = 0 To SpringsTransversal0.Count - 1
                pmc.Add(New ParamMult(SpringsTransversal0(i), 1, 0, mult))
            Next
            For i = 0 To SpringsTransversalOut0.Count - 1
                pmc.Add(New ParamMult(SpringsTransversalOut0(i), 1, 0, mult))
            Next
        Else
            For i = 0 To SpringsTransversal1.Count - 1
                pmc.Add(New ParamMult(SpringsTransversal1(i), 1, 0, mult))
            Next
            For i = 0 To SpringsTransversalOut1.Count - 1
                pmc.Add(New ParamMult(SpringsTransversalOut1(i), 1, 0, mult))
            Next
        End If

    End Sub

    ''' <summary>
    ''' Writes a bracketed block of tagged values. Each spring collection follows a tag carrying a
    ''' placeholder 0, which inSerialize reads into subindex before loading the collection.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As IO.FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)

        SerializeOrient(nfile)


        ' The four arrays are nNodes (2) long. The element arrays rely on there being as many
        ' elements as nodes.
        FileUtilities.BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)
        FileUtilities.BinaryWrite(nfile, BFILE_ELEMWALLS, nNodes, GetWallOfElemIndexArray)
        FileUtilities.BinaryWrite(nfile, BFILE_ELEMTYPES, nNodes, GetTypeOfElemIndexArray)
        FileUtilities.BinaryWrite(nfile, BFILE_ELEMS, nNodes, GetElemIndexArray)

        ' Each vertex is written after its own index tag, so inSerialize can route it to the
        ' matching existing Vertex slot.
        For i = 0 To 3
            FileUtilities.BinaryWrite(nfile, BFILE_VERTEX, i)
            Vertex(i).Serialize(nfile)
        Next

        FileUtilities.BinaryWrite(nfile, BFILE_NTRANSVERSALSPRINGS, NTransversalSprings)
        FileUtilities.BinaryWrite(nfile, BFILE_NTRANSVERSALROWS, NTransversalRows)

        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSTRANSVERSAL0, 0)
        SpringsTransversal0.Serialize(nfile)


        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSTRANSVERSAL1, 0)
        SpringsTransversal1.Serialize(nfile)


        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSTRANSVERSALOUT0, 0)
        SpringsTransversalOut0.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSTRANSVERSALOUT1, 0)
        SpringsTransversalOut1.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSSLIDING0, 0)
        SpringSliding0.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSSLIDING1, 0)
        SpringSliding1.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSSLIDINGOUT0, 0)
        SpringsSlidingOut0.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSSLIDINGOUT1, 0)
        SpringsSlidingOut1.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_SPRINGSROTATIONAL, 0)
        SpringsRotational.Serialize(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_NPARAMINPLANE, NParamInPlane)
        FileUtilities.BinaryWrite(nfile, BFILE_NPARAMOUTPLANE, NParamOutPlane)
        ' Links are stored as the index within the wall plus the wall's model index, with -1 and
        ' -1 meaning none.
        If FrameInteraction Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FRAMEINTERACTION, -1)
            FileUtilities.BinaryWrite(nfile, BFILE_FRAMEINTERACTIONWALL, -1)
        Else
            FileUtilities.BinaryWrite(nfile, BFILE_FRAMEINTERACTION, FrameInteraction.WallIndex)
            FileUtilities.BinaryWrite(nfile, BFILE_FRAMEINTERACTIONWALL, FrameInteraction.Wall.ModelIndex)
        End If
        If DiaphgramInteraction Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_DIAPHINTERACTION, -1)
            FileUtilities.BinaryWrite(nfile, BFILE_DIAPHINTERACTIONWALL, -1)
        Else
            FileUtilities.BinaryWrite(nfile, BFILE_DIAPHINTERACTION, DiaphgramInteraction.WallIndex)
            FileUtilities.BinaryWrite(nfile, BFILE_DIAPHINTERACTIONWALL, DiaphgramInteraction.Wall.ModelIndex)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_OUTOFPLANEINTERACTION, OutOfPlaneInteraction)
        ' Written as a plain integer, so any combination of bits survives the round trip.
        FileUtilities.BinaryWrite(nfile, BFILE_INTERACTION, CInt(Interaction))

        FileUtilities.BinaryWrite(nfile, BFILE_SINA, SinA)
        FileUtilities.BinaryWrite(nfile, BFILE_COSA, CosA)

        FileUtilities.BDataFileBracketClose(nfile)

    End Sub
    ''' <summary>
    ''' Index of each element within its wall, or -1 for an empty slot. Together with the wall and
    ''' type arrays, it lets SetElement find the element again.
    ''' </summary>
    Public Function GetElemIndexArray() As Integer()
        Dim res(nNodes - 1) As Integer
        For i = 0 To nNodes - 1
            If Element(i) Is Nothing Then
                res(i) = -1
            Else
                res(i) = Element(i).WallIndex
            End If
        Next
        Return res
    End Function
    ''' <summary>
    ''' Model index of each element's wall, or -1 for an empty slot.
    ''' </summary>
    Public Function GetWallOfElemIndexArray() As Integer()
        Dim res(nNodes - 1) As Integer
        For i = 0 To nNodes - 1
            If Element(i) Is Nothing Then
                res(i) = -1
            Else
                res(i) = Element(i).Wall.ModelIndex
            End If
        Next
        Return res
    End Function
    ''' <summary>
    ''' ElementType of each element, or -1 for an empty slot.
    ''' </summary>
    Public Function GetTypeOfElemIndexArray() As Integer()
        Dim res(nNodes - 1) As Integer
        For i = 0 To nNodes - 1
            If Element(i) Is Nothing Then
                res(i) = -1
            Else
                res(i) = Element(i).Type
            End If
        Next
        Return res
    End Function
    ''' <summary>
    ''' Reads tagged values until endOfDocument. Element and interaction links are resolved after
    ''' the loop, because their parts come in separate tags. Ends with postInSerialize. Needs the
    ''' bare constructor's Vertex objects and the model's nodes and walls to be loaded already.
    ''' </summary>
    Public Sub inSerialize(nfile As IO.FileStream)

        Dim ibyte As Byte

        Dim icode, subindex As Integer
        Dim WallOfElemsI(1), TypeOfElemsI(1), ElemsI(1) As Integer

        Dim frame_inter_ind, frame_inter_wall_ind, diaphgram_inter_ind, diaphgram_inter_wall_ind As Integer

        FileUtilities.BFileCheckAdd(nfile)

        Do

            ibyte = BinRead.GetCode(nfile)

            Select Case ibyte

                Case FileUtilities.endOfDocument
                    Exit Do

                Case BFILE_ID

                    icode = BinRead.GetInteger(nfile)
                    Id = icode


                Case BFILE_NODES

                    Dim nIndV(1) As Integer

                    ' Node indices are looked up in the model's node list, and a count other than
                    ' 2 raises error 200.
                    icode = BinRead.GetIntArray(nfile, nIndV)

                    If icode <> 2 Then Error 200


                    For subindex = 0 To 1
                        Node(subindex) = model.Elements.Nodes(nIndV(subindex))
                    Next

                Case BFILE_ELEMWALLS

                    icode = BinRead.GetIntArray(nfile, WallOfElemsI)
                    If icode <> 2 Then Error 200

                Case BFILE_ELEMTYPES

                    icode = BinRead.GetIntArray(nfile, TypeOfElemsI)
                    If icode <> 2 Then Error 200

                Case BFILE_ELEMS

                    icode = BinRead.GetIntArray(nfile, ElemsI)
                    If icode <> 2 Then Error 200

                Case BFILE_VERTEX
                    subindex = BinRead.GetInteger(nfile)
                    ' The stored index picks which existing vertex reads the data that follows.
                    Vertex(subindex).inSerialize(nfile)

                Case BFILE_NTRANSVERSALSPRINGS
                    NTransversalSprings = BinRead.GetInteger(nfile)

                Case BFILE_NTRANSVERSALROWS
                    NTransversalRows = BinRead.GetInteger(nfile)

                Case BFILE_SPRINGSTRANSVERSAL0
                    ' The integer read here is the placeholder Serialize writes before each
                    ' collection.
                    subindex = BinRead.GetInteger(nfile)
                    SpringsTransversal0.inSerialize(nfile, Me)

                Case BFILE_SPRINGSTRANSVERSAL1
                    subindex = BinRead.GetInteger(nfile)
                    SpringsTransversal1.inSerialize(nfile, Me)

                Case BFILE_SPRINGSTRANSVERSALOUT0
                    subindex = BinRead.GetInteger(nfile)
                    SpringsTransversalOut0.inSerialize(nfile, Me)

                Case BFILE_SPRINGSTRANSVERSALOUT1
                    subindex = BinRead.GetInteger(nfile)
                    SpringsTransversalOut1.inSerialize(nfile, Me)

                Case BFILE_SPRINGSSLIDING0
                    subindex = BinRead.GetInteger(nfile)
                    SpringSliding0.inSerialize(nfile, Me)

                Case BFILE_SPRINGSSLIDING1
                    subindex = BinRead.GetInteger(nfile)
                    SpringSliding1.inSerialize(nfile, Me)

                Case BFILE_SPRINGSSLIDINGOUT0
                    subindex = BinRead.GetInteger(nfile)
                    SpringsSlidingOut0.inSerialize(nfile, Me)

                Case BFILE_SPRINGSSLIDINGOUT1
                    subindex = BinRead.GetInteger(nfile)
                    SpringsSlidingOut1.inSerialize(nfile, Me)

                Case BFILE_SPRINGSROTATIONAL
                    subindex = BinRead.GetInteger(nfile)
                    SpringsRotational.inSerialize(nfile, Me)

                Case BFILE_NPARAMINPLANE
                    NParamInPlane = BinRead.GetInteger(nfile)

                Case BFILE_NPARAMOUTPLANE
                    NParamOutPlane = BinRead.GetInteger(nfile)

                ' Only indices are kept at this point. The objects are looked up after the loop
                ' ends.
                Case BFILE_FRAMEINTERACTION
                    frame_inter_ind = BinRead.GetInteger(nfile)
                Case BFILE_FRAMEINTERACTIONWALL
                    frame_inter_wall_ind = BinRead.GetInteger(nfile)
                Case BFILE_DIAPHINTERACTION
                    diaphgram_inter_ind = BinRead.GetInteger(nfile)
                Case BFILE_DIAPHINTERACTIONWALL
                    diaphgram_inter_wall_ind = BinRead.GetInteger(nfile)
                Case BFILE_OUTOFPLANEINTERACTION
                    OutOfPlaneInteraction = BinRead.GetBoolean(nfile)
                Case BFILE_INTERACTION
                    Interaction = CType(BinRead.GetInteger(nfile), InterfaceInteractionType)

                Case BFILE_SINA
                    SinA = BinRead.GetSingle(nfile)
                Case BFILE_COSA
                    CosA = BinRead.GetSingle(nfile)

                ' The endOfClass code is followed by an integer and then the inherited orientation
                ' data.
                Case FileUtilities.endOfClass
                    subindex = BinRead.GetInteger(nfile)
                    inSerializeOrient(nfile)

                Case Else

                    ' Any tag not listed stops loading with error 200.
                    Error 200

            End Select

        Loop

        ' Reads and discards one more code after the end marker.
        BinRead.GetCode(nfile)

        ' Each element is found from the wall, type and index that were gathered in separate tags.
        SetElement(0, TypeOfElemsI(0), ElemsI(0), WallOfElemsI(0))
        SetElement(1, TypeOfElemsI(1), ElemsI(1), WallOfElemsI(1))

        ' A negative index restores the no-frame state. Otherwise the frame is looked up in the
        ' stored wall.
        If frame_inter_ind < 0 Then
            FrameInteraction = Nothing
        Else
            FrameInteraction = model.Elements.Walls.WallCollection(frame_inter_wall_ind).Elements.Frames.FrameCollection(frame_inter_ind)
        End If


        If diaphgram_inter_ind < 0 Then
            DiaphgramInteraction = Nothing
        Else
            DiaphgramInteraction = model.Elements.Walls.WallCollection(diaphgram_inter_wall_ind).Elements.CBodies.CompoundBodyCollection(diaphgram_inter_ind)
        End If

        ' Companion links are not stored in the file. Layer-0 and layer-1 springs are paired again
        ' when both collections of a family are non-empty. Rotational springs are not paired.
        If Not SpringsTransversal0 Is Nothing And Not SpringsTransversal1 Is Nothing Then
            If SpringsTransversal0.Count > 0 And SpringsTransversal1.Count > 0 Then
                SpringsTransversal0.SetCompanions(SpringsTransversal1)
            End If
        End If

        If Not SpringsTransversalOut0 Is Nothing And Not SpringsTransversalOut1 Is Nothing Then
            If SpringsTransversalOut0.Count > 0 And SpringsTransversalOut1.Count > 0 Then
                SpringsTransversalOut0.SetCompanions(SpringsTransversalOut1)
            End If
        End If

        If Not SpringSliding0 Is Nothing And Not SpringSliding1 Is Nothing Then
            If SpringSliding0.Count > 0 And SpringSliding1.Count > 0 Then
                SpringSliding0.SetCompanions(SpringSliding1)
            End If
        End If

        If Not SpringsSlidingOut0 Is Nothing And Not SpringsSlidingOut1 Is Nothing Then
            If SpringsSlidingOut0.Count > 0 And SpringsSlidingOut1.Count > 0 Then
                SpringsSlidingOut0.SetCompanions(SpringsSlidingOut1)
            End If
        End If

        postInSerialize()

    End Sub

    ''' <summary>
    ''' elType and elIdx are those written by GetTypeOfElemIndexArray and GetElemIndexArray, looked
    ''' up within the wall with model index elWall.
    ''' </summary>
    Private Sub SetElement(ByVal i As Integer, elType As Integer, elIdx As Integer, elWall As Integer)
        Element(i) = model.Elements.Walls.WallCollection(elWall).Elements.FindElementFromIndex(elType, elIdx)
    End Sub

    ''' <summary>
    ''' Returns -1 with no transversal springs, and the only layer present when just one has
    ''' springs. With both layers, el decides the layer: Element(0) gives 0, Element(1) gives 1, and
    ''' any other element raises error 200.
    ''' </summary>
    Function GetTransversalSpringLayer(el As WallElement) As Integer
        If Me.SpringsTransversal1.Count = 0 Then
            If Me.SpringsTransversal0.Count = 0 Then
                Return -1
            Else
                Return 0
            End If
        ElseIf Me.SpringsTransversal0.Count = 0 Then
            Return 1
        Else
            If el Is Element(0) Then
                Return 0
            ElseIf el Is Element(1) Then
                Return 1
            Else
                Error 200
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns 0 whenever layer 1 is empty, even if layer 0 is empty too. With both layers, el
    ''' picks the layer.
    ''' </summary>
    Function GetSlidingSpringLayer(el As WallElement) As Integer
        If Me.SpringSliding1.Count = 0 Then
            Return 0
        ElseIf Me.SpringSliding0.Count = 0 Then
            Return 1
        Else
            If el Is Element(0) Then
                Return 0
            ElseIf el Is Element(1) Then
                Return 1
            Else
                Error 200
            End If
        End If
    End Function

    ''' <summary>
    ''' Same rule as GetSlidingSpringLayer, applied to the sliding-out springs.
    ''' </summary>
    Function GetSlidingSpringOutLayer(el As WallElement) As Integer
        If Me.SpringsSlidingOut1.Count = 0 Then
            Return 0
        ElseIf Me.SpringsSlidingOut0.Count = 0 Then
            Return 1
        Else
            If el Is Element(0) Then
                Return 0
            ElseIf el Is Element(1) Then
                Return 1
            Else
                Error 200
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the single sliding spring that CreateSprings puts in the layer. Any layer other than
    ''' 0 reads layer 1.
    ''' </summary>
    Function GetSlidingSpring(layer As Integer) As Spring
        If layer = 0 Then
            Return SpringSliding0(0)
        Else
            Return SpringSliding1(0)
        End If
    End Function
    ''' <summary>
    ''' index is 0 or 1 for springs made by CreateSprings.
    ''' </summary>
    Function GetSlidingOutSpring(layer As Integer, index As Integer) As Spring
        If layer = 0 Then
            Return SpringsSlidingOut0(index)
        Else
            Return SpringsSlidingOut1(index)
        End If
    End Function

    ''' <summary>
    ''' Joins the text for the in-plane nibble with the text for the out-of-plane nibble. For
    ''' example, &amp;H22 gives Msg047 followed by Msg050. A nibble with no match adds nothing.
    ''' </summary>
    Function InteractionString() As String
        Dim s As String
        Select Case Interaction And InterfaceInteractionType.InPlane
            Case InterfaceInteractionType.PlanStd
                s = Language.GetFromDictionary("Interface", "Interface_Msg046")
            Case InterfaceInteractionType.PlanSlid
                s = Language.GetFromDictionary("Interface", "Interface_Msg047")
            Case InterfaceInteractionType.PlanFless
                s = Language.GetFromDictionary("Interface", "Interface_Msg048")
        End Select
        Select Case Interaction And InterfaceInteractionType.OutPlane
            Case InterfaceInteractionType.OutPlanStd
                s += Language.GetFromDictionary("Interface", "Interface_Msg049")
            Case InterfaceInteractionType.OutPlanSlid
                s += Language.GetFromDictionary("Interface", "Interface_Msg050")
            Case InterfaceInteractionType.OutPlanFless
                s += Language.GetFromDictionary("Interface", "Interface_Msg051")
        End Select
        Return s
    End Function
    ''' <summary>
    ''' Only panels and bodies have a thickness here. With both, the smaller is used, for example
    ''' 0.3 and 0.25 give 0.25. With one, its thickness is used, and with neither, error 200 is
    ''' raised.
    ''' </summary>
    Function GetThickness() As Single
        Dim th0, th1, th As Single
        Dim not_pan0 As Boolean = False
        Dim not_pan1 As Boolean = False
        Select Case Element(0).Type
            Case ElementType.Panel
                th0 = Element(0).GetAsPanel.GetThickness()
            Case ElementType.Body
                th0 = Element(0).GetAsBody.GetThickness()
            Case Else
                not_pan0 = True
        End Select
        Select Case Element(1).Type
            Case ElementType.Panel
                th1 = Element(1).GetAsPanel.GetThickness()
            Case ElementType.Body
                th1 = Element(1).GetAsBody.GetThickness
            Case Else
                not_pan1 = True
        End Select
        If not_pan0 Then
            If not_pan1 Then Error 200
            th = th1
        Else
            If not_pan1 Then
                th = th0
            Else
                th = Min(th0, th1)
            End If
        End If
        Return th
    End Function
    ''' <summary>
    ''' Largest distance from vertex 0 to the other three vertices, measured on their points.
    ''' </summary>
    Function GetLength() As Single
        Dim max_dist As Single = 0
        For i = 1 To 3
            max_dist = Math.Max(max_dist, Vertex(i).Point.GetAsVector3F.Subtracted(Vertex(0).Point.GetAsVector3F).Abs)
        Next
        Return max_dist
    End Function
    ''' <summary>
    ''' One diagram segment per layer-0 transversal spring, set from Node(0) to Node(1) with the
    ''' reference system's global Y.
    ''' </summary>
    Sub SetDiagram()
        AttachedDrawings.SetDiagram(SpringsTransversal0.Count, Node(0).GetAsVector3F(), Node(1).GetAsVector3F(), GetReferenceSystem().GlobalY())
    End Sub
    Sub NoDiagram()
        AttachedDrawings.Diagram = Nothing
    End Sub
    ''' <summary>
    ''' Same spring count as SetDiagram, but placed in the z = 0 plane between the given points,
    ''' with (0,1,0) as the reference direction. The new diagram goes back through dia.
    ''' </summary>
    Sub SetDiagram2D(ByRef dia As Diagram, x0 As Single, y0 As Single, x1 As Single, y1 As Single)
        dia = New Diagram(SpringsTransversal0.Count, model, "", Nothing, Nothing, Diagram.ResultantTypeEnum.DiagramArea)
        dia.SetPosition(New Vector3F(x0, y0, 0), New Vector3F(x1, y1, 0), New Vector3F(0, 1, 0))
    End Sub

    ''' <summary>
    ''' Tolerance is a tenth of the segment length. Example: length 4 gives a tolerance of 0.4, so a
    ''' height difference of 0.3 counts as horizontal.
    ''' </summary>
    Function IsHorizontal() As Boolean
        Dim tol As Single = UtilModel.DistanceBetween(Node(0), Node(1)) / 10
        If Math.Abs(Node(0).z - Node(1).z) < tol Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A frame behaviour other than BH or F3D shows a message and counts as no interaction.
    ''' </summary>
    Function IsFrameInteraction() As FrameInteractionEnum
        If Me.FrameInteraction Is Nothing Then
            Return FrameInteractionEnum.NoInteraction
        Else
            Select Case FrameInteraction.GetBehaviour()
                Case FrameTemplate.BehaviourType.BH
                    Return FrameInteractionEnum.Frame2D
                Case FrameTemplate.BehaviourType.F3D
                    Return FrameInteractionEnum.Frame3D
                Case Else
                    CustomBoxMsgs("Interface_err", MsgBoxStyle.OkOnly, "3DMacro")
                    Return FrameInteractionEnum.NoInteraction
            End Select
        End If

    End Function

    ''' <summary>
    ''' True only when neither transversal layer has springs. Out-of-row springs are not counted.
    ''' </summary>
    Function NoTransversalSprings() As Boolean
        If Me.SpringsTransversal0.Count + Me.SpringsTransversal1.Count = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Multiplies spacing by out-of-row spacing by rows + 1. Example: 0.5 × 0.2 × (2 + 1) = 0.3.
    ''' </summary>
    Friend Function SpringTrasvArea() As Single
        Return TransversalSpan * TransversalOutSpan * (Me.NTransversalRows + 1)
    End Function

    ''' <summary>
    ''' Samples an axial force range and, for each value, stores the moment given through GetNMrd in
    ''' Mrd_BB and its negative in Mrd_BB2. Length and thickness come from GetLength and
    ''' GetThickness.
    ''' </summary>
    Friend Sub getPMdominium(p As FaceElement, ByRef N_BB As NumericList, ByRef Mrd_BB As NumericList, ByRef Mrd_BB2 As NumericList)
        Dim l As Single = GetLength()
        Dim s As Single = GetThickness()

        Dim ft As Single
        Dim fm As Single
        Dim Nx As Single

        Dim mat As MasonryMaterial = Nothing

        ' Which flag is set decides the material and strengths used: a preview material with its
        ' _fmVer and _fmtVer strengths, or the template's material with fm and fmt.
        If p.model.GetOneOfUs Then
            mat = p.model.Elements.preview_MasonryMaterial(p, Nothing, 0, 0, Nothing)
        Else
            mat = p.GetMasonryWallTemplate.MasonryMaterial
        End If

        fm = If(p.model.GetOneOfUs, mat._fmVer, mat.fm)
        ft = If(p.model.GetOneOfUs, mat._fmtVer, mat.fmt)

        ' Range limits: fm·l·s at the top and -ft·l·s at the bottom. Example: fm 2, ft 0.2, l 1
        ' and s 0.3 give 0.6 and -0.06.
        Nx = fm * l * s
        Dim minNx As Single = -ft * l * s

        Dim nPoints As Integer = 201

        Dim m As Single

        N_BB = New NumericList(nPoints, False)
        Mrd_BB = New NumericList(nPoints, False)
        Mrd_BB2 = New NumericList(nPoints, False)

        Dim iResponse As InterfaceResponse = model.Response.WallResponses(Wall.ModelIndex).InterfaceResponses(WallIndex)
        Dim N As Single
        ' m goes from minNx at i = 0 to Nx at i = nPoints. GetNMrd is given -m.
        For i = 0 To nPoints
            m = minNx + i * (Nx - minNx) / nPoints
            iResponse.GetNMrd(p, -m, N)
            N_BB.Add(m)
            Mrd_BB.Add(N)
            Mrd_BB2.Add(-N)
        Next

    End Sub
End Class
