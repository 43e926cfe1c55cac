' Represents a point of the model and ties it to the rest of the model: it draws itself as a point
' or a sphere, fills property and load-application lists, and reads and writes itself as tagged
' binary records. Loading happens in two phases. inSerialize keeps wall indices and simple-body
' ids in temporary fields, and FinalizeEvoWall and FinalizeEvoFloor must run later, once those
' walls and bodies exist, to turn them into references. Per-direction data (listaDir and its
' parallel arrays) drives a node check: SetInternalNode, IsNodeInteracting and SetConfinedNode
' classify each direction, and InteractingFRPData derives values from the panels and frames
' gathered for one direction.
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

''' <summary>
''' A model element located at x, y, z. Besides its geometry it carries the wall and floor links
''' used by the Evo fields and the per-direction check data described on the fields below.
''' </summary>
Public Class Node
    Inherits ModelElement

#Region "Binary keys"
    ''' <summary>
    ''' Tag bytes that head each record written by Serialize and read back by inSerialize. Each code
    ''' must stay unique within a node bracket. Codes 16 and 17 have no constant, and the reader
    ''' rejects them with error 200.
    ''' </summary>
    Const BFILE_ID As Byte = 1
    Const BFILE_X As Byte = 2
    Const BFILE_Y As Byte = 3
    Const BFILE_Z As Byte = 4
    Const BFILE_CONTROL As Byte = 5
    Const BFILE_EVOWALLTYPE As Byte = 6
    Const BFILE_EVOWALL As Byte = 7
    Const BFILE_EVOFLOORTYPE As Byte = 8
    Const BFILE_EVOFLOORSCORNER As Byte = 9
    Const BFILE_EVOFLOORSMESH As Byte = 10
    Const BFILE_CORRESPONDING_COMPUTATIONAL As Byte = 11
    Const BFILE_NORMAL As Byte = 12
    Const BFILE_TH As Byte = 13
    Const BFILE_ALIGNRESTRAINT As Byte = 14
    Const BFILE_IsNodeToCheck As Byte = 15
    Const BFILE_ReinforcementNodeLista As Byte = 18
    Const BFILE_InternalNode As Byte = 19
    Const BFILE_Confined As Byte = 20
    Const BFILE_InteractingNode As Byte = 21
    Const BFILE_listaInteractingFRPData As Byte = 22
    Const BFILE_NodeInDirSelected As Byte = 23
#End Region

    '---------------------------------------------------------------------------
    '<mb> Attributes
    '------------------------------

    Public x, y, z As Single 'coordinates
    ''' <summary>
    ''' Initialised to False by both populated constructors and copied by the copy constructor; no
    ''' other member of this class reads it.
    ''' </summary>
    Public boolZ As Boolean
    Public Key As Integer
    Public Active As Boolean
    Public Switch As Boolean

    ''' <summary>
    ''' Guard for InitPolygons: once set, later InitPolygons calls leave the attached drawings
    ''' untouched.
    ''' </summary>
    Public AttachedDrawingsResetted As Boolean

    ''' <summary>
    ''' Guard for UpdatePolygons: once set, later calls skip the geometry update until something
    ''' clears the flag.
    ''' </summary>
    Public PolygonsUpdated As Boolean

    ''' <summary>
    ''' Undefined means no wall link, CornerStone means a cornerstone node, and WallNode means
    ''' EvoNodeWall names the owning wall.
    ''' </summary>
    Public EvoNodeWallType As EvoNodeWallTypeEnum
    Public EvoNodeWall As Surface
    Public EvoNodeFloorType As EvoNodeFloorTypeEnum
    ''' <summary>
    ''' Floor bodies this node is a corner of. Adding to this collection also switches
    ''' EvoNodeFloorType to Floor.
    ''' </summary>
    Public EvoNodeFloorsCorner As SimpleBodyCollection
    Public EvoNodeFloorsMesh As SimpleBodyEdgeCollection
    ''' <summary>
    ''' Ids read from the file by inSerialize. Serialize instead writes the ids of
    ''' CorrespondingComputationalNodes, so the two fields are the loaded and the live form of the
    ''' same link.
    ''' </summary>
    Public CorrespondingComputationalNodeId As List(Of Integer)

    ''' <summary>
    ''' GetGNode treats entry 0 of a node's collection as its main computational counterpart.
    ''' </summary>
    Public CorrespondingComputationalNodes As NodeCollection

    'Temporary attributes
    Public EvoNodeWallIndex As Integer
    ''' <summary>
    ''' Filled by inSerialize and consumed by FinalizeEvoFloor. The counts bound the loops over the
    ''' id arrays, so they are reset to 0 at the start of each load.
    ''' </summary>
    Public nEvoFloorsCorner As Integer
    Public EvoFloorsCornerId() As Integer
    Public nEvoFloorsMesh As Integer
    Public EvoFloorsMeshSBId() As Integer
    ''' <summary>
    ''' Edge index within the simple body at the same position in EvoFloorsMeshSBId.
    ''' FinalizeEvoFloor accepts an entry only when this index is below that body's nNodes.
    ''' </summary>
    Public EvoFloorsMeshIndex() As Integer

    Public ToBeMoved As Boolean
    ''' <summary>
    ''' New z staged by SetToBeMovedToZ. It takes effect only when DoMoving is called.
    ''' </summary>
    Public ToBeMovedNewZ As Single

    Public Normal As Vector3F
    Public thickness As Single
    Public AlignRestraint As NodeAlignRestraint
    Public IsAlignRestrained As Boolean = False
    ''' <summary>
    ''' Node ids of the align restraint as loaded from the file. inSerialize also sets
    ''' IsAlignRestrained to True when it fills them.
    ''' </summary>
    Public n1_id, n2_id As Integer
    Public skipped As Boolean

    Public Confined As Boolean
    ''' <summary>
    ''' Directions checked at this node. Every array below that is indexed by a direction uses the
    ''' same index as this list.
    ''' </summary>
    Public listaDir As List(Of Vector3F)
    ''' <summary>
    ''' Frames meeting the node in each direction. SetInternalNode, SetConfinedNode, FrameIdToString
    ''' and WallIdToString all read entry i for direction i.
    ''' </summary>
    Public listaFramesInDir() As List(Of Frame)
    Public ReinforcementNodeLista As List(Of ReinforcementNodeTemplate)
    ''' <summary>
    ''' True for direction i when SetInternalNode found at least two non-column frames in that
    ''' direction.
    ''' </summary>
    Public InternalNode() As Boolean
    Public IsNodeToCheck As Boolean = False
    ''' <summary>
    ''' True for direction i when IsNodeInteracting found a qualifying masonry panel; the panels
    ''' themselves go into listaPanelsInDir.
    ''' </summary>
    Public InteractingNode() As Boolean
    Public listaPanelsInDir() As List(Of Panel)
    ''' <summary>
    ''' One entry per direction; Nothing means no FRP data is applied to that direction.
    ''' </summary>
    Public listaInteractingFRPData() As InteractingFRPData
    Public StatusNode() As StatusNodeEnum
    Public NodeInDirSelected() As Boolean

    ''' <summary>
    ''' Elements meeting the node. The list mixes WallElement, Panel, Frame and TDBGeometryFrame
    ''' objects, so each method that walks it tests or casts the type.
    ''' </summary>
    Public Elements As List(Of Object)

    ''' <summary>
    ''' Group keys for the property list shown by ShowProps. Props is 1 and Coords takes 2, which is
    ''' also the value given to MAXNUM.
    ''' </summary>
    Enum PropertyBoxGroup
        Props = 1
        Coords
        MAXNUM = 2
    End Enum

    Enum EvoNodeWallTypeEnum
        Undefined = -1
        CornerStone = 0
        WallNode
    End Enum

    Enum EvoNodeFloorTypeEnum
        None = 0
        Floor
    End Enum

    Enum StatusNodeEnum
        None
        Selected
        Reinforced
        Verified
        NotVerified
        VerifiedButInteract

    End Enum

    ''' <summary>
    ''' Builds a node with no wall link and no floor link and with empty floor collections. It then
    ''' creates the node's drawings and initialises them, which needs model to be set first; that is
    ''' why model is assigned before AttachedDrawings.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal id1 As Integer, ByVal idx As Integer, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, Optional ByVal tn As TreeNode = Nothing)
        Id = id1
        model = m
        ModelIndex = idx
        x = x1
        y = y1
        z = z1
        TreeNode = tn
        Selected = False
        EvoNodeWallType = EvoNodeWallTypeEnum.Undefined
        EvoNodeWall = Nothing
        EvoNodeFloorType = EvoNodeFloorTypeEnum.None
        EvoNodeFloorsCorner = New SimpleBodyCollection
        EvoNodeFloorsMesh = New SimpleBodyEdgeCollection
        Me.AttachedDrawings = New ElementAttachedDrawings(model, Me)

        InitPolygons()
        boolZ = False
        Me.Confined = False

    End Sub

    Public Sub New(ByVal m As Model, ByVal id1 As Integer, ByVal idx As Integer, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal nx As Single, ByVal ny As Single, ByVal nz As Single, ByVal tn As TreeNode, ByVal th As Single)
    End Sub

    ''' <summary>
    ''' Copies identity, coordinates, normal, thickness and the Evo links from source, and uses the
    ''' same drawings object. Key, Active, AlignRestraint, the corresponding nodes, Elements and all
    ''' per-direction check data keep their defaults. InitPolygons runs because the new node's
    ''' AttachedDrawingsResetted starts at False.
    ''' </summary>
    Public Sub New(ByVal source As Node)

        Id = source.Id
        model = source.model
        ModelIndex = source.ModelIndex
        x = source.x
        y = source.y
        z = source.z
        Normal = source.Normal
        thickness = source.thickness
        TreeNode = source.TreeNode
        Selected = source.Selected
        EvoNodeWallType = source.EvoNodeWallType
        EvoNodeWall = source.EvoNodeWall
        EvoNodeFloorType = source.EvoNodeFloorType
        EvoNodeFloorsCorner = source.EvoNodeFloorsCorner
        EvoNodeFloorsMesh = source.EvoNodeFloorsMesh
        AttachedDrawings = source.AttachedDrawings
        InitPolygons()
        boolZ = source.boolZ
        Me.Confined = source.Confined
    End Sub

    ''' <summary>
    ''' The node counts as selected when it is selected itself or when any wall element that meets
    ''' it is selected.
    ''' </summary>
    Public Overrides Function IsSelectedExtended() As Boolean

        If Me.Selected Then
            IsSelectedExtended = True
        Else
            IsSelectedExtended = Me.SomeElementSelected
        End If

    End Function

    ''' <summary>
    ''' Only WallElement entries are checked; any other object in Elements is ignored. Elements must
    ''' be set, because the loop cannot run over Nothing.
    ''' </summary>
    Public Function SomeElementSelected() As Boolean

        For Each el As Object In Me.Elements

            If TypeOf el Is WallElement Then
                If CType(el, WallElement).Selected Then
                    Return True
                End If
            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Fills the property list inside a BeginUpdate/EndUpdate pair. It adds an identity group (id,
    ''' wall link and floor links) and a coordinates group, and calls RealisePref on each group
    ''' after its items are added.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)

        lst.SetElement(Me)
        lst.BeginUpdate()

        MyBase.ShowProps(lst)

        Dim cg As cEditableGroup = lst.AddGroup(Language.GetFromDictionary("Node", "Node_Msg001"), Node.PropertyBoxGroup.Props, Nothing)

        lst.AddShowItem(Language.GetFromDictionary("Node", "Node_Msg002"), Str(Me.Id), Node.PropertyBoxGroup.Props)
        ' A cornerstone shows a fixed label. Any other node shows either a "no wall" text or the
        ' id of its wall.
        If Me.EvoNodeWallType = Node.EvoNodeWallTypeEnum.CornerStone Then
            lst.AddShowItem(Language.GetFromDictionary("Node", "Node_Msg003"), Language.GetFromDictionary("Node", "Node_Msg004"), Node.PropertyBoxGroup.Props)
        Else
            If IsNothing(Me.EvoNodeWall) Then
                lst.AddShowItem(Language.GetFromDictionary("Node", "Node_Msg005"), Language.GetFromDictionary("Node", "Node_Msg006"), Node.PropertyBoxGroup.Props)
            Else
                lst.AddShowItem(Language.GetFromDictionary("Node", "Node_Msg007"), Me.EvoNodeWall.Id, Node.PropertyBoxGroup.Props)
            End If
        End If
        If Me.EvoNodeFloorType = Node.EvoNodeFloorTypeEnum.None Then
            lst.AddShowItem(Language.GetFromDictionary("Node", "Node_Msg008"), Language.GetFromDictionary("Node", "Node_Msg009"), Node.PropertyBoxGroup.Props)
        Else
            ' Floor nodes get one link row per corner body and one per mesh edge, and each mesh
            ' row points at the body that owns the edge.
            Dim sb As SimpleBody
            For Each sb In Me.EvoNodeFloorsCorner
                lst.AddElementLinkItem(Language.GetFromDictionary("Node", "Node_Msg010"), sb, 0, -1, Nothing)
            Next
            For Each edgesb As SimpleBodyEdge In Me.EvoNodeFloorsMesh
                lst.AddElementLinkItem("Mesh per", edgesb.SimpleBody, 0, -1, Nothing)
            Next
        End If
        cg.RealisePref()

        cg = lst.AddGroup(Language.GetFromDictionary("Node", "Node_Msg011"), Node.PropertyBoxGroup.Coords, Nothing)
        lst.AddShowItem("X", UtilBase.FormatStd(Me.x), Node.PropertyBoxGroup.Coords)
        lst.AddShowItem("Y", UtilBase.FormatStd(Me.y), Node.PropertyBoxGroup.Coords)
        lst.AddShowItem("Z", UtilBase.FormatStd(Me.z), Node.PropertyBoxGroup.Coords)

        cg.RealisePref()

        lst.EndUpdate()

    End Sub

    ''' <summary>
    ''' Returns x in the wall's local frame. A missing wall, or one whose ModelIndex is 0, gives the
    ''' global x unchanged. GetLocalY, GetLocalZ and GetLocal follow the same rule.
    ''' </summary>
    Public Function GetLocalX(ByVal w As Surface) As Single
        If IsNothing(w) Then
            Return Me.x
        Else
            If w.ModelIndex <> 0 Then
                Return w.ConvertToLocal(x, y, z).x
            Else
                Return Me.x
            End If
        End If
    End Function

    Public Function GetLocalY(ByVal w As Surface) As Single
        If IsNothing(w) Then
            Return Me.y
        Else
            If w.ModelIndex <> 0 Then
                Return w.ConvertToLocal(x, y, z).y
            Else
                Return Me.y
            End If
        End If
    End Function

    Public Function GetLocalZ(ByVal w As Surface) As Single
        If IsNothing(w) Then
            Return Me.z
        Else
            If w.ModelIndex <> 0 Then
                Return w.ConvertToLocal(x, y, z).z
            Else
                Return Me.z
            End If
        End If
    End Function

    Public Function GetLocal(ByVal w As Surface) As Vector3F
        If IsNothing(w) Then
            Return New Vector3F(Me.x, Me.y, Me.z)
        Else
            If w.ModelIndex <> 0 Then
                Return w.ConvertToLocal(x, y, z)
            Else
                Return New Vector3F(Me.x, Me.y, Me.z)
            End If
        End If
    End Function

    ''' <summary>
    ''' Unlike the Surface overload, there is no null or index-0 shortcut here, so f must be set.
    ''' </summary>
    Public Function GetLocal(ByVal f As Frame) As Vector3F
        Return f.ConvertToLocal(Me.x, Me.y, Me.z)
    End Function

    ''' <summary>
    ''' Moves the single drawn point and the text anchor to the current coordinates. The text is
    ''' empty. Undeformed is not used.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)

        If Not PolygonsUpdated Then

            AttachedDrawings.Polygon(0).Update(x, y, z, True)
            AttachedDrawings.SetText("", x, y, z)

            PolygonsUpdated = True

        End If

    End Sub

    ''' <summary>
    ''' Always False, so a selection by region never picks up a node through this method or through
    ''' IntersectsRegion.
    ''' </summary>
    Public Overrides Function IsInsideRegion(ByVal r As System.Drawing.Region) As Boolean
        Return False
    End Function

    Public Overrides Function IntersectsRegion(ByVal r As System.Drawing.Region) As Boolean
        Return Me.IsInsideRegion(r)
    End Function

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemNode
        End Get
    End Property

    ''' <summary>
    ''' Creates one red marker, drawn as a sphere of NodeRadius when the view shows node radii and
    ''' as a plain point otherwise, plus a text slot. It runs only once per node because of
    ''' AttachedDrawingsResetted.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        If Not AttachedDrawingsResetted Then
            If model.ViewOptions.ShowNodeRadius Then
                Me.AttachedDrawings.InitSpherePoints(1, model.ViewOptions.NodeRadius, 1.0F, 0.0F, 0.0F)
            Else
                Me.AttachedDrawings.InitPoints(1, 1.0F, 0.0F, 0.0F) 'crea 1 (1 = numero punti) punto colorato di rosso (1.0 F,0.0 F,0.0 F = tre valori del colore in RGB in scala 0-1)
            End If
            Me.AttachedDrawings.InitText()
            AttachedDrawingsResetted = True
        End If
    End Sub

    ''' <summary>
    ''' Adds one row for every panel, body, frame and interface, in every wall, that contains this
    ''' node. A node shared by three elements therefore produces three rows.
    ''' </summary>
    Public Sub AddLoadApplicationToListView(ByVal lw As ListView)

        Dim w As Surface
        Dim p As Panel
        Dim b As Body
        Dim f As Frame
        Dim i As _Interface

        For Each w In model.Elements.Walls

            For Each p In w.Elements.Panels
                If p.HasNode(Me) Then
                    Dim la As LoadApplication = New LoadApplication(p, Me)
                    la.AddToListView(lw)
                End If
            Next

            For Each b In w.Elements.Bodies
                If b.HasNode(Me) Then
                    Dim la As LoadApplication = New LoadApplication(b, Me)
                    la.AddToListView(lw)
                End If
            Next

            For Each f In w.Elements.Frames
                If f.HasNode(Me) Then
                    Dim la As LoadApplication = New LoadApplication(f, Me)
                    la.AddToListView(lw)
                End If
            Next

            For Each i In w.Elements.Interfaces
                If i.HasNode(Me) Then
                    Dim la As LoadApplication = New LoadApplication(i, Me)
                    la.AddToListView(lw)
                End If
            Next
        Next

    End Sub

    Public Function GetAsVector3F() As Vector3F
        Return New Vector3F(Me.x, Me.y, Me.z)
    End Function


    ''' <summary>
    ''' Planar form of the node: x and y are kept and the third value is passed as 0 whatever z is.
    ''' </summary>
    Public Function GetAsTDBPoint() As TDBPoint
        Return New TDBPoint(Me.x, Me.y, 0, False)
    End Function

    Public Function GetAsPointF() As PointF
        Return New PointF(Me.x, Me.y)
    End Function


    '<mb> Serialization
    Public Overrides Sub Serialize(ByVal nfile As FileStream)

        FileUtilities.BDataFileBracketAdd(nfile)

        ' element data

        ' Application id
        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)

        ' Position
        FileUtilities.BinaryWrite(nfile, BFILE_X, x)
        FileUtilities.BinaryWrite(nfile, BFILE_Y, y)
        FileUtilities.BinaryWrite(nfile, BFILE_Z, z)

        ' Evo node
        FileUtilities.BinaryWrite(nfile, BFILE_EVOWALLTYPE, Me.EvoNodeWallType)
        If Not IsNothing(Me.EvoNodeWall) Then
            FileUtilities.BinaryWrite(nfile, BFILE_EVOWALL, Me.EvoNodeWall.ModelIndex)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_EVOFLOORTYPE, Me.EvoNodeFloorType)
        FileUtilities.BinaryWrite(nfile, BFILE_EVOFLOORSCORNER, Me.EvoNodeFloorsCorner.Count)
        Dim i As Integer
        ' Each corner body is stored by Id, directly after the count record.
        For i = 0 To Me.EvoNodeFloorsCorner.Count - 1
            BinWrite.Put(nfile, EvoNodeFloorsCorner.SimpleBodyCollection(i).Id)
        Next
        FileUtilities.BinaryWrite(nfile, BFILE_EVOFLOORSMESH, Me.EvoNodeFloorsMesh.Count)
        Dim index As Integer
        ' Each mesh edge is stored as a pair: the id of its simple body, then its index in that
        ' body. A negative index raises a message and is written as 0, so the file always holds a
        ' non-negative index.
        For i = 0 To Me.EvoNodeFloorsMesh.Count - 1
            BinWrite.Put(nfile, EvoNodeFloorsMesh.BodyEdgeCollection(i).SimpleBody.Id)
            index = Me.EvoNodeFloorsMesh.BodyEdgeCollection(i).IndexInBody
            If index < 0 Then
                ShowMessage.CustomBoxMsgs("Node_err1", MsgBoxStyle.Exclamation, "3DMacro")
                index = 0
            End If
            BinWrite.Put(nfile, index)
        Next
        If Not IsNothing(Me.Normal) Then
            ' The 1 written with the tag is a flag, and inSerialize reads and drops it before the
            ' three components.
            FileUtilities.BinaryWrite(nfile, BFILE_NORMAL, 1)
            BinWrite.Put(nfile, Normal.x)
            BinWrite.Put(nfile, Normal.y)
            BinWrite.Put(nfile, Normal.z)
            FileUtilities.BinaryWrite(nfile, BFILE_TH, thickness)
        End If
        If Not AlignRestraint Is Nothing Then
            ' An incomplete restraint is not written, and it is also cleared on the node itself as
            ' a side effect of saving.
            If Not AlignRestraint.Node1 Is Nothing AndAlso
                Not AlignRestraint.Node2 Is Nothing Then
                FileUtilities.BinaryWrite(nfile, BFILE_ALIGNRESTRAINT, 1)
                BinWrite.Put(nfile, AlignRestraint.Node1.Id)
                BinWrite.Put(nfile, AlignRestraint.Node2.Id)
                ' The Skipped flag is stored as a 16-bit integer after the two node ids.
                BinWrite.Put(nfile, Convert.ToInt16(AlignRestraint.Skipped))
            Else
                AlignRestraint = Nothing
                IsAlignRestrained = False
            End If
        End If

        If Me.CorrespondingComputationalNodes IsNot Nothing AndAlso CorrespondingComputationalNodes.Count > 0 Then
            ' Corresponding Computational Node
            FileUtilities.BinaryWrite(nfile, BFILE_CORRESPONDING_COMPUTATIONAL, Me.CorrespondingComputationalNodes.Count)
            For Each nodo As Node In Me.CorrespondingComputationalNodes
                BinWrite.Put(nfile, nodo.Id)
            Next
        End If

        ' This record must come before the check-data records. inSerialize accepts Confined and
        ' the lists only when IsNodeToCheck has already been read as True.
        FileUtilities.BinaryWrite(nfile, BFILE_IsNodeToCheck, Me.IsNodeToCheck)
        If Me.IsNodeToCheck Then
            FileUtilities.BinaryWrite(nfile, BFILE_Confined, Me.Confined)
            FileUtilities.BinaryWrite(nfile, BFILE_ReinforcementNodeLista, Me.ReinforcementNodeLista.Count)
            For j As Integer = 0 To Me.ReinforcementNodeLista.Count - 1
                ' A missing entry or an entry of type None is saved under the name "None". Each
                ' name is preceded by its length.
                Dim NameReinf As String = If(Me.ReinforcementNodeLista(j) Is Nothing OrElse Me.ReinforcementNodeLista(j).ReinforcementType = ReinforcementNodeTemplate.ReinforcementTypeEnum.None, "None", Me.ReinforcementNodeLista(j).Name)
                BinWrite.Put(nfile, Len(NameReinf))
                BinWrite.Put(nfile, NameReinf)
            Next
            ' InternalNode must be set whenever IsNodeToCheck is True, because it is written
            ' without a null test, unlike the arrays that follow.
            FileUtilities.BinaryWrite(nfile, BFILE_InternalNode, Me.InternalNode.Count)
            For j As Integer = 0 To Me.InternalNode.Count - 1
                BinWrite.Put(nfile, If(Me.InternalNode(j), 1, 0))
            Next
            If Me.InteractingNode IsNot Nothing Then
                FileUtilities.BinaryWrite(nfile, BFILE_InteractingNode, Me.InteractingNode.Count)
                For j As Integer = 0 To Me.InteractingNode.Count - 1
                    BinWrite.Put(nfile, If(Me.InteractingNode(j), 1, 0))
                Next
            End If
            If Not listaInteractingFRPData Is Nothing Then
                FileUtilities.BinaryWrite(nfile, BFILE_listaInteractingFRPData, listaInteractingFRPData.Count)
                For j As Integer = 0 To Me.listaInteractingFRPData.Count - 1
                    ' Each slot starts with a 0/1 marker, so empty directions keep their position;
                    ' a 1 is followed by the nested bracket of that FRP data.
                    If Me.listaInteractingFRPData(j) Is Nothing Then
                        BinWrite.Put(nfile, 0)
                    Else
                        BinWrite.Put(nfile, 1)
                        Me.listaInteractingFRPData(j).Serialize(nfile)
                    End If
                Next
            End If
            If Me.NodeInDirSelected IsNot Nothing Then
                FileUtilities.BinaryWrite(nfile, BFILE_NodeInDirSelected, Me.NodeInDirSelected.Count)
                For j As Integer = 0 To Me.NodeInDirSelected.Count - 1
                    BinWrite.Put(nfile, If(Me.NodeInDirSelected(j), 1, 0))
                Next
            End If
        End If

        FileUtilities.BDataFileBracketClose(nfile)

    End Sub


    ''' <summary>
    ''' Reads tagged records until the bracket close code, in any order, and raises error 200 for
    ''' any code it does not handle. Wall and floor links land in the temporary fields and stay
    ''' unresolved until FinalizeEvoWall and FinalizeEvoFloor run.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)

        nEvoFloorsMesh = 0
        nEvoFloorsCorner = 0

        FileUtilities.BFileCheckAdd(nfile)

        Dim code As Byte
        Dim intCount As Integer
        Dim i As Integer

        While True

            code = BinRead.GetCode(nfile)

            Select Case code

                Case 16, 17
                    Error 200
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While

                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)
                Case BFILE_CORRESPONDING_COMPUTATIONAL
                    ' When the model has no version list, the list is empty, or the last entry's
                    ' CurrentRelease is empty, only the leading integer of this record is consumed
                    ' and no ids are stored.
                    If IsNothing(Me.model.CurrentVersList) OrElse model.CurrentVersList.Count = 0 OrElse CType(model.CurrentVersList.Item(model.CurrentVersList.Count), CurrentVersion).CurrentRelease = "" Then
                        ' retrocompatibilità 
                        BinRead.GetInteger(nfile)
                    Else
                        intCount = (BinRead.GetInteger(nfile))
                        Me.CorrespondingComputationalNodeId = New List(Of Integer)
                        For i = 1 To intCount
                            Me.CorrespondingComputationalNodeId.Add(BinRead.GetInteger(nfile))
                        Next
                    End If

                Case BFILE_X
                    x = BinRead.GetSingle(nfile)
                Case BFILE_Y
                    y = BinRead.GetSingle(nfile)
                Case BFILE_Z
                    z = BinRead.GetSingle(nfile)
                Case BFILE_CONTROL
                    ' The control value is read and dropped to stay aligned with the stream.
                    ' Serialize never writes this code.
                    BinRead.GetBoolean(nfile)
                Case BFILE_EVOWALLTYPE
                    Me.EvoNodeWallType = CType(BinRead.GetInteger(nfile), Node.EvoNodeWallTypeEnum)
                Case BFILE_EVOWALL
                    ' Only the wall's model index is kept here. FinalizeEvoWall looks it up in the
                    ' wall collection once the walls are loaded.
                    Me.EvoNodeWallIndex = BinRead.GetInteger(nfile)
                Case BFILE_EVOFLOORTYPE
                    Me.EvoNodeFloorType = CType(BinRead.GetInteger(nfile), Node.EvoNodeFloorTypeEnum)
                Case BFILE_EVOFLOORSCORNER
                    nEvoFloorsCorner = BinRead.GetInteger(nfile)
                    ' Arrays are sized from the stored count. A count of 0 gives empty arrays and
                    ' no reads.
                    Me.EvoFloorsCornerId = New Integer(0 To nEvoFloorsCorner - 1) {}
                    For i = 0 To nEvoFloorsCorner - 1
                        Me.EvoFloorsCornerId(i) = BinRead.GetInteger(nfile)
                    Next
                Case BFILE_EVOFLOORSMESH
                    nEvoFloorsMesh = BinRead.GetInteger(nfile)
                    Me.EvoFloorsMeshSBId = New Integer(0 To nEvoFloorsMesh - 1) {}
                    Me.EvoFloorsMeshIndex = New Integer(0 To nEvoFloorsMesh - 1) {}
                    For i = 0 To nEvoFloorsMesh - 1
                        Me.EvoFloorsMeshSBId(i) = BinRead.GetInteger(nfile)
                        Me.EvoFloorsMeshIndex(i) = BinRead.GetInteger(nfile)
                    Next
                Case BFILE_NORMAL
                    ' Drops the flag that Serialize writes before the three components.
                    BinRead.GetInteger(nfile)
                    Dim x1, y1, z1 As Single

                    x1 = BinRead.GetSingle(nfile)
                    y1 = BinRead.GetSingle(nfile)
                    z1 = BinRead.GetSingle(nfile)
                    Normal = New Vector3F(x1, y1, z1)
                Case BFILE_TH
                    thickness = BinRead.GetSingle(nfile)
                Case BFILE_ALIGNRESTRAINT
                    ' Reads the flag, the two node ids and the Skipped value. Only the ids are
                    ' kept, in n1_id and n2_id; turning them into node references happens
                    ' elsewhere.
                    BinRead.GetInteger(nfile)
                    IsAlignRestrained = True
                    n1_id = BinRead.GetInteger(nfile)
                    n2_id = BinRead.GetInteger(nfile)
                    Convert.ToBoolean(BinRead.GetInteger(nfile))
                Case BFILE_IsNodeToCheck
                    Me.IsNodeToCheck = BinRead.GetBoolean(nfile)
                Case BFILE_Confined
                    ' The payload is read only when IsNodeToCheck was already set by an earlier
                    ' record, which is the order Serialize uses.
                    If Me.IsNodeToCheck Then
                        Confined = BinRead.GetBoolean(nfile)
                    End If
                Case BFILE_ReinforcementNodeLista
                    If Me.IsNodeToCheck Then
                        Dim count = BinRead.GetInteger(nfile)
                        Me.ReinforcementNodeLista = New List(Of ReinforcementNodeTemplate)
                        For j As Integer = 0 To count - 1
                            ' Each reinforcement is rebuilt with its name only. Its type and other
                            ' data are not in the file.
                            Dim Rent As New ReinforcementNodeTemplate(model)
                            Rent.Name = BinRead.GetString(nfile, False)
                            Me.ReinforcementNodeLista.Add(Rent)
                        Next
                    End If
                Case BFILE_InternalNode
                    If Me.IsNodeToCheck Then
                        Dim count = BinRead.GetInteger(nfile)
                        Me.InternalNode = New Boolean(count - 1) {}
                        For j As Integer = 0 To count - 1
                            Me.InternalNode(j) = BinRead.GetBoolean(nfile)
                        Next
                    End If
                Case BFILE_InteractingNode
                    If Me.IsNodeToCheck Then
                        Dim count = BinRead.GetInteger(nfile)
                        Me.InteractingNode = New Boolean(count - 1) {}
                        For j As Integer = 0 To count - 1
                            Me.InteractingNode(j) = BinRead.GetBoolean(nfile)
                        Next
                    End If
                Case BFILE_listaInteractingFRPData
                    If Me.IsNodeToCheck Then
                        Dim count = BinRead.GetInteger(nfile)
                        ' The array gets count slots. For the one release string tested below, a
                        ' second count follows, and that many records are read into the first
                        ' slots with no per-slot markers. If that second count is larger than the
                        ' array, error 200 is raised.
                        listaInteractingFRPData = New InteractingFRPData(count - 1) {}
                        If CType(model.CurrentVersList.Item(model.CurrentVersList.Count), CurrentVersion).CurrentRelease = "4.9.0" Then
                            Dim storedCount As Integer = BinRead.GetInteger(nfile)
                            If storedCount > count Then
                                Error 200
                            End If
                            For j As Integer = 0 To storedCount - 1
                                Me.listaInteractingFRPData(j) = New InteractingFRPData
                                Me.listaInteractingFRPData(j).inSerialize(nfile)
                            Next
                        Else
                            ' Normal layout: a 0/1 marker per slot, where a 1 is followed by a
                            ' nested FRP record, so empty slots stay Nothing.
                            For j As Integer = 0 To count - 1
                                If BinRead.GetInteger(nfile) = 1 Then
                                    Me.listaInteractingFRPData(j) = New InteractingFRPData
                                    Me.listaInteractingFRPData(j).inSerialize(nfile)
                                End If
                            Next
                        End If
                    End If
                Case BFILE_NodeInDirSelected
                    If Me.IsNodeToCheck Then
                        Dim count = BinRead.GetInteger(nfile)
                        Me.NodeInDirSelected = New Boolean(count - 1) {}
                        For j As Integer = 0 To count - 1
                            Me.NodeInDirSelected(j) = BinRead.GetBoolean(nfile)
                        Next
                    End If
                Case Else
                    Error 200
            End Select
        End While
        ' Reads one more code after the closing bracket. InteractingFRPData.inSerialize ends the
        ' same way.
        code = BinRead.GetCode(nfile)
        ' The tree label is refreshed because the Id may have changed during loading.
        If Not Me.TreeNode Is Nothing Then Me.TreeNode.Text = Me.ElementName(False)

    End Sub

    Public Function IsAlignedWith(ByVal n1 As Node, ByVal n2 As Node) As Integer
        ' Delegates to the shared alignment test with a fixed tolerance of 1.
        Return UtilModel.IsAlignedWith(Me, n1, n2, 1.0F)
    End Function

    ''' <summary>
    ''' Height of the node along the model's vertical direction. A negative direction flips the
    ''' sign, so z = 3 with Zn gives -3. If no case matches, the function returns 0.
    ''' </summary>
    Public Function Level() As Single
        Select Case model.VerticalDirection
            Case Model.DirectionType.Xp : Return x
            Case Model.DirectionType.Yp : Return y
            Case Model.DirectionType.Zp : Return z
            Case Model.DirectionType.Xn : Return -x
            Case Model.DirectionType.Yn : Return -y
            Case Model.DirectionType.Zn : Return -z
        End Select
    End Function

    ''' <summary>
    ''' Refuses removal while the info provider reports the node as used, and shows a message
    ''' instead of deleting.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        If model.InfoProvider.IsNodeUsed(Me, Nothing) Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("Node", "Node_Msg012"), vbExclamation)
            Exit Sub
        End If
        model.Elements.RemoveNode(Me)
    End Sub

    ''' <summary>
    ''' Only point restraints count, and only when this node is their first node.
    ''' </summary>
    Public Function IsRestrained() As Boolean

        Dim w As Surface
        Dim Res As Restraint

        For Each w In model.Elements.Walls
            For Each Res In w.Elements.Restraints
                If Res.RestraintType = Restraint.ResType.Point AndAlso Res.Node(0) Is Me Then
                    Return True
                End If
            Next
        Next

        Return False

    End Function

    ''' <summary>
    ''' Compares plan coordinates only, with strict inequality, and ignores z. For example, with a
    ''' tolerance of 0.01, a point 0.005 away in x but 0.02 away in y gives False.
    ''' </summary>
    Public Function IsOn(ByVal cs As CornerStone) As Boolean

        Dim tol As Single = model.Finder.GetTolerance(ModelElementFinder.ToleranceType.CornerStone)
        If Math.Abs(x - cs.Point.x) < tol And Math.Abs(y - cs.Point.y) < tol Then Return True

        Return False

    End Function

    ''' <summary>
    ''' A Nothing body is ignored and does not change the floor type. FinalizeEvoFloor relies on
    ''' this when a stored id is no longer found.
    ''' </summary>
    Public Sub AddEvoNodeFloorCorner(ByVal sb As SimpleBody)
        If Not sb Is Nothing Then
            Me.EvoNodeFloorType = EvoNodeFloorTypeEnum.Floor
            Me.EvoNodeFloorsCorner.Add(sb)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the corner version, this method has no null test, so callers must pass a real edge.
    ''' </summary>
    Public Sub AddEvoNodeFloorMesh(ByVal edge As SimpleBodyEdge)
        Me.EvoNodeFloorType = EvoNodeFloorTypeEnum.Floor
        Me.EvoNodeFloorsMesh.Add(edge)
    End Sub


    ''' <summary>
    ''' Must run after the walls are loaded. Only WallNode nodes get a wall, taken from the
    ''' collection at the index stored by inSerialize.
    ''' </summary>
    Public Sub FinalizeEvoWall()

        If Me.EvoNodeWallType = EvoNodeWallTypeEnum.WallNode Then
            Me.EvoNodeWall = model.Elements.Walls.WallCollection(Me.EvoNodeWallIndex)
        End If

    End Sub

    ''' <summary>
    ''' Must run after the simple bodies exist. Corner ids that are not found are dropped silently.
    ''' A mesh entry is kept only when its body is found and the edge index is below the body's
    ''' nNodes; otherwise a message naming this node is shown.
    ''' </summary>
    Public Sub FinalizeEvoFloor()

        Dim i As Integer
        For i = 0 To Me.nEvoFloorsCorner - 1
            Me.AddEvoNodeFloorCorner(model.Finder.FindSimpleBody(Me.EvoFloorsCornerId(i)))
        Next
        For i = 0 To Me.nEvoFloorsMesh - 1
            Dim sb As SimpleBody = model.Finder.FindSimpleBody(Me.EvoFloorsMeshSBId(i))
            If Not sb Is Nothing AndAlso Me.EvoFloorsMeshIndex(i) < sb.nNodes Then
                Me.AddEvoNodeFloorMesh(model.Finder.FindSimpleBody(Me.EvoFloorsMeshSBId(i)).Edge(Me.EvoFloorsMeshIndex(i)))
            Else
                ShowMessage.CustomBoxMsgs("Node_err2", MsgBoxStyle.Exclamation, "3DMacro", Me.Id)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds a short tag. A wall node on wall 7 with a floor of 2 corners and 1 edge gives " (W:7
    ''' F:C2 E1)". A cornerstone writes "W:CS ", and a node with no floor gets a dictionary text
    ''' instead of the floor part.
    ''' </summary>
    Public Function GetEvoNodeString() As String
        Dim str As String = " ("
        If Me.EvoNodeWallType <> Node.EvoNodeWallTypeEnum.Undefined Then
            If Me.EvoNodeWallType = Node.EvoNodeWallTypeEnum.CornerStone Then
                str &= "W:CS "
            Else
                ' A WallNode is expected to have EvoNodeWall set here; its Id is formatted with
                ' Str and trimmed of the leading space.
                str &= "W:" + Trim(Str(Me.EvoNodeWall.Id)) + " "
            End If
        End If
        If Me.EvoNodeFloorType = Node.EvoNodeFloorTypeEnum.Floor Then
            str &= "F:" + "C" + Trim(Str(Me.EvoNodeFloorsCorner.Count)) + " E" + Trim(Str(Me.EvoNodeFloorsMesh.Count))
        Else
            str &= Language.GetFromDictionary("Node", "Node_Msg013")
        End If
        str &= ")"
        Return str
    End Function

    ''' <summary>
    ''' First step of a two-step move: the new z is only recorded here.
    ''' </summary>
    Public Sub SetToBeMovedToZ(ByVal newZ As Single)
        Me.ToBeMoved = True
        Me.ToBeMovedNewZ = newZ
    End Sub

    ''' <summary>
    ''' Applies the recorded z. ToBeMoved stays True, so a later call applies the same z again.
    ''' </summary>
    Public Sub DoMoving()
        If Me.ToBeMoved Then
            Me.z = Me.ToBeMovedNewZ
        End If
    End Sub

    ''' <summary>
    ''' True when both restraint nodes are set and the line between them is close to parallel with
    ''' the node's local X direction in plan. The test is |cos| ≥ 0.9, which allows roughly 25.8
    ''' degrees either way.
    ''' </summary>
    Public Function AlignRestraintInWall(ByVal w As Wall) As Boolean

        If AlignRestraint Is Nothing Then
            Return False
        Else
            If AlignRestraint.Node1 Is Nothing OrElse AlignRestraint.Node2 Is Nothing Then
                Return False
            Else
                Dim tolNormal As Single = 0.1
                Dim oV2 As New Vector2F(Me.AlignRestraint.Node1.GetAsVector3F)
                Dim v2 As New Vector2F(Me.AlignRestraint.Node2.GetAsVector3F)
                Dim AgliV2 As New Vector2F(v2, oV2)
                AgliV2.Normalize()
                If Math.Abs(New Vector2F(Me.GetReferenceSystem.DirX).ScalarProduct(AgliV2)) < 1 - tolNormal Then
                    Return False
                End If
                Return True
            End If
        End If

    End Function
    ''' <summary>
    ''' Straight-line distance between the two nodes, compared strictly against toll, which defaults
    ''' to 0.1.
    ''' </summary>
    Public Overloads Function Coincide(ByVal n As Node, Optional ByVal toll As Single = 0.1) As Boolean
        Return Me.GetAsVector3F.Subtracted(n.GetAsVector3F).Abs < toll
    End Function
    Public Overrides Function ToString() As String
        Return Me.ElementName(False) & "{" & "x=" & x.ToString & ", y=" & y.ToString & ", z=" & z.ToString & "}"
    End Function

    Public Function Coordinate() As String
        Return "{" & "x=" & x.ToString & ", y=" & y.ToString & ", z=" & z.ToString & "}"
    End Function
    ''' <summary>
    ''' Finds the node whose first corresponding computational node is this one. It looks through
    ''' the nodes of each wall element meeting this node and through both end nodes of each mesh
    ''' frame of the other elements, which are cast to TDBGeometryFrame. It returns the first match,
    ''' or Nothing.
    ''' </summary>
    Public Function GetGNode() As Node
        For Each el As Object In Elements
            If TypeOf el Is WallElement Then
                Dim n() As Node = CType(el, WallElement).Node
                For Each nn As Node In n
                    If nn.CorrespondingComputationalNodes(0) Is Me Then
                        Return nn
                    End If
                Next
            Else
                Dim Frame As TDBGeometryFrame = CType(el, TDBGeometryFrame)
                For Each Mesh As TDBMeshFrame In Frame.Mesh
                    If CType(Mesh.Frame.Node(0), Node).CorrespondingComputationalNodes(0) Is Me Then
                        Return CType(Mesh.Frame.Node(0), Node)
                    End If
                    If CType(Mesh.Frame.Node(1), Node).CorrespondingComputationalNodes(0) Is Me Then
                        Return CType(Mesh.Frame.Node(1), Node)
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Formats the found node's id, then this node's id in brackets, for example "12 (305)". When
    ''' no node is found, the text "NodeG not found" takes the place of the first id.
    ''' </summary>
    Public Shared Function GetCompleteName(ByVal n As Node) As String
        Dim gnode As Node = n.GetGNode
        Return If(gnode Is Nothing, "NodeG not found", gnode.Id.ToString) & " " & "(" & n.Id.ToString & ")"
    End Function

    ''' <summary>
    ''' Direction i is internal when it has at least two non-column frames. One column and two beams
    ''' gives True; one column and one beam gives False.
    ''' </summary>
    Public Sub SetInternalNode(ByVal i As Integer)
        Dim listaFrameInDir As List(Of Frame) = Me.listaFramesInDir(i)
        Dim listaF = From x In listaFrameInDir Where Not x.Column Select x
        Me.InternalNode(i) = listaF.Count >= 2
    End Sub
    ''' <summary>
    ''' Decides Confined. Both branches need at least two directions, all of them internal. When
    ''' ByCode is True, each direction also has to pass section-width limits that use 0.75 as the
    ''' ratio. Any failure sets False and exits, and reaching the end sets True.
    ''' </summary>
    Public Sub SetConfinedNode(ByVal ByCode As Boolean)
        Dim tolerance As Single = 0.0001
        If ByCode Then  ' S16
            If listaDir.Count < 2 Then
                Me.Confined = False
                Exit Sub
            Else
                For i As Integer = 0 To listaDir.Count - 1
                    If Not InternalNode(i) Then
                        Me.Confined = False
                        Exit Sub
                    End If
                Next
                For i As Integer = 0 To listaDir.Count - 1
                    Dim listaFrameColumn = From x In Me.listaFramesInDir(i) Where x.Column Select x
                    Dim listaFrameBeam = From x In Me.listaFramesInDir(i) Where Not x.Column Select x
                    ' B becomes the smallest beam width in this direction. It is compared with the
                    ' column's shear width about the axis that the direction is perpendicular to.
                    Dim B As Single = Single.MaxValue
                    For Each FC In listaFrameBeam
                        Dim s As Section = FC.GetSection
                        B = Math.Min(B, s.GetB())
                    Next
                    ' The first column frame in the direction is the reference, so each checked
                    ' direction needs at least one column. Its direction is computed before its
                    ' reference system is read.
                    listaFrameColumn(0).CalculateDirection(Nothing)
                    Dim input1 As Section = listaFrameColumn(0).GetSection
                    If Math.Abs(Me.listaDir(i).ScalarProduct(listaFrameColumn(0).MainReferenceSystem.GlobalY)) < tolerance Then
                        Dim b1 As Single = CSng(input1.Shape.ShearDimension(input1, SectionShape.ShearDimensionEnum.bw, 3))
                        ' For example, with a column width of 40, beams narrower than 30 fail. A
                        ' direction that is perpendicular to neither column axis skips this test.
                        If B < 0.75 * b1 Then
                            Me.Confined = False
                            Exit Sub
                        End If
                    ElseIf Math.Abs(Me.listaDir(i).ScalarProduct(listaFrameColumn(0).MainReferenceSystem.GlobalZ)) < tolerance Then
                        Dim b2 As Single = CSng(input1.Shape.ShearDimension(input1, SectionShape.ShearDimensionEnum.bw, 2))
                        If B < 0.75 * b2 Then
                            Me.Confined = False
                            Exit Sub
                        End If
                    End If
                    Dim Bmin As Single = Single.MaxValue
                    Dim Bmax As Single = 0.0
                    For Each FC In listaFrameBeam
                        Dim s As Section = FC.GetSection
                        Bmin = Math.Min(Bmin, s.GetB())
                        Bmax = Math.Max(Bmax, s.GetB())
                    Next
                    ' The beams in one direction must be of similar width. With widths 30 and 25
                    ' the test passes (25 ≥ 22.5); with widths 30 and 20 it fails.
                    If Bmin < 0.75 * Bmax Then
                        Me.Confined = False
                        Exit Sub
                    End If
                Next
            End If
        Else ' CNR-DT 200
            If listaDir.Count < 2 Then
                Me.Confined = False
                Exit Sub
            Else
                For i As Integer = 0 To listaDir.Count - 1
                    If Not InternalNode(i) Then
                        Me.Confined = False
                        Exit Sub
                    End If
                Next
            End If
        End If
        Me.Confined = True
    End Sub
    ''' <summary>
    ''' The same test as the second branch of SetConfinedNode, returned as a result without changing
    ''' Confined.
    ''' </summary>
    Public Function IsCandidateConfinedNode() As Boolean
        If listaDir.Count < 2 Then
            Return False
        Else
            For i As Integer = 0 To listaDir.Count - 1
                If Not InternalNode(i) Then
                    Return False
                End If
            Next
            Return True
        End If
    End Function
    ''' <summary>
    ''' Rebuilds the panel list for direction i and sets InteractingNode(i). A panel qualifies when
    ''' it has masonry material, its ComputationalMaxZ is at or below the node, its normal is
    ''' perpendicular to the direction within 0.001, and it has an interface to a non-column frame
    ''' with a rectangular RC section.
    ''' </summary>
    Public Sub IsNodeInteracting(ByVal i As Integer)
        listaPanelsInDir(i) = New List(Of Panel)
        Dim bInteracting As Boolean = False

        For Each el As Object In Elements
            If TypeOf el Is Panel Then
                Dim w As Panel = CType(el, Panel)
                If w.GetMasonryMaterial IsNot Nothing Then
                    If w.ComputationalMaxZ <= Me.z Then
                        If Math.Abs(w.Normal.ScalarProduct(Me.listaDir(i))) < 0.001 Then
                            For Each inter As InterfaceEdge In w.Interfaces
                                If Not inter.Interf.FrameInteraction Is Nothing Then
                                    If Not inter.Interf.FrameInteraction.Column Then
                                        If inter.Interf.FrameInteraction.IsRectangularSectionRC Then
                                            bInteracting = True
                                            listaPanelsInDir(i).Add(w)
                                            ' Leaves the interface loop only, so each panel is
                                            ' added at most once and the remaining panels are
                                            ' still checked.
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Next
        Me.InteractingNode(i) = bInteracting
    End Sub
    ''' <summary>
    ''' True only for an interacting direction whose FRP slot exists and is filled. The Count test
    ''' covers an array shorter than the direction list.
    ''' </summary>
    Public Function AppliedFRPOnNodeInteracting(ByVal DirIndex As Integer) As Boolean
        If Not Me.InteractingNode(DirIndex) Then Return False
        If Me.listaInteractingFRPData IsNot Nothing AndAlso Me.listaInteractingFRPData.Count > DirIndex AndAlso Me.listaInteractingFRPData(DirIndex) IsNot Nothing Then
            Return True
        End If
        Return False
    End Function
    Public Function AppliedReinforcementNode(ByVal DirIndex As Integer) As Boolean
        ' DirIndex must be within the list. A missing entry or an entry of type None counts as not
        ' reinforced.
        If Me.ReinforcementNodeLista IsNot Nothing AndAlso Me.ReinforcementNodeLista(DirIndex) IsNot Nothing Then
            If Me.ReinforcementNodeLista(DirIndex).ReinforcementType <> ReinforcementNodeTemplate.ReinforcementTypeEnum.None Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Joins the frame ids of direction i, for example frames 4 and 9 give "4 - 9". It drops the
    ''' trailing " - ", so the direction needs at least one frame. Nodes that are not checked return
    ''' "-".
    ''' </summary>
    Public Function FrameIdToString(ByVal i As Integer) As String
        If Not Me.IsNodeToCheck Then
            Return "-"
        End If
        Dim result As String = ""
        For Each F As Frame In Me.listaFramesInDir(i)
            result &= F.Id.ToString & " - "
        Next
        Return result.Substring(0, result.Length - 3)
    End Function
    ''' <summary>
    ''' Returns the id of the first afference wall of the first non-column frame that has one. If
    ''' there is none, it returns " - ", with spaces, which differs from the "-" returned for
    ''' unchecked nodes.
    ''' </summary>
    Public Function WallIdToString(ByVal i As Integer) As String
        If Not Me.IsNodeToCheck Then
            Return "-"
        End If
        For Each F As Frame In Me.listaFramesInDir(i)
            If Not F.Column Then
                If F.GeometryFrame IsNot Nothing Then
                    If F.GeometryFrame.AfferenceWalls.Count > 0 Then
                        Return F.GeometryFrame.AfferenceWalls.WallCollection(0).Id.ToString
                    End If
                End If
            End If
        Next
        Return " - "
    End Function

    Public Overrides Function GetLevel() As Single

        Return Me.z

    End Function
    ''' <summary>
    ''' True when any frame meeting the node belongs to a geometry frame that is shown, or that has
    ''' an afference wall to show, and the node's level is shown. When onlyForColumn is True, the
    ''' geometry frame must also be a column.
    ''' </summary>
    Public Function Show(ByVal onlyForColumn As Boolean) As Boolean
        If Me.Elements Is Nothing Then
            Return False
        Else
            ' Elements is a list of Object, so Type is resolved at run time. Only frame entries
            ' pass the filter.
            Dim lista = From x In Me.Elements Where x.Type = Model.elemFrame Select x

            For Each F_ As Frame In lista
                Dim TDBGF_ As TDBGeometryFrame = F_.GeometryFrame
                If TDBGF_ IsNot Nothing Then
                    If TDBGF_.Show OrElse TDBGF_.SomeAfferenceWallToShow Then
                        If Not onlyForColumn OrElse TDBGF_.Column Then
                            If Me.model.Levels.ToBeShowed(Me) Then
                                Return True
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    ''' When onlyChecked converts to True, the node must be referenced by a frame check node of the
    ''' model; otherwise the IsNodeToCheck flag decides.
    ''' </summary>
    Public Function IsNodeToCapture(ByVal onlyChecked As Object) As Boolean
        If CBool(onlyChecked) Then
            For Each fcn As FrameCheckNodo In model.Elements.FrameCheckNodes
                If fcn.Nodo Is Me Then
                    Return True
                End If
            Next
        Else
            Return Me.IsNodeToCheck
        End If
        Return False
    End Function
    ''' <summary>
    ''' Pairs a node with one of its direction indices. ToString uses the pair to describe the
    ''' direction from listaDir.
    ''' </summary>
    Public Class NodeInteractingInDir
        Public Nodo As Node
        Public DirIndex As Integer

        Public Sub New(ByVal n As Node, ByVal i As Integer)
            Nodo = n
            DirIndex = i
        End Sub

        Public Overrides Function ToString() As String
            Return "NodoC " & Nodo.Id.ToString & " - " & Nodo.listaDir(DirIndex).GetDirection(0.0001F)
        End Function
    End Class

    ''' <summary>
    ''' FRP input for one interacting direction. Only f_fd, tf and gamma are saved. The other fields
    ''' are recalculated by SetData from the panels and frames of the direction. The two-slot arrays
    ''' hold values for at most two panels.
    ''' </summary>
    Public Class InteractingFRPData
