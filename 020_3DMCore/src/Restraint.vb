' Models a wall support restraint that is either a line between two nodes or a single point,
' belonging to a Surface. Constructors set the nodes and the drawing objects. UpdatePolygons then
' turns the nodes into one four-vertex polygon, lifted by point-load displacements during
' displacement-controlled static analyses. Serialize and inSerialize write and read tagged binary
' records in one bracket. Loading needs the model's computational nodes, foundation templates,
' walls and their line foundations to be loaded already, because records refer to them by index.
' postInSerialize must run after the nodes are known, because it rebuilds the node offsets and
' drawings.
Imports System.IO
Imports BaseLyr
Imports Res3dm
Imports lang3dm
Imports ThemeManagementUI

Public Class Restraint : Inherits WallElement


    ''' <summary>
    ''' Record codes for the tagged binary file. Each code must stay unique within this element's
    ''' bracket, because inSerialize switches on it. Any code that is not listed stops the load with
    ''' error 200.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_RESTYPE As Byte = 3
    Private Const BFILE_DUMMY As Byte = 4
    Private Const BFILE_TRANX As Byte = 5
    Private Const BFILE_TRANY As Byte = 6
    Private Const BFILE_TRANZ As Byte = 7
    Private Const BFILE_ROTX As Byte = 8
    Private Const BFILE_ROTY As Byte = 9
    Private Const BFILE_ROTZ As Byte = 10
    Private Const BFILE_NODES As Byte = 11
    Private Const BFILE_FORMAT As Byte = 12
    Private Const BFILE_GENERATED As Byte = 13
    Private Const BFILE_FFORMAT As Byte = 14
    Private Const BFILE_FOUNDATION As Byte = 15


