' Models a point foundation under a single node: it keeps the node, a foundation template and a
' plan centre, draws itself as boxes around the node, and reads and writes itself as tagged binary
' data. Both the full constructor and inSerialize end by creating AttachedDrawings and reserving
' twelve faces through InitPolygons. UpdatePolygons then fills those faces with the footing and,
' for foundation-element templates, a wider soil slab beneath it. The template section's material
' picks the texture, and a column frame attached to the node sets the footing size and plumbing
' offset. SetRestrainedFrame and SetGeometricNodes tie the node to wall mesh frames and wall
' faces.
Imports BaseLyr
Imports lang3dm
Imports dxi
Public Class PointFoundation
    Inherits WallElement

    ''' <summary>
    ''' Tag bytes that prefix each value in the binary record; inSerialize dispatches on them, so a
    ''' value must keep its tag for saved files to load back. BFILE_COMPUTATIONALNODE1 is only read:
    ''' Serialize never writes it.
    ''' </summary>
    Const BFILE_ID As Byte = 1
    Const BFILE_NODE1 As Byte = 2
    Const BFILE_P1X As Byte = 3
    Const BFILE_P1Y As Byte = 4
    Const BFILE_P2X As Byte = 5
    Const BFILE_P2Y As Byte = 6
    Const BFILE_NAME As Byte = 7
    Const BFILE_COMPUTATIONALNODE1 As Byte = 8
    Const BFILE_FFORMAT As Byte = 9
    Const BFILE_ZLEVEL As Byte = 10

    ''' <summary>
    ''' Set from the node's x and y at construction and saved with the file; UpdatePolygons draws
    ''' from Node(0) instead.
    ''' </summary>
    Public p0 As Vector2F 'center of the section
    Public Format As FoundationTemplate
    Public nRegions As Integer
    Public nVertices As Integer
    Public nInternalVertices As Integer
    Public nFaces As Integer
    Public SectionPointYmax(1) As Vector3F
    Public SectionPointYmin(1) As Vector3F
    Public SectionPointZmax(1) As Vector3F
    Public SectionPointZmin(1) As Vector3F
    ''' <summary>
    ''' Copy of the node's z taken at construction, written by Serialize and restored by
    ''' inSerialize.
    ''' </summary>
    Public ZLevel As Single

    ''' <summary>
    ''' Minimal constructor used before loading: inSerialize fills the rest, and it must run before
    ''' any drawing, since AttachedDrawings is created only there.
    ''' </summary>
    Public Sub New(ByVal m As Model)
        MyBase.New()
        model = m
    End Sub
    ''' <summary>
    ''' The foundation holds exactly one node; Trace and Wall stay Nothing here, so
    ''' SetGeometricNodes cannot run until they are assigned.
    ''' </summary>
    Public Sub New(ByVal id_ As Integer, ByVal node_ As Node, ByVal format_ As FoundationTemplate, ByVal m As Model)
        MyBase.New()
        model = m
        Format = format_
        Trace = Nothing
        Wall = Nothing
        Id = id_
        p0 = New Vector2F(node_.x, node_.y, 0, False)
        ZLevel = node_.z
        ReDim Node(0)
        Node(0) = node_
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub

    ''' <summary>
    ''' Rebuilds the drawing objects after a load, matching the end of the full constructor.
    ''' </summary>
    Private Sub postInSerialize()
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return Model.elemPointFoundation
        End Get
    End Property
    ''' <summary>
    ''' Fills the property box with the ID, the template name or a placeholder, then the node and,
    ''' when present, its first computational node with coordinates.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As Res3dm.GBox)
        lst.Tag = Me
        lst.Clear()
        lst.AddGroup(Language.GetFromDictionary("PointFoundation", "PointFoundation_Msg001"), ElementName(False))
        lst.AddItem("ID", Trim(Str(Me.Id)), False)
        If Not Format Is Nothing Then
            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, False)
        Else
            lst.AddItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("PointFoundation", "PointFoundation_Msg002"), False)
        End If
        lst.AddGroup(Language.GetFromDictionary("PointFoundation", "PointFoundation_Msg003"), Trim(Str(Node(0).Id)))
        If Me.nNodes = 0 Then
            lst.AddItem(Language.GetFromDictionary("PointFoundation", "PointFoundation_Msg004"), "", False)
        Else
            lst.AddItem(Me.Node(0).ElementName(False), Node(0).GetAsVector3F.GetString(False, False), False)
            If Not Me.ComputationalNode Is Nothing Then
                If (Not ComputationalNode(0) Is Nothing) Then
                    lst.AddItem(Language.GetFromDictionary("PointFoundation", "PointFoundation_Msg005") & Trim(Str(Me.ComputationalNode(0).Id)), Me.ComputationalNode(0).GetAsVector3F.GetString(False, False), True)
                End If
            End If
        End If
        lst.EditingCompleted()
    End Sub
    ''' <summary>
    ''' Draws nothing while the computational model is shown. Otherwise the footing is a box sizeX
    ''' by sizeY in plan and 30 deep, hanging below the node with its top face at the node's height.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        If Not model.ShowComputationalModel Then
            Dim p As Vector3F = Node(0).GetAsVector3F
            Dim Nn As New Vector3F(0, 0, 1)
            Dim sizeX As Single = 50
            Dim sizeY As Single = 50
            Dim sizeZ As Single = 30
            Dim Sec As Section = Nothing
            Dim Plumbing As TDBDrawingTool.PlumbingType = TDBDrawingTool.PlumbingType.ColCentre
            ' The first column frame attached to the node widens the footing to the section's
            ' largest size plus 10, never below 50, and keeps it square: a section with GetMaxH 60
            ' gives 70 by 70. The same frame's plumbing supplies the offset that shifts the box
            ' away from the node.
            If Me.Node(0).Elements IsNot Nothing Then
                For Each display As Object In Me.Node(0).Elements
                    If TypeOf display Is TDBGeometryFrame AndAlso (CType(display, TDBGeometryFrame).Column = True) Then
                        Sec = CType(display, TDBGeometryFrame).GetSection
                        Plumbing = CType(display, TDBGeometryFrame).Plumbing
                        sizeX = Math.Max(Sec.GetMaxH + 10, sizeX)
                        sizeY = sizeX
                        Exit For
                    End If
                Next
            End If
            ' A foundation-element template overrides the column-based size with its own length
            ' along y and width along x.
            If Format IsNot Nothing AndAlso Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                sizeY = Format.SubFoundationLength
                sizeX = Format.SubFoundationWidth
            End If
            Dim DeltaPlumb As TDBPoint = If(Not Sec Is Nothing, Sec.GetDeltaPlumbing(Plumbing), New TDBPoint(0, 0, 0, False))
            Dim soilTexture As dxi.TextureWithScale = model.UI.DXView.textures(DXiView.TextureEnum.Soil)
            Dim SElementListFoundation As Boolean = False
            Dim TextureS As dxi.TextureWithScale = Nothing
            ' Only foundation-element templates get a material texture and the extra soil slab;
            ' every other case, including no template, draws the footing with the soil texture.
            If Format IsNot Nothing AndAlso Format.FoundationType = FoundationTemplate.FoundationTypeEnum.FoundationElement Then
                Select Case GetSectionMaterialType()
                    Case SectionMaterial.SectionMaterialType.Concrete
                        TextureS = model.UI.DXView.textures(DXiView.TextureEnum.Concrete)
                    Case SectionMaterial.SectionMaterialType.Steel
                        TextureS = model.UI.DXView.textures(DXiView.TextureEnum.Steel)
                    Case SectionMaterial.SectionMaterialType.HLE
                        TextureS = model.UI.DXView.textures(2)
                End Select
                SElementListFoundation = True
            Else
                TextureS = soilTexture
            End If
            Dim px As Single() = New Single(3) {}
            Dim py As Single() = New Single(3) {}
            Dim pz As Single() = New Single(3) {}
            ' Bottom face at p.z - sizeZ; its corners are listed in the opposite order to those of
            ' the top face below.
            px(0) = p.x - sizeX / 2 - DeltaPlumb.x
            py(0) = p.y - sizeY / 2 - DeltaPlumb.y
            pz(0) = p.z - sizeZ
            px(3) = p.x + sizeX / 2 - DeltaPlumb.x
            py(3) = p.y - sizeY / 2 - DeltaPlumb.y
            pz(3) = p.z - sizeZ
            px(2) = p.x + sizeX / 2 - DeltaPlumb.x
            py(2) = p.y + sizeY / 2 - DeltaPlumb.y
            pz(2) = p.z - sizeZ
            px(1) = p.x - sizeX / 2 - DeltaPlumb.x
            py(1) = p.y + sizeY / 2 - DeltaPlumb.y
            pz(1) = p.z - sizeZ
            ' Slots 0 and 1 take the bottom and top faces. ConnectPolygons is given 2 as its start
            ' and the counter then jumps by 4, so the first free slot is 6.
            Dim indexOfPolygon As Integer = 0
            AttachedDrawings.Polygon(indexOfPolygon).Update(px, py, pz, sizeX, sizeY, Nn, TextureS, DXiView.MaterialEnum.Concrete, Nothing, False, False, Nothing, False, 100, True, True)
            indexOfPolygon = indexOfPolygon + 1
            px(0) = p.x - sizeX / 2 - DeltaPlumb.x
            py(0) = p.y - sizeY / 2 - DeltaPlumb.y
            pz(0) = p.z
            px(1) = p.x + sizeX / 2 - DeltaPlumb.x
            py(1) = p.y - sizeY / 2 - DeltaPlumb.y
            pz(1) = p.z
            px(2) = p.x + sizeX / 2 - DeltaPlumb.x
            py(2) = p.y + sizeY / 2 - DeltaPlumb.y
            pz(2) = p.z
            px(3) = p.x - sizeX / 2 - DeltaPlumb.x
            py(3) = p.y + sizeY / 2 - DeltaPlumb.y
            pz(3) = p.z
            AttachedDrawings.Polygon(indexOfPolygon).Update(px, py, pz, sizeX, sizeY, Nn, TextureS, DXiView.MaterialEnum.Concrete, Nothing, False, False, Nothing, False, 100, True, True)
            indexOfPolygon = indexOfPolygon + 1
            AttachedDrawings.ConnectPolygons(indexOfPolygon - 2, indexOfPolygon - 1, indexOfPolygon, ElementAttachedDrawings.ConnectionSchemeEnum.PointFoundation, TextureS, DXiView.MaterialEnum.Concrete)
            indexOfPolygon = indexOfPolygon + 4
            Dim FoundationLevel As Single = p.z - sizeZ
            ' The soil slab extends 10 beyond the footing on each side and is 10 thick beneath it,
            ' so a 50 by 50 footing gives a 70 by 70 slab. It uses slots 6 and 7 and connects from
            ' 8, bringing the counter to 12, the count reserved by InitPolygons.
            If SElementListFoundation Then
                Dim lengthE As Single = 10
                Dim heightE As Single = 10
                Dim xSizeE As Single = sizeX + 2 * lengthE
                Dim ySizeE As Single = sizeY + 2 * lengthE
                px(0) = p.x - xSizeE / 2 - DeltaPlumb.x
                py(0) = p.y - ySizeE / 2 - DeltaPlumb.y
                pz(0) = p.z - sizeZ - heightE
                px(3) = p.x + xSizeE / 2 - DeltaPlumb.x
                py(3) = p.y - ySizeE / 2 - DeltaPlumb.y
                pz(3) = p.z - sizeZ - heightE
                px(2) = p.x + xSizeE / 2 - DeltaPlumb.x
                py(2) = p.y + ySizeE / 2 - DeltaPlumb.y
                pz(2) = p.z - sizeZ - heightE
                px(1) = p.x - xSizeE / 2 - DeltaPlumb.x
                py(1) = p.y + ySizeE / 2 - DeltaPlumb.y
                pz(1) = p.z - sizeZ - heightE
                AttachedDrawings.Polygon(indexOfPolygon).Update(px, py, pz, xSizeE, ySizeE, Nn, soilTexture, DXiView.MaterialEnum.Concrete, Nothing, False, False, Nothing, False, 100, True, True)
                indexOfPolygon = indexOfPolygon + 1
                px(0) = p.x - xSizeE / 2 - DeltaPlumb.x
                py(0) = p.y - ySizeE / 2 - DeltaPlumb.y
                pz(0) = p.z - sizeZ
                px(1) = p.x + xSizeE / 2 - DeltaPlumb.x
                py(1) = p.y - ySizeE / 2 - DeltaPlumb.y
                pz(1) = p.z - sizeZ
                px(2) = p.x + xSizeE / 2 - DeltaPlumb.x
                py(2) = p.y + ySizeE / 2 - DeltaPlumb.y
                pz(2) = p.z - sizeZ
                px(3) = p.x - xSizeE / 2 - DeltaPlumb.x
                py(3) = p.y + ySizeE / 2 - DeltaPlumb.y
                pz(3) = p.z - sizeZ
                AttachedDrawings.Polygon(indexOfPolygon).Update(px, py, pz, xSizeE, ySizeE, Nn, soilTexture, DXiView.MaterialEnum.Concrete, Nothing, False, False, Nothing, False, 100, True, True)
                indexOfPolygon = indexOfPolygon + 1
                AttachedDrawings.ConnectPolygons(indexOfPolygon - 2, indexOfPolygon - 1, indexOfPolygon, ElementAttachedDrawings.ConnectionSchemeEnum.PointFoundation, soilTexture, DXiView.MaterialEnum.Concrete)
                indexOfPolygon = indexOfPolygon + 4
                FoundationLevel = FoundationLevel - heightE
            End If
            ' Drawer.FoundationLevel only ever moves down, so it tracks the lowest foundation
            ' bottom drawn: a node at z 0 gives -30, or -40 with the slab.
            If model.Drawer.FoundationLevel > FoundationLevel Then
                model.Drawer.FoundationLevel = FoundationLevel
            End If
        End If
    End Sub
    ''' <summary>
    ''' Twelve faces cover the largest case drawn by UpdatePolygons, the footing plus the soil slab.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        nFaces = 12
        AttachedDrawings.InitFaces(nFaces, Polygon.WhatsInSourceElementType.ElementDrawing, 4, System.Drawing.Color.White, System.Drawing.Color.Black, False)
    End Sub
    ''' <summary>
    ''' Falls back to HLE whenever the template, its section or the section's material is missing,
    ''' so callers always get a value.
    ''' </summary>
    Public Function GetSectionMaterialType() As SectionMaterial.SectionMaterialType
        If (Format Is Nothing) Then
            Return SectionMaterial.SectionMaterialType.HLE
        ElseIf Format.Section Is Nothing Then
            Return SectionMaterial.SectionMaterialType.HLE
        ElseIf Format.Section.Material Is Nothing Then
            Return SectionMaterial.SectionMaterialType.HLE
        Else
            Return Format.Section.Material.GetSectionMaterialType
        End If
    End Function

    ''' <summary>
    ''' Writes one bracketed record. The id, node index and ZLevel are always written, while the
    ''' name, centre and template index appear only when set. Node(0) must exist, because its
    ''' ModelIndex is written unconditionally.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ID, Me.Id)
        If (Me.Name IsNot Nothing) Then FileUtilities.BinaryWrite(nfile, BFILE_NAME, Me.Name)
        FileUtilities.BinaryWrite(nfile, BFILE_NODE1, Me.Node(0).ModelIndex)
        If Not p0 Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_P1X, p0.x)
            FileUtilities.BinaryWrite(nfile, BFILE_P1Y, p0.y)
        End If
        If Not Format Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FFORMAT, Format.Index)
        End If
        FileUtilities.BinaryWrite(nfile, BFILE_ZLEVEL, ZLevel)
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads tagged values until the 0xFD marker, and an unknown tag raises error 200. Nodes and
    ''' foundation templates must be loaded first, because node and template tags are resolved as
    ''' indices into those collections. The template index written by Serialize is looked up in
    ''' PastableFormatCollection.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        p0 = New Vector2F(0, 0, 0, False)
        ' Only Node(0) is filled, and nNodes becomes 1 only when a node tag is read.
        ReDim Node(1) 'Vertice iniziale e finale
        FileUtilities.BFileCheckAdd(nfile)
        Do
            Select Case BinRead.GetCode(nfile)
                Case &HFD : Exit Do 'fino al pattern 0xFD
                Case BFILE_ID : Id = BinRead.GetInteger(nfile)
                Case BFILE_NAME : Name = BinRead.GetString(nfile, False)
                Case BFILE_FFORMAT : Format = model.Elements.FoundationTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                Case BFILE_NODE1
                    Dim iNode As Integer = BinRead.GetInteger(nfile)
                    Node(0) = model.Elements.Nodes.NodeCollection(iNode)
                    Me.nNodes = 1
                Case BFILE_COMPUTATIONALNODE1
                    ' The stored index is read so the stream stays in position, but it is not
                    ' used, and ComputationalNode is left with two empty slots.
                    ReDim ComputationalNode(1)
                    Dim iNode As Integer = BinRead.GetInteger(nfile)
                Case BFILE_P1X : p0.x = BinRead.GetSingle(nfile)
                Case BFILE_P1Y : p0.y = BinRead.GetSingle(nfile)
                Case BFILE_ZLEVEL : ZLevel = BinRead.GetSingle(nfile)
                Case Else : Error 200
            End Select
        Loop
        ' One more code is read past the 0xFD marker before the drawing objects are rebuilt.
        BinRead.GetCode(nfile)
        postInSerialize()
    End Sub

    ''' <summary>
    ''' Projects each node onto both wall faces using the trace and the wall's DirX. Wall and Trace
    ''' must be assigned, and nNodes must not exceed the filled node slots.
    ''' </summary>
    Public Overrides Sub SetGeometricNodes(ByVal norm As Vector3F)
        ReDim NodeA(nNodes - 1)
        ReDim NodeB(nNodes - 1)
        Dim NodeASide As Single = 0
        Dim NodeBSide As Single = 0
        For i As Integer = 0 To nNodes - 1
            NodeA(i) = model.ProjectNode(Node(i).GetAsVector3F, Trace, Wall.GetReferenceSystem.DirX, norm, Model.ProjectOnType.FaceA, NodeASide)
            NodeB(i) = model.ProjectNode(Node(i).GetAsVector3F, Trace, Wall.GetReferenceSystem.DirX, norm, Model.ProjectOnType.FaceB, NodeBSide)
        Next
    End Sub
    ''' <summary>
    ''' Offset across the section taken from the trace's plumbing: left or internal gives minus
    ''' GetMinXMaxY, right or external gives minus GetMaxXMaxY, and middle gives 0. It stays 0 when
    ''' the computational model is shown, when there is no trace, or for any other plumbing. Format
    ''' must not be Nothing, since its section is read first.
    ''' </summary>
    Private Function ComputeDeltaPlumbing() As Single
        Dim Sec As Section = Format.GetSection
        Dim YSecMin As Single = Sec.GetMinXMaxY()
        Dim YSecMax As Single = Sec.GetMaxXMaxY()
        Dim d As Single
        If Not model.ShowComputationalModel Then
            If Me.Trace Is Nothing Then
                d = 0
            Else
                Select Case Me.Trace.Plumbing
                    Case TDBDrawingTool.PlumbingType.LeftOrInternal
                        d = -YSecMin
                    Case TDBDrawingTool.PlumbingType.Middle
                        d = 0
                    Case TDBDrawingTool.PlumbingType.RightOrExternal
                        d = -YSecMax
                End Select
            End If
        End If
        Return d
    End Function
    ''' <summary>
    ''' Searches only the mesh frames of the first trace of the first wall. Every frame end whose
    ''' node Id equals n.Id is marked restrained, so a node shared by several frames restrains them
    ''' all.
    ''' </summary>
    Public Sub SetRestrainedFrame(ByVal n As Node)
        For Each GFrame As TDBGeometryFrame In n.model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            For Each MFrame As TDBMeshFrame In GFrame.Mesh
                For i As Integer = 0 To 1
                    If MFrame.Frame.Node(i).Id = n.Id Then MFrame.Frame.NodeRestrained(i) = True
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Numbering starts at 1, so Id is 2 and GdlRZ is 9.
    ''' </summary>
    Public Enum PropertyBoxItem
        Wall = 1
        Id
        ResType
        GdlUX
        GdlUY
        GdlUZ
        GdlRX
        GdlRY
        GdlRZ
    End Enum
    ''' <summary>
    ''' MAXNUM is 3, equal to Gdl, the last group.
    ''' </summary>
    Public Enum PropertyBoxGroup
        Props = 1
        Node
        Gdl
        MAXNUM = 3
    End Enum

End Class