#Region "Binary keys"
        Const BFILE_f_fd As Byte = 1
        Const BFILE_tf As Byte = 2
        Const BFILE_gamma As Byte = 3
        Const BFILE_L As Byte = 4
#End Region

        Public f_fd As Single
        Public tf As Single
        Public gamma As Single
        ''' <summary>
        ''' Divisor in both terms of H0. It starts at 1 and is not changed in this class.
        ''' </summary>
        Public phi As Single = 1   'results dependent
        Public fvk0(1) As Single   'results dependent
        Public fk(1) As Single   'results dependent

        Public L(1) As Single  'results dependent
        Public hb(1) As Single  'results dependent
        Public t(1) As Single   'results dependent
        Public H As Single     'results dependent
        Public theta(1) As Single   'results dependent
        Public Ec As Single
        Public Em(1) As Single      'results dependent
        Public Ic As Single
        Public H0(1) As Single    'results dependent

        Public Hmax As Single
        Public Af As Single

        ''' <summary>
        ''' Stores the three inputs, then derives the panel and frame values for the given node and
        ''' direction.
        ''' </summary>
        Public Sub New(ByVal _f_fd As Single, ByVal _tf As Single, ByVal _gamma As Single, ByVal n As NodeInteractingInDir)
            f_fd = _f_fd
            tf = _tf
            gamma = _gamma
            Me.SetData(n)
        End Sub

        ''' <summary>
        ''' Used by the loader. The fields stay at their defaults until inSerialize and SetData fill
        ''' them.
        ''' </summary>
        Public Sub New()


        End Sub

        ''' <summary>
        ''' For each masonry panel in the direction it reads the material, the beam length and
        ''' height, the column height, modulus and inertia, and the panel thickness. These values
        ''' are scaled by ten (inertia by 10000), H0 is computed, and then the scale is undone. H0
        ''' therefore stays in the scaled units while the other fields return to the original scale.
        ''' </summary>
        Public Sub SetData(ByVal n As NodeInteractingInDir)
            Dim tolerance As Single = 0.0001
            For i As Integer = 0 To n.Nodo.listaPanelsInDir(n.DirIndex).Count - 1
                Dim w As Panel = n.Nodo.listaPanelsInDir(n.DirIndex)(i)
                Dim M As MasonryMaterial = w.GetMasonryMaterial
                If M IsNot Nothing Then
                    Me.fvk0(i) = M.tau0 * 10
                    Me.fk(i) = M.fm * 10
                    ' The masonry modulus is taken as 1000 times fk.
                    Me.Em(i) = 1000 * Me.fk(i)
                    For Each F In n.Nodo.listaFramesInDir(n.DirIndex)
                        Dim S As Section = F.GetSection
                        If Not F.Column Then
                            For Each inter As InterfaceEdge In w.Interfaces
                                ' Only a beam attached to this panel through an interface sets the
                                ' panel's length and beam height.
                                If inter.Interf.FrameInteraction Is F Then
                                    Me.L(i) = F.GeometryFrame.GetLength * 10
                                    Me.hb(i) = S.Get_hw(2) * 10
                                End If
                            Next
                        Else
                            ' H is shared by all panels. It subtracts whatever hb(i) is at that
                            ' moment, so it depends on the beam being met before the column in the
                            ' frame list.
                            Me.H = F.GeometryFrame.GetLength * 10 - Me.hb(i)
                            Me.Ec = S.Material.E * 10
                            F.CalculateDirection(Nothing)
                            ' The inertia is taken only from the column segment whose other end is
                            ' below the node. I2 or I3 is chosen by the axis the direction is
                            ' perpendicular to.
                            If F.ComputationalNode(0) Is n.Nodo Then
                                If F.ComputationalNode(1).z < n.Nodo.z Then
                                    If Math.Abs(n.Nodo.listaDir(n.DirIndex).ScalarProduct(F.MainReferenceSystem.GlobalY)) < tolerance Then
                                        Me.Ic = S.I2 * 10000
                                    ElseIf Math.Abs(n.Nodo.listaDir(n.DirIndex).ScalarProduct(F.MainReferenceSystem.GlobalZ)) < tolerance Then
                                        Me.Ic = S.I3 * 10000
                                    End If
                                End If
                            Else
                                If F.ComputationalNode(0).z < n.Nodo.z Then
                                    If Math.Abs(n.Nodo.listaDir(n.DirIndex).ScalarProduct(F.MainReferenceSystem.GlobalY)) < tolerance Then
                                        Me.Ic = S.I2 * 10000
                                    ElseIf Math.Abs(n.Nodo.listaDir(n.DirIndex).ScalarProduct(F.MainReferenceSystem.GlobalZ)) < tolerance Then
                                        Me.Ic = S.I3 * 10000
                                    End If
                                End If
                            End If
                        End If
                    Next
                    Me.t(i) = w.GetThickness * 10
                    ' The strut angle is atan(H/L), or 0 when L is 0. For example, H = 30 and L =
                    ' 30 gives 45 degrees.
                    Me.theta(i) = If(Me.L(i) > 0, Math.Atan(H / L(i)), 0)
                    ' H0 is the smaller of two terms: fvk0·L·t/0.6/phi, and 0.8·fk/phi·cos²θ times
                    ' the fourth root of (Ec/Em)·Ic·H·t³.
                    Me.H0(i) = Math.Min((fvk0(i) * L(i) * t(i)) / 0.6 / phi, 0.8 * fk(i) / phi * Math.Pow(Math.Cos(theta(i)), 2) * Math.Pow((Me.Ec / Me.Em(i)) * Me.Ic * H * Math.Pow(t(i), 3), 0.25))

                    fvk0(i) /= 10
                    fk(i) /= 10
                    Em(i) /= 10
                    L(i) /= 10
                    hb(i) /= 10
                    H /= 10
                    Ec /= 10
                    Ic /= 10000.0
                    t(i) /= 10

                End If
            Next
        End Sub

        ''' <summary>
        ''' Writes only the three input values, inside their own bracket nested in the node's
        ''' record.
        ''' </summary>
        Public Sub Serialize(ByVal nfile As FileStream)

            FileUtilities.BDataFileBracketAdd(nfile)

            ' element data

            FileUtilities.BinaryWrite(nfile, BFILE_f_fd, Me.f_fd)
            FileUtilities.BinaryWrite(nfile, BFILE_tf, Me.tf)
            FileUtilities.BinaryWrite(nfile, BFILE_gamma, Me.gamma)

            FileUtilities.BDataFileBracketClose(nfile)

        End Sub
        ''' <summary>
        ''' Reads the three inputs until the bracket close, raises error 200 for any other code, and
        ''' then reads one more code, as Node.inSerialize does.
        ''' </summary>
        Public Sub inSerialize(ByVal nfile As FileStream)
            FileUtilities.BFileCheckAdd(nfile)

            Dim code As Byte

            While True

                code = BinRead.GetCode(nfile)

                Select Case code

                    Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                        Exit While

                    Case BFILE_f_fd
                        Me.f_fd = BinRead.GetSingle(nfile)
                    Case BFILE_tf
                        Me.tf = BinRead.GetSingle(nfile)
                    Case BFILE_gamma
                        Me.gamma = BinRead.GetSingle(nfile)
                    Case Else
                        Error 200
                End Select
            End While
            code = BinRead.GetCode(nfile)


        End Sub
    End Class

End Class