#Region " Variables "

    Public RestraintType As ResType
    Private Const DefaultWRatio As Single = 0.2F
    Public Generated As Boolean
    Public Format As FoundationTemplate

    Public Foundation As LineFoundation

    ''' <summary>
    ''' One slot per restraint node: slot 0 matches Node(0) and slot 1 matches Node(1).
    ''' UpdatePolygons reads their ZValue to raise the drawn polygon during displacement-controlled
    ''' analyses.
    ''' </summary>
    Public PointLoad(1) As PointLoad

    Public DwgWRatio As Single
    ''' <summary>
    ''' Section for the restraint
    ''' </summary>
    Public section As Section
    ''' <summary>
    ''' Material specified in the component for concrete cantilever anchor
    ''' </summary>
    Public SpecificMaterialCC_Anchor As MasonryMaterial

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Builds an empty restraint, with no nodes and no attached drawings; inSerialize later fills
    ''' the nodes, and postInSerialize creates the drawings.
    ''' </summary>
    Public Sub New(ByVal w As Surface)
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        Me.model = w.model
        Me.Wall = w
        Me.Selected = False
        Me.Generated = False
        Me.Format = Nothing
        Me.Foundation = Nothing
        DwgWRatio = DefaultWRatio
    End Sub

    ''' <summary>
    ''' Line restraint between n1 and n2, tied to a line foundation. Node holds exactly two slots,
    ''' and nNodes = 2 selects the strip branch of UpdatePolygons.
    ''' </summary>
    Public Sub New(ByVal id1 As Integer, ByVal w As Surface, ByVal n1 As Node, ByVal n2 As Node, ByVal linef As LineFoundation)
        Me.Id = id1
        Me.RestraintType = ResType.Line
        Me.Foundation = linef
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        ' The nodes must be in place before AllocNodeOffset and InitPolygons run.
        ReDim Node(1)
        Node(0) = n1
        Node(1) = n2


        nNodes = 2
        Me.model = w.model
        Me.Wall = w
        Me.Selected = False
        Me.Generated = False
        Me.Format = Nothing
        AllocNodeOffset()
        DwgWRatio = DefaultWRatio
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
        Me.InitPolygons()
    End Sub

    ''' <summary>
    ''' Point restraint on a single node. Node(1) is left as Nothing and nNodes is 1, so loops and
    ''' UpdatePolygons only use Node(0).
    ''' </summary>
    Public Sub New(id1 As Integer, w As Surface, n1 As Node, Optional sec As Section = Nothing)
        Me.Id = id1
        Me.RestraintType = ResType.Point
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        ReDim Node(1)
        Node(0) = n1
        Node(1) = Nothing

        nNodes = 1
        Me.model = w.model
        Me.Wall = w
        Me.Selected = False
        Me.Generated = False
        Me.Format = Nothing
        AllocNodeOffset()
        DwgWRatio = DefaultWRatio
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
        AttachedDrawings.InitText()
        Me.section = sec
    End Sub


    ''' <summary>
    ''' Copy constructor: the node references, wall, model and Format object are shared with Source.
    ''' Foundation and PointLoad are not copied, and Selected and Generated are reset to False.
    ''' </summary>
    Public Sub New(ByVal Source As Restraint)
        Id = Source.Id
        RestraintType = Source.RestraintType
        PropertyBoxPreferences = New PropBoxPreferences
        PropertyBoxPreferences.AddGroups(PropertyBoxGroup.MAXNUM)

        nNodes = Source.nNodes
        ' ReDim Node(n) gives n + 1 slots, but only the first two are copied, which matches the
        ' most nodes inSerialize accepts.
        ReDim Node(Source.nNodes)
        If nNodes > 0 Then
            Node(0) = Source.Node(0)
        End If
        If nNodes > 1 Then
            Node(1) = Source.Node(1)
        End If
        model = Source.model
        Wall = Source.Wall
        Selected = False
        Format = Source.Format
        Generated = False
        AllocNodeOffset()
        DwgWRatio = DefaultWRatio
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
        Me.InitPolygons() ' non ha senso se c'è separazione in Instances (polygoni originali e polygoni istanza)
    End Sub

    ''' <summary>
    ''' Runs when inSerialize reaches the end-of-data record. By then model and the nodes must be
    ''' set, because the offsets and the drawings depend on them.
    ''' </summary>
    Private Sub postInSerialize()
        AllocNodeOffset()
        AttachedDrawings = New ElementAttachedDrawings(Me.model, Me)
        Me.InitPolygons() ' non ha senso se c'è separazione in Instances (polygoni originali e polygoni istanza)
    End Sub
#End Region

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Return ElementType.Restraint
        End Get
    End Property

    ''' <summary>
    ''' Line restraints get message 001; every other type, including Point, gets message 002.
    ''' </summary>
    Public Function GetRestraintTypeString() As String
        If RestraintType = ResType.Line Then
            Return Language.GetFromDictionary("Restraint", "Restraint_Msg001")
        End If
        Return Language.GetFromDictionary("Restraint", "Restraint_Msg002")
    End Function

    ''' <summary>
    ''' Returns a unit vector lying in the wall plane and perpendicular to this line restraint,
    ''' pointing toward the element on the other side of the given interface. It raises error 200
    ''' for a point restraint, or when neither side of the interface is this restraint.
    ''' </summary>
    Public Function NormalToward(ByVal int As _Interface) As Vector3F
        If RestraintType = ResType.Point Then
            Error 200
        End If

        Dim act As WallElement
        If int.Element(0) Is Me Then
            act = int.Element(1)
        ElseIf int.Element(1) Is Me Then
            act = int.Element(0)
        Else
            Error 200
        End If

        Dim k As Integer
        ' Searches the other element for the first computational node where IsAlignedWith returns
        ' 0, and uses it as the reference point for the sign.
        For k = 0 To act.nNodes - 1
            If IsAlignedWith(act.ComputationalNode(k), Node(0), Node(1)) = 0 Then Exit For
        Next
        ' The loop ran to the end without a match, so no reference point exists and the global Z
        ' axis is returned instead.
        If k = act.nNodes Then
            'non dovrebbe essere, ma gestisco...
            Return New Vector3F(0, 0, 1)
        End If

        Dim otherp As Node = act.ComputationalNode(k)
        Dim vr As New Vector3F()
        AssignVector(vr, Node(1), Node(0))
        ' The line direction crossed with the wall's Z axis gives the in-plane perpendicular. If
        ' its dot product with the vector from Node(0) to the reference node is negative, it is
        ' flipped. For example, a reference node on the negative side gives a dot product below
        ' zero, so the result is reversed.
        Dim yy = RightHandTriad(vr, Wall.GetReferenceSystem.DirZ)
        Dim vu As New Vector3F()
        AssignVector(vu, otherp, Node(0))

        yy.Normalize()
        If (yy.ScalarProduct(vu) < 0) Then yy.Multiply(-1)
        Return yy
    End Function

#Region " Subroutine: Proprieta' "


    ''' <summary>
    ''' Compact listing: the name group and the ID, plus the foundation ID only when a foundation is
    ''' linked.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As Res3dm.GBox)
        lst.Clear()
        lst.Tag = Me

        lst.AddGroup(Language.GetFromDictionary("Restraint", "Restraint_Msg003"), ElementName)
        lst.AddItem("ID", Trim(Str(Id)))
        If Foundation IsNot Nothing Then
            lst.AddItem(Language.GetFromDictionary("ModelInfo", "ModelInfo_Msg085"), Trim(Str(Foundation.Id)), False)
        End If
        lst.EditingCompleted()
    End Sub


    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)

        Dim m As cEditableGroup
        Dim it As PropBoxItem
        m = lst.AddGroup(Language.GetFromDictionary("Restraint", "Restraint_Msg004"), PropertyBoxGroup.Props, PropertyBoxPreferences)
        lst.AddTextItem(PropertyBoxItem.Id, "ID", Str(Id), 0)
        ' The selected combo index is CInt(RestraintType), so the two entries added below must
        ' stay in enum order: Line (0) first, then Point (1).
        it = lst.AddComboItem(PropertyBoxItem.ResType, Language.GetFromDictionary("Restraint", "Restraint_Msg005"), CInt(RestraintType), model.InfoProvider.ElementTypeIcon(ElementType.Restraint))
        it.AddToComboList(Language.GetFromDictionary("Restraint", "Restraint_Msg006"))
        it.AddToComboList(Language.GetFromDictionary("Restraint", "Restraint_Msg007"))

        lst.AddElementLinkItem(Language.GetFromDictionary("Restraint", "Restraint_Msg008"), Wall, model.InfoProvider.ElementTypeIconIndex(ElementType.Wall))
        If Format IsNot Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Format.Name, 0)
        Else
            lst.AddShowItem(Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Language.GetFromDictionary("Restraint", "Restraint_Msg009"), 0)
        End If
        If Generated Then
            lst.AddShowItem(Language.GetFromDictionary("Restraint", "Restraint_Msg010"), Language.GetFromDictionary("Restraint", "Restraint_Msg011"), 0)
        Else
            lst.AddShowItem(Language.GetFromDictionary("Restraint", "Restraint_Msg010"), Language.GetFromDictionary("Restraint", "Restraint_Msg012"), 0)
        End If
        m.RealisePref()
        m = lst.AddGroup(Language.GetFromDictionary("Restraint", "Restraint_Msg013"), PropertyBoxGroup.Node, PropertyBoxPreferences)
        ' Link id 103 is handled by RunCommand.
        m.AddLink(103, Language.GetFromDictionary("Restraint", "Restraint_Msg014"))

        For k = 0 To nNodes - 1
            lst.AddElementLinkItem(Language.GetFromDictionary("Restraint", "Restraint_Msg015") & Trim(Str(k + 1)), Node(k), model.InfoProvider.ElementTypeIconIndex(ElementType.Node))
        Next
        ' A restraint with no nodes still shows one placeholder row, so the node group is never
        ' empty.
        If nNodes = 0 Then
            lst.AddShowItem(Language.GetFromDictionary("Restraint", "Restraint_Msg016"), Language.GetFromDictionary("Restraint", "Restraint_Msg017"), model.InfoProvider.ElementTypeIcon(ElementType.Node))
        End If
        m.RealisePref()
        AddDirectionProps(lst)
        AddInterfaceEdgeProps(lst)
        lst.EndUpdate()
    End Sub

#End Region

#Region " Subroutine: Disegno "

    ''' <summary>
    ''' Fills the single polygon created by InitPolygons, with four vertices, using a fixed width
    ''' srx of 25 model units. Nothing is drawn until Node(0) exists.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional Undeformed As Boolean = False)
        If Node(0) Is Nothing Then Exit Sub

        Dim vx(3) As Single
        Dim vy(3) As Single
        Dim vz(3) As Single

        If nNodes = 2 Then
            Dim yy As Vector3F
            Dim srx As Single = 25

            ' Without an element reference system, the strip is centred on the node line, offset
            ' ±12.5 along yy. For example, nodes (0,0,0) and (100,0,0) with yy = (0,1,0) give
            ' (0,12.5,0), (100,12.5,0), (100,-12.5,0) and (0,-12.5,0).
            If MainReferenceSystem Is Nothing Then

                Dim xx As New Vector3F(Node(1).GetAsVector3F, Node(0).GetAsVector3F)
                xx.Normalize()
                ' Model index 0 uses the global Z axis as the partner direction. Other walls use
                ' their own reference system's Z axis.
                If Wall.ModelIndex = 0 Then
                    yy = New Vector3F(0, 0, 1)
                    RightHandTriad(xx, yy)
                Else
                    yy = RightHandTriad(Wall.MainReferenceSystem.DirZ, xx)
                End If

                vx(0) = Node(0).x + srx / 2 * yy.x
                vy(0) = Node(0).y + srx / 2 * yy.y
                vz(0) = Node(0).z + srx / 2 * yy.z

                vx(1) = Node(1).x + srx / 2 * yy.x
                vy(1) = Node(1).y + srx / 2 * yy.y
                vz(1) = Node(1).z + srx / 2 * yy.z

                vx(2) = Node(1).x - srx / 2 * yy.x
                vy(2) = Node(1).y - srx / 2 * yy.y
                vz(2) = Node(1).z - srx / 2 * yy.z

                vx(3) = Node(0).x - srx / 2 * yy.x
                vy(3) = Node(0).y - srx / 2 * yy.y
                vz(3) = Node(0).z - srx / 2 * yy.z

            Else ' If the wall has a reference system, i.e. the supports should be parallel 
                ' to the wall


                yy = MainReferenceSystem.ConvertDispToGlobal(New Vector3F(0, 1, 0))

                ' Vertical lift, applied only in a non-modal static analysis whose push, or whose
                ' initial push, is displacement-controlled. z1 and z2 are the PointLoad ZValue of
                ' each node times sc. Under a modal analysis sc is set to 1, but z1 and z2 stay 0.
                Dim sc As Single, z1 As Single = 0, z2 As Single = 0
                If Not model.CurrentAn Is Nothing Then
                    If TypeOf model.CurrentAn.An Is AUModal Then sc = 1
                    If Not model.CurrentAn.An Is Nothing And Not TypeOf model.CurrentAn.An Is AUModal Then
                        If CType(model.CurrentAn.An, StaticAnalysis).ParentPush.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement _
                            Or (Not CType(model.CurrentAn.An, StaticAnalysis).ParentPush.Initial Is Nothing _
                                AndAlso CType(model.CurrentAn.An, StaticAnalysis).ParentPush.Initial.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement) _
                            Then
                            ' A displacement-controlled push scales by the time value of the
                            ' current step, read at index AUStaticStep - 1. For example, a
                            ' DefScaleTotal of 10 and a time value of 0.5 give sc = 5. When only
                            ' the initial push is displacement-controlled, sc is DefScaleTotal
                            ' alone.
                            If CType(model.CurrentAn.An, StaticAnalysis).ParentPush.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                                sc = model.DefScaleTotal * model.CurrentAn.An.Time.NumericList(model.CurrentAn.AUStaticStep - 1)
                            Else
                                sc = model.DefScaleTotal
                            End If
                            If Not PointLoad(0) Is Nothing Then
                                z1 = PointLoad(0).ZValue * sc
                            End If
                            If Not PointLoad(1) Is Nothing Then
                                z2 = PointLoad(1).ZValue * sc
                            End If
                        End If
                    End If
                End If

                ' With a reference system, the strip starts on the node line and extends the full
                ' 25 units along -yy, so it lies on one side of the line.
                vx(0) = Node(0).x
                vy(0) = Node(0).y
                vz(0) = Node(0).z + z1

                vx(1) = Node(1).x
                vy(1) = Node(1).y
                vz(1) = Node(1).z + z2

                vx(2) = Node(1).x - srx * yy.x
                vy(2) = Node(1).y - srx * yy.y
                vz(2) = Node(1).z - srx * yy.z + z2

                vx(3) = Node(0).x - srx * yy.x
                vy(3) = Node(0).y - srx * yy.y
                vz(3) = Node(0).z - srx * yy.z + z1

            End If

        Else

            ' Point restraint: a 25 × 25 square centred on Node(0), spanned by xx and yy. Only
            ' Node(0)'s point load can lift it.
            Dim yy As New Vector3F
            Dim xx As New Vector3F
            Dim zz As New Vector3F()

            Dim srx As Single = 25

            Dim tempFrame As Frame = model.Finder.FindFrame(Node(0), False)

            ' When no frame is found at the node, the global axes are used.
            If tempFrame Is Nothing Then

                zz.Assign(0, 0, 1)
                xx.Assign(1, 0, 0)
                yy.Assign(0, 1, 0)
            Else

                tempFrame.CalculateDirection()

            End If


            Dim sc As Single, z1 As Single = 0, z2 As Single = 0

            If Not model.CurrentAn Is Nothing AndAlso Not model.CurrentAn.An Is Nothing And Not TypeOf model.CurrentAn.An Is AUModal Then
                If CType(model.CurrentAn.An, StaticAnalysis).ParentPush.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement _
                    Or (Not CType(model.CurrentAn.An, StaticAnalysis).ParentPush.Initial Is Nothing _
                    AndAlso CType(model.CurrentAn.An, StaticAnalysis).ParentPush.Initial.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement) _
                Then
                    If CType(model.CurrentAn.An, StaticAnalysis).ParentPush.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                        sc = model.DefScaleTotal * model.CurrentAn.An.Time.NumericList(model.CurrentAn.AUStaticStep - 1)
                    Else
                        sc = model.DefScaleTotal
                    End If
                    If Not PointLoad(0) Is Nothing Then
                        z1 = PointLoad(0).ZValue * sc
                    End If
                End If
            End If
            model.CurrentAnTime()

            vx(0) = Node(0).x + srx / 2 * xx.x + srx / 2 * yy.x
            vy(0) = Node(0).y + srx / 2 * xx.y + srx / 2 * yy.y
            vz(0) = Node(0).z + srx / 2 * xx.z + srx / 2 * yy.z + z1

            vx(1) = Node(0).x + srx / 2 * xx.x - srx / 2 * yy.x
            vy(1) = Node(0).y + srx / 2 * xx.y - srx / 2 * yy.y
            vz(1) = Node(0).z + srx / 2 * xx.z - srx / 2 * yy.z + z1

            vx(2) = Node(0).x - srx / 2 * xx.x - srx / 2 * yy.x
            vy(2) = Node(0).y - srx / 2 * xx.y - srx / 2 * yy.y
            vz(2) = Node(0).z - srx / 2 * xx.z - srx / 2 * yy.z + z1

            vx(3) = Node(0).x - srx / 2 * xx.x + srx / 2 * yy.x
            vy(3) = Node(0).y - srx / 2 * xx.y + srx / 2 * yy.y
            vz(3) = Node(0).z - srx / 2 * xx.z + srx / 2 * yy.z + z1


        End If
        AttachedDrawings.Polygon(0).Update(vx, vy, vz)
    End Sub

    ''' <summary>
    ''' A single face with four vertices, matching the four vertices that UpdatePolygons writes into
    ''' Polygon(0).
    ''' </summary>
    Public Overrides Sub InitPolygons()
        AttachedDrawings.InitFaces(1, Polygon.WhatsInSourceElementType.ElementDrawing, 4, Color.White, Color.Black)
        AttachedDrawings.InitText()
    End Sub

    Public Overrides Sub RunCommand(comid As Integer)
        MyBase.RunCommand(comid)
        Select Case comid
            ' Commands 101 and 103 do nothing here beyond the base class handling. Command 300
            ' refreshes the selection info and then regenerates the whole model.
            Case 101
            Case 103
            Case 300
                model.UI.ShowSelectionInfo()
                model.RigeneraTutto()
        End Select
    End Sub


#End Region


    ''' <summary>
    ''' The checks run in order and stop at the first failure, returning its code: 1 for doubled
    ''' nodes, 2 for planarity, 3 for properties, and 0 when all pass.
    ''' </summary>
    Public Overrides Function Check() As Integer
        If Not check_doublednodes() Then Return 1
        If Not check_planarity() Then Return 2
        If Not check_properties() Then Return 3
        Return 0
    End Function

    Private Function check_properties() As Boolean
        ' IDs start at 1, so 0 or a negative ID fails the check.
        If Id < 1 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Format is stored by its template index and restored by position. The Generated record is
    ''' written only when it is True, and inSerialize's default of False covers its absence.
    ''' </summary>
    Public Overrides Sub Serialize(nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        FileUtilities.BinaryWrite(nfile, BFILE_RESTYPE, CInt(RestraintType))

        SerializeOrient(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)

        If Me.Format IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        If Me.Generated Then
            FileUtilities.BinaryWrite(nfile, BFILE_GENERATED, Generated)
        End If
        If Me.Foundation IsNot Nothing Then
            ' Foundation record: the model index of the foundation's wall, followed by the
            ' foundation's index within that wall. inSerialize reads the two in the same order.
            FileUtilities.BinaryWrite(nfile, BFILE_FOUNDATION, Foundation.Wall.ModelIndex)
            FileUtilities.BinaryWrite(nfile, Foundation.WallIndex)
        End If

        FileUtilities.BDataFileBracketClose(nfile)
    End Sub


    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim code As Byte
        Dim n As Integer, k As Integer
        Dim X As Single, y As Single, z As Single

        ' Reads tagged records until BFILE_EOD. Records may arrive in any order, but an
        ' unknown code raises error 200 and stops the load.
        FileUtilities.BFileCheckAdd(nfile)
        Do
            code = BinRead.GetCode(nfile)
            Select Case code
                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)
                Case BFILE_RESTYPE
                    RestraintType = BinRead.GetInteger(nfile)
                Case BFILE_FORMAT
                    k = BinRead.GetInteger(nfile)
                    ' If no templates are loaded yet, a default line template is created first, so
                    ' that the fallback to index 0 below has a target.
                    If model.Elements.FoundationTemplates.Count = 0 Then
                        model.Elements.FoundationTemplates.Add(New FoundationTemplate(Language.GetFromDictionary("Restraint", "Restraint_Msg018"), model, "", "", False, FoundationTemplate.FoundationShapeEnum.Line))
                    End If
                    ' An out-of-range index falls back to template 0. For example, k = 5 with
                    ' three templates gives template 0.
                    If k >= 0 AndAlso k < model.Elements.FoundationTemplates.Count Then
                        Format = model.Elements.FoundationTemplates.PastableFormatCollection(k)
                    Else
                        Format = model.Elements.FoundationTemplates.PastableFormatCollection(0)
                    End If
                Case BFILE_FFORMAT
                    k = BinRead.GetInteger(nfile)
                    Format = model.Elements.FoundationTemplates.PastableFormatCollection(k)
                Case BFILE_GENERATED
                    Generated = BinRead.GetBoolean(nfile)
                Case BFILE_FOUNDATION
                    Dim wallIndex = BinRead.GetInteger(nfile)
                    Dim fIndex = BinRead.GetInteger(nfile)
                    ' The wall and the foundation are looked up by index, so walls and their line
                    ' foundations must already be loaded.
                    Foundation = model.Elements.Walls.WallCollection(wallIndex).Elements.LineFoundations.LineFoundationCollection(fIndex)
                Case BFILE_TRANX
                    X = BinRead.GetSingle(nfile)
                Case BFILE_TRANY
                    y = BinRead.GetSingle(nfile)
                Case BFILE_TRANZ
                    z = BinRead.GetSingle(nfile)
                Case BFILE_ROTX
                    X = BinRead.GetSingle(nfile)
                Case BFILE_ROTY
                    y = BinRead.GetSingle(nfile)
                Case BFILE_ROTZ
                    z = BinRead.GetSingle(nfile)
                Case BFILE_NODES
                    ' The file stores up to two node IDs, which are resolved through the
                    ' computational node collection. More than two raises error 200.
                    Dim TmpId(1) As Integer
                    n = BinRead.GetIntArray(nfile, TmpId)
                    ReDim Node(n - 1)
                    If n > 2 Then Error 200
                    For k = 0 To n - 1
                        Node(k) = model.Elements.ComputationalNodes.NodeCollection(TmpId(k))
                    Next
                    nNodes = n
                Case FileUtilities.BFILE_ELEMENTORIENTATION
                    ' The integer read here is not used; the orientation data that follows is read
                    ' by inSerializeOrient.
                    k = BinRead.GetInteger(nfile)
                    inSerializeOrient(nfile)
                Case BFILE_DUMMY
                    Dim b = BinRead.GetBoolean(nfile)

                Case FileUtilities.BFILE_EOD
                    ' Consumes the code that follows the end marker, then builds the offsets and
                    ' drawings from the nodes just read.
                    Call BinRead.GetCode(nfile)
                    postInSerialize()
                    Exit Do

                Case Else
                    Error 200

            End Select
        Loop

    End Sub

#Region " Select Element at loading "

    ''' <summary>
    ''' When silent, the restraint is removed without a prompt, with res True and no regeneration.
    ''' Otherwise Cancel aborts, and res is True only for a Yes answer. res is passed to
    ''' Wall.RemoveRestraint.
    ''' </summary>
    Public Overrides Sub Remove(Optional silent As Boolean = False)
        Dim res As Boolean
        If Not silent Then
            Dim mb = ShowMessage.CustomBoxMsgs("Restraint_erasenode", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore,
                    Language.GetFromDictionary("Restraint", "Restraint_Msg019") & Trim(Str(Id)))
            If mb = vbCancel Then Exit Sub
            res = mb = vbYes
        Else
            res = True
        End If
        Wall.RemoveRestraint(Me, res)
        If Not silent Then
            model.RigeneraTutto()
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Returns the element on the other side of this restraint's only interface edge. It returns
    ''' Nothing when there are no interfaces or more than one. With tab set, the interface's frame
    ''' interaction is preferred when it exists.
    ''' </summary>
    Public Function FindElement(Optional tab As Boolean = False) As WallElement
        If Interfaces Is Nothing Then
            Return Nothing
        End If
        If Interfaces.Count <> 1 Then
            Return Nothing
        End If
        Dim int = Interfaces.InterfaceEdgeCollection(0).Interf
        If tab AndAlso int.FrameInteraction IsNot Nothing Then
            Return int.FrameInteraction
        ElseIf int.Element(0) Is Me Then
            Return int.Element(1)
        ElseIf int.Element(1) Is Me Then
            Return int.Element(0)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Requires Format to be set; with Format Nothing, the member access throws.
    ''' </summary>
    Public Overrides Function GetFormatType() As formatType
        Return Format.FormatType
    End Function

#Region "Property Box Enum"
    Public Enum PropertyBoxGroup
        Props = 1
        Node
        Gdl
        ''' <summary>
        ''' MAXNUM is the last group (Gdl = 3). The constructors pass it to AddGroups as the group
        ''' count.
        ''' </summary>
        MAXNUM = Gdl
    End Enum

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

#End Region

    Public Enum ResType
        Line = 0
        Point = 1
    End Enum


End Class
