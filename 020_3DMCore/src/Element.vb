' Defines the abstract base for every model element: shared state (owning model, selection and
' edit flags, tree node, reference system, third-party data, custom planes), overridable hooks
' that derived elements replace for display, property-box editing, geometry and camera queries,
' and typed casts to each concrete element class. Orientation is held in MainReferenceSystem.
' SetDirection builds it from direction cosines, SerializeOrient writes it as nine tagged binary
' values and inSerializeOrient reads it back. When it is Nothing, GetReferenceSystem falls back to
' the model's global system. Text saving wraps the subclass body from SaveElementToFile between
' start, type and end markers, while binary saving goes through UniversalBID. Property lists are
' filled by ShowProps and AddDirectionProps, and commands picked there come back through
' RunCommand as PropertyBoxCommand values.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Collections.Generic
Imports lang3dm
Imports BaseLyr
Imports Dxi
Imports ThemeManagementUI

''' <summary>
''' Derived classes report their kind through Type and BelongsTo; the base values are 0 and Base,
''' which select the base branches in SetDirection and AddDirectionProps.
''' </summary>
Public MustInherit Class Element
    Inherits ElementBase


    ''' <summary>
    ''' Group an element reports through BelongsTo; TheWall is the value that makes SetDirection and
    ''' both AddDirectionProps treat the element as a WallElement and reach its wall and origin
    ''' node.
    ''' </summary>
    Public Enum BelongsToType
        Base = 0
        TheWall = 1
        TheModel = 2
        Structural = 3
        Complementary = 4
    End Enum

    ''' <summary>
    ''' Command codes for property-box items, grouped by hundreds; RunCommand receives them as a
    ''' plain Integer and compares against these values, and the base version acts only on Remove.
    ''' </summary>
    Public Enum PropertyBoxCommand
        Wall = 90
        Id = 91

        Create = 100
        CopyProperties = 101
        SelectElement = 102
        SelectNodes = 103
        SelectRefNode = 104
        BlockNone = 105
        RotateRefNode = 106

        ShowMenu = 200
        MoveOrCopy = 201
        Remove = 202

        SelectSectionType = 203
        AddLoad = 204
        MakeCurrent = 205
        MakeCurrentNull = 206
        EditTexture = 207
        Download = 208
        RunPlanEditor = 209
        Hide = 210

        RemoveElementary = 211
        RemoveAllElements = 212
        SelectDownloadElements = 213

        FullyFixed = 300

        ShowWall = 400
        HideWall = 401
    End Enum

    ''' <summary>
    ''' Tags for the nine orientation components in the binary block: 1 to 3 are the x, y, z of
    ''' DirX, 4 to 6 those of DirY and 7 to 9 those of DirZ, as written by SerializeOrient and
    ''' matched by inSerializeOrient.
    ''' </summary>
    Private Const BFILE_DIRX0 As Byte = 1
    Private Const BFILE_DIRX1 As Byte = 2
    Private Const BFILE_DIRX2 As Byte = 3
    Private Const BFILE_DIRY0 As Byte = 4
    Private Const BFILE_DIRY1 As Byte = 5
    Private Const BFILE_DIRY2 As Byte = 6
    Private Const BFILE_DIRZ0 As Byte = 7
    Private Const BFILE_DIRZ1 As Byte = 8
    Private Const BFILE_DIRZ2 As Byte = 9

    ''' <summary>
    ''' Owning model; icon, names, units, block level, the global reference system and the drawing
    ''' view are all reached through it, so it must be set before those members are used.
    ''' </summary>
    Public model As Model
    Public Selected As Boolean
    Public Highlighted As Boolean
    Public OnEdit As Boolean
    Public TreeNode As TreeNode 'in many lists
    Public AttachedDrawings As ElementAttachedDrawings 'in ne_wee
    Public AltForEditNodes 'in ne_wee for draws
    ''' <summary>
    ''' Own orientation of the element; Nothing means none, in which case GetReferenceSystem returns
    ''' the model's global system and SerializeOrient writes nothing.
    ''' </summary>
    Public MainReferenceSystem As ReferenceSystem
    Public PropertyBoxPreferences As PropBoxPreferences
    Public mark As Boolean
    ''' <summary>
    ''' Created lazily by AddThirdPartyData, so it stays Nothing until the first entry is added;
    ''' GetThirdPartyData handles that case.
    ''' </summary>
    Public ThirdPartyData As ThirdPartyDataCollection
    ''' <summary>
    ''' May be Nothing; UpdateCustomPlanesPolygons and DrawCustomPlanes then do nothing.
    ''' </summary>
    Public CustomPlanes As CustomPlaneCollection
    Public ColorCriterion As TDB.ColorCriteria

    ''' <summary>
    ''' Numeric element kind, 0 in the base; it keys the icon and name lookups and SetOGLNames, and
    ''' is written after "*Element.Type" by SaveToFile.
    ''' </summary>
    Public Overridable ReadOnly Property Type() As Integer
        Get
            Type = 0
        End Get
    End Property

    Public Overridable ReadOnly Property BelongsTo() As BelongsToType
        Get
            Return BelongsToType.Base
        End Get
    End Property

    ''' <summary>
    ''' Base fills name1 with Type and zeros name2 and name3, so a type-0 element yields (0, 0, 0).
    ''' </summary>
    Public Overridable Sub SetOGLNames(ByRef name1 As UInt32, ByRef name2 As UInt32, ByRef name3 As UInt32)
        name1 = Type
        name2 = 0
        name3 = 0
    End Sub
    ''' <summary>
    ''' Defaults to True, so Sel() selects and Sel(False) deselects; Edit below works the same way
    ''' on OnEdit.
    ''' </summary>
    Public Overridable Sub Sel(Optional ByVal s As Boolean = True)
        Selected = s
    End Sub
    Public Overridable Sub Edit(Optional ByVal s As Boolean = True)
        OnEdit = s
    End Sub

    ''' <summary>
    ''' Each column of the 3×3 argument block is an axis: (d00, d10, d20) becomes a and (d01, d11,
    ''' d21) becomes b, each normalised in place first. The origin is always zero, and an existing
    ''' MainReferenceSystem is updated through Sett rather than replaced.
    ''' </summary>
    Public Sub SetDirection(ByVal d00 As Single, ByVal d01 As Single, ByVal d02 As Single,
                            ByVal d10 As Single, ByVal d11 As Single, ByVal d12 As Single,
                            ByVal d20 As Single, ByVal d21 As Single, ByVal d22 As Single)
        Dim wall As Surface, a As Vector3F, b As Vector3F
        UtilBase.Normalize(d00, d10, d20)
        UtilBase.Normalize(d01, d11, d21)
        UtilBase.Normalize(d02, d12, d22)
        a = New Vector3F(d00, d10, d20)
        b = New Vector3F(d01, d11, d21)
        Dim c As New Vector3F(d02, d12, d22)
        ' AndAlso keeps GetAsWallElement from running on elements that are not wall elements,
        ' where the cast would throw; a wall element whose wall has ModelIndex 0 or less falls
        ' through to the parentless branch.
        If BelongsTo = BelongsToType.TheWall AndAlso GetAsWallElement().Wall.ModelIndex > 0 Then
            ' The wall's reference system is passed as parent; AddDirectionProps then reports
            ' these axes as local values against that parent plus their global equivalents.
            wall = GetAsWallElement().Wall
            If MainReferenceSystem Is Nothing Then
                MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0,
                                                          New Vector3F(0, 0, 0), a, b, wall.MainReferenceSystem)
            Else
                MainReferenceSystem.Sett(New Vector3F(0, 0, 0), a, b, wall.MainReferenceSystem)
            End If
        Else
            If MainReferenceSystem Is Nothing Then
                MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0,
                                                          New Vector3F(0, 0, 0), a, b, Nothing)
            Else
                MainReferenceSystem.Sett(New Vector3F(0, 0, 0), a, b, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rows form of the call: (d00, d01, d02) and (d10, d11, d12) are given,
    ''' UtilBase.RightHandTriad fills b00 to b02 from them, and these go in as the third row (d20,
    ''' d21, d22). Each axis column therefore gets its third component from that result.
    ''' </summary>
    Public Sub SetDirection(ByVal d00 As Single, ByVal d01 As Single, ByVal d02 As Single,
                            ByVal d10 As Single, ByVal d11 As Single, ByVal d12 As Single)
        Dim b00 As Single, b01 As Single, b02 As Single
        UtilBase.RightHandTriad(d00, d01, d02, d10, d11, d12, b00, b01, b02)
        SetDirection(d00, d01, d02, d10, d11, d12, b00, b01, b02)
    End Sub

    Public Overridable Sub ShowProps(ByVal lst As Res3dm.GBox)
    End Sub

    ''' <summary>
    ''' Base list only offers the unlock command, and only while the model's BlockLevel is something
    ''' other than None.
    ''' </summary>
    Public Overridable Sub ShowProps(ByVal lst As EditableListView)
        If model.BlockLevel <> Model.BlockLevels.None Then
            lst.AddCommandItem(PropertyBoxCommand.BlockNone, "Sblocca_modello")
        End If
    End Sub

    Public Overridable Sub SetFromList(ByVal lst As EditableListView)
    End Sub

    ''' <summary>
    ''' Only Remove does anything here, by calling the overridable Remove; BlockNone and MoveOrCopy
    ''' are matched but ignored, and any other code falls through untouched.
    ''' </summary>
    Public Overridable Sub RunCommand(ByVal comid As Integer)
        Select Case comid
            Case PropertyBoxCommand.BlockNone
            Case PropertyBoxCommand.MoveOrCopy
            Case PropertyBoxCommand.Remove
                Remove()
        End Select
    End Sub

    ''' <summary>
    ''' Base refreshes only the custom planes; the Undeformed flag is not used at this level.
    ''' </summary>
    Public Overridable Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        UpdateCustomPlanesPolygons()
    End Sub

    ''' <summary>
    ''' Base elements never match a region, so both region tests return False unless a subclass
    ''' overrides them.
    ''' </summary>
    Public Overridable Function IsInsideRegion(ByVal r As Region) As Boolean
        Return False
    End Function

    Public Overridable Function IntersectsRegion(ByVal r As Region) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Each GetAs function casts Me with CType and throws InvalidCastException when the element is
    ''' not of the target class, so callers need Type, BelongsTo or TypeOf to confirm the kind
    ''' first. GetAsGRestraint returns a LineFoundation and GetAsMaterial a SimpleMaterial.
    ''' </summary>
    Public Function GetAsStructuralElement() As StructuralElement
        Return CType(Me, StructuralElement)
    End Function

    Public Function GetAsWallElement() As WallElement
        Return CType(Me, WallElement)
    End Function

    Public Function GetAsModelElement() As ModelElement
        Return CType(Me, ModelElement)
    End Function

    Public Function GetAsNode() As Node
        Return CType(Me, Node)
    End Function

    Public Function GetAsFaceElement() As FaceElement
        Return CType(Me, FaceElement)
    End Function

    Public Function GetAsPanel() As Panel
        Return CType(Me, Panel)
    End Function

    Public Function GetAsQuad() As Quad
        Return CType(Me, Quad)
    End Function

    Public Function GetAsVertex() As Vertex
        Return CType(Me, Vertex)
    End Function

    Public Function GetAsBody() As Body
        Return CType(Me, Body)
    End Function

    Public Function GetAsCompoundBody() As CompoundBody
        Return CType(Me, CompoundBody)
    End Function

    Public Function GetAsSimpleBody() As SimpleBody
        Return CType(Me, SimpleBody)
    End Function

    Public Function GetAsFrame() As Frame
        Return CType(Me, Frame)
    End Function

    Public Function GetAsNLink() As NLink
        Return CType(Me, NLink)
    End Function

    Public Function GetAsPilaster() As Pilaster
        Return CType(Me, Pilaster)
    End Function

    Public Function GetAsInterface() As _Interface
        Return CType(Me, _Interface)
    End Function

    Public Function GetAsRestraint() As Restraint
        Return CType(Me, Restraint)
    End Function

    Public Function GetAsGRestraint() As LineFoundation
        Return CType(Me, LineFoundation)
    End Function

    Public Function GetAsWall() As Wall
        Return CType(Me, Wall)
    End Function

    Public Function GetAsGroup() As ElementGroup
        Return CType(Me, ElementGroup)
    End Function

    Public Function GetAsDrawingFace() As DrawingFace
        Return CType(Me, DrawingFace)
    End Function

    Public Function GetAsDrawingText() As DrawingText
        Return CType(Me, DrawingText)
    End Function

    Public Function GetAsMaterial() As SimpleMaterial
        Return CType(Me, SimpleMaterial)
    End Function

    Public Function GetAsLoadCombo() As LoadCombo
        Return CType(Me, LoadCombo)
    End Function

    Public Function GetAsLoadElement() As LoadElement
        Return CType(Me, LoadElement)
    End Function

    Public Function GetAsFloorLoad() As FloorLoad
        Return CType(Me, FloorLoad)
    End Function

    Public Function GetAsLineLoad() As LineLoad
        Return CType(Me, LineLoad)
    End Function

    Public Function GetAsSpring() As Spring
        Return CType(Me, Spring)
    End Function


    Public Function GetAsJoint() As Joint
        Return CType(Me, Joint)
    End Function

    ''' <summary>
    ''' Both lookups go through the model's InfoProvider keyed by Type, so elements with the same
    ''' Type share one icon.
    ''' </summary>
    Public Function IconIndex() As Integer
        Return model.InfoProvider.ElementTypeIconIndex(Type)
    End Function

    Public Function Icon() As Image
        Return model.InfoProvider.ElementTypeIcon(Type)
    End Function

    ''' <summary>
    ''' Base returns Nothing; string concatenation in ElementName treats that as empty, giving the
    ''' type name followed by a single space.
    ''' </summary>
    Public Overridable Function ElementIdString() As String
    End Function

    Public Overridable Function ElementName(Optional ByVal EN As Boolean = False) As String
        Return model.InfoProvider.ElementTypeName(Type, EN) & " " & ElementIdString()
    End Function

    ''' <summary>
    ''' Walls return their ToString, which is ElementName unless overridden; every other element
    ''' gets the dictionary's no-wall message.
    ''' </summary>
    Public Overridable Function GetWallName() As String
        If TypeOf Me Is Wall Then
            GetWallName = ToString()
        Else
            GetWallName = Language.GetFromDictionary("Element", "Element_Msg001") 'no wall
        End If
    End Function

    ''' <summary>
    ''' Base returns the dictionary error message; no return type is declared, so the result is
    ''' typed Object.
    ''' </summary>
    Public Overridable Function ElementNodes()
        Return Language.GetFromDictionary("Element", "Element_Msg002") 'errore
    End Function

    Public Function ElementTypeName(Optional ByVal EN As Boolean = False) As String
        Return model.InfoProvider.ElementTypeName(Type, EN)
    End Function

    ''' <summary>
    ''' Tag holds the element so a selected ListView item leads back to it; the text is ElementName
    ''' and the image is IconIndex.
    ''' </summary>
    Public Sub AddToListView(ByVal lw As ListView)
        lw.Items.Add(ElementName, IconIndex).Tag = Me
    End Sub

    Public Overridable Sub AddToListViewGr(ByVal lw As ListView)
        AddToListView(lw)
    End Sub

    'File
    Public Sub SaveToFile(ByVal nfile As StreamWriter, Optional ByVal n As Integer = 0)
        ' Record layout: start marker, n, type marker, Type, the subclass body from
        ' SaveElementToFile, end marker, n again. With n = 3 and Type 0 the lines read
        ' "*Element.Start", "3", "*Element.Type", "0", body, "*Element.End", "3".
        FileUtilities.PrintLine(nfile, "*Element.Start")
        FileUtilities.PrintLine(nfile, CStr(n))
        FileUtilities.PrintLine(nfile, "*Element.Type")
        FileUtilities.PrintLine(nfile, CStr(Type))
        SaveElementToFile(nfile)
        FileUtilities.PrintLine(nfile, "*Element.End")
        FileUtilities.PrintLine(nfile, CStr(n))
    End Sub

    ''' <summary>
    ''' Base raises run-time error 200, so SaveToBFile works only on elements whose class overrides
    ''' this.
    ''' </summary>
    Public Overridable Function UniversalBID() As UniversalBinaryID
        Error 200
    End Function

    Public Sub SaveToBFile(ByVal nfile As System.IO.FileStream)
        UniversalBID().SaveToBFile(nfile)
    End Sub

    Public Overridable Sub SaveElementToFile(ByVal nfile As StreamWriter)
    End Sub

    ''' <summary>
    ''' Base treats the element as a selected wall whenever it is selected; IsSelectedExtended does
    ''' the same at this level.
    ''' </summary>
    Public Overridable Function IsSelectedWall() As Boolean
        Return Selected
    End Function

    Public Overridable Sub InitPolygons()
    End Sub

    Public Function ShowMyLocalAxes() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Defaults form a frame with right (1, 0, 0), up (0, 1, 0) and normal (0, 0, 1) at the origin;
    ''' overrides give each element its own camera frame.
    ''' </summary>
    Public Overridable Function CameraViewPoint() As Vector3F
        Return New Vector3F(0, 0, 0)
    End Function

    Public Overridable Function Normal() As Vector3F
        Return New Vector3F(0, 0, 1)
    End Function

    Public Overridable Function CameraRight() As Vector3F
        Return New Vector3F(1, 0, 0)
    End Function

    Public Overridable Function CameraUp() As Vector3F
        Return New Vector3F(0, 1, 0)
    End Function

    ''' <summary>
    ''' With the base Normal (0, 0, 1) the result is (0, 0, -1).
    ''' </summary>
    Public Function NegNormal() As Vector3F
        Dim x As New Vector3F(Normal())
        x.Multiply(-1.0F)
        Return x
    End Function

    ''' <summary>
    ''' Position is one normal vector away from CameraViewPoint; base values give (0, 0, 0) + (0, 0,
    ''' 1) = (0, 0, 1).
    ''' </summary>
    Public Function CameraPosition() As Vector3F
        Dim x As New Vector3F(Normal())
        x.Sum(CameraViewPoint())
        Return x
    End Function

    Public Overridable Function Check() As Integer
        Return 0
    End Function

    Public Overridable Sub NodesEditedByList(ByVal lw As ListView)
    End Sub

    Public Overridable Sub NodesEditedByRectangle(ByVal rectangle As Rectangle3F)
    End Sub

    Public Overridable Sub Serialize(ByVal fs As FileStream)
    End Sub
    ''' <summary>
    ''' Base writes only an empty block through FileUtilities.BDataFileVoidBlock.
    ''' </summary>
    Public Overridable Sub SerializePost(ByVal fs As FileStream)
        FileUtilities.BDataFileVoidBlock(fs)
    End Sub
    ''' <summary>
    ''' Writes nothing when there is no reference system. Otherwise it writes the orientation code
    ''' with value 0, opens a bracket, writes nine tagged Single components and closes the bracket,
    ''' which is the layout inSerializeOrient reads back.
    ''' </summary>
    Public Sub SerializeOrient(ByVal fs As FileStream)
        If MainReferenceSystem Is Nothing Then Exit Sub
        FileUtilities.BinaryWrite(fs, FileUtilities.BFILE_ELEMENTORIENTATION, 0)
        FileUtilities.BDataFileBracketAdd(fs)
        FileUtilities.BinaryWrite(fs, BFILE_DIRX0, MainReferenceSystem.DirX.x)
        FileUtilities.BinaryWrite(fs, BFILE_DIRX1, MainReferenceSystem.DirX.y)
        FileUtilities.BinaryWrite(fs, BFILE_DIRX2, MainReferenceSystem.DirX.z)
        FileUtilities.BinaryWrite(fs, BFILE_DIRY0, MainReferenceSystem.DirY.x)
        FileUtilities.BinaryWrite(fs, BFILE_DIRY1, MainReferenceSystem.DirY.y)
        FileUtilities.BinaryWrite(fs, BFILE_DIRY2, MainReferenceSystem.DirY.z)
        FileUtilities.BinaryWrite(fs, BFILE_DIRZ0, MainReferenceSystem.DirZ.x)
        FileUtilities.BinaryWrite(fs, BFILE_DIRZ1, MainReferenceSystem.DirZ.y)
        FileUtilities.BinaryWrite(fs, BFILE_DIRZ2, MainReferenceSystem.DirZ.z)
        FileUtilities.BDataFileBracketClose(fs)
    End Sub
    ''' <summary>
    ''' Reader for the block SerializeOrient writes; tags may arrive in any order. b, d and f
    ''' collect DirX x, y, z and c, e and g collect DirY x, y, z, while the three DirZ values are
    ''' read only to advance the stream. Components that never appear stay 0.
    ''' </summary>
    Public Sub inSerializeOrient(ByVal fs As FileStream)
        Dim b As Single, c As Single, d As Single
        Dim e As Single, f As Single, g As Single
        Dim b1 As Boolean
        Dim b0 As Byte
        FileUtilities.BFileCheckAdd(fs)
        Do
            b0 = BinRead.GetCode(fs)
            Select Case b0
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    b1 = True
                Case BFILE_DIRX0
                    b = BinRead.GetSingle(fs)
                Case BFILE_DIRY0
                    c = BinRead.GetSingle(fs)
                Case BFILE_DIRZ0
                    BinRead.GetSingle(fs)
                Case BFILE_DIRX1
                    d = BinRead.GetSingle(fs)
                Case BFILE_DIRY1
                    e = BinRead.GetSingle(fs)
                Case BFILE_DIRZ1
                    BinRead.GetSingle(fs)
                Case BFILE_DIRX2
                    f = BinRead.GetSingle(fs)
                Case BFILE_DIRY2
                    g = BinRead.GetSingle(fs)
                Case BFILE_DIRZ2
                    BinRead.GetSingle(fs)
                Case Else
                    ' Any tag other than the nine direction codes and the closing bracket raises
                    ' run-time error 200, ending the read.
                    Error 200
            End Select
        Loop Until b1
        ' One more code is consumed after the closing bracket before the reference system is
        ' built.
        BinRead.GetCode(fs)
        ' Parent comes from the overridable ReferenceParent; the new system has a zero origin and
        ' replaces any existing MainReferenceSystem. Stored DirX (1, 0, 0) and DirY (0, 1, 0) give
        ' b=1, d=0, f=0, c=0, e=1, g=0, so the axes are (1, 0, 0) and (0, 1, 0).
        Dim r As ReferenceSystem = ReferenceParent()
        MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0,
                                                  New Vector3F(0, 0, 0), New Vector3F(b, d, f), New Vector3F(c, e, g), r)
    End Sub

    ''' <summary>
    ''' Base gives no parent, so inSerializeOrient builds a parentless system unless a subclass
    ''' supplies one.
    ''' </summary>
    Public Overridable Function ReferenceParent() As ReferenceSystem
        Return Nothing
    End Function

    ''' <summary>
    ''' Own orientation wins; without it the model's GlobalReferenceSystem is returned.
    ''' </summary>
    Public Function GetReferenceSystem() As ReferenceSystem
        If MainReferenceSystem Is Nothing Then
            Return model.GlobalReferenceSystem
        Else
            Return MainReferenceSystem
        End If
    End Function

    ''' <summary>
    ''' Axis labels use 1, 2, 3 when LocalAxesNumbers is set, otherwise X, Y, Z. Without a parent,
    ''' the local origin and axes are listed. With a parent, execution mode 2 also lists the parent
    ''' name and the local values, and every mode lists the global origin and axes. GetString
    ''' receives True except in mode 2.
    ''' </summary>
    Public Sub AddDirectionProps(ByVal lst As EditableListView, Optional ByVal LocalAxesNumbers As Boolean = False)
        Dim s0 As String, s1 As String, s2 As String
        If LocalAxesNumbers Then
            s0 = "1" : s1 = "2" : s2 = "3"
        Else
            s0 = "X" : s1 = "Y" : s2 = "Z"
        End If
        lst.AddGroup(Language.GetFromDictionary("Element", "Element_Msg003"))
        If MainReferenceSystem Is Nothing Then
            lst.AddShowItem("", Language.GetFromDictionary("Element", "Element_Msg004"), 2)
        Else
            ' Wall elements also link to their origin node when one exists; the cast happens only
            ' after BelongsTo confirms a wall element.
            If BelongsTo = BelongsToType.TheWall Then
                Dim a3 As Node = GetAsWallElement().OriginNode()
                If Not a3 Is Nothing Then lst.AddElementLinkItem(Language.GetFromDictionary("Element", "Element_Msg005"), a3, 0, -1)
            End If
            If MainReferenceSystem.Parent Is Nothing Then
                If BaseMain.ExecutionMode = 2 Then
                    lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg006"), "Globale", 2)
                End If
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg007"), UtilBase.FormatPointUnits(
                                MainReferenceSystem.Origin, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), 2)
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg008") & s0, MainReferenceSystem.DirX.GetString(BaseMain.ExecutionMode <> 2), 2)
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg009") & s1, MainReferenceSystem.DirY.GetString(BaseMain.ExecutionMode <> 2), 2)
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg010") & s2, MainReferenceSystem.DirZ.GetString(BaseMain.ExecutionMode <> 2), 2)
            Else
                If BaseMain.ExecutionMode = 2 Then
                    lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg011"), MainReferenceSystem.Parent.Name, 2)
                    lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg012"), UtilBase.FormatPointUnits(
                        MainReferenceSystem.Origin, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), 2)
                    lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg013") & s0, MainReferenceSystem.DirX.GetString(), 2)
                    lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg014") & s1, MainReferenceSystem.DirY.GetString(), 2)
                    lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg015") & s2, MainReferenceSystem.DirZ.GetString(), 2)
                    lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg016"), "Globale", 2)
                End If
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg017"), UtilBase.FormatPointUnits(
                    MainReferenceSystem.GlobalOrigin, DimensionalFiguresLibrary.dfLen, model.CurrentUnits), 2)
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg018") & s0, MainReferenceSystem.GlobalX().GetString(BaseMain.ExecutionMode <> 2), 2)
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg019") & s1, MainReferenceSystem.GlobalY().GetString(BaseMain.ExecutionMode <> 2), 2)
                lst.AddShowItem(Language.GetFromDictionary("Element", "Element_Msg020") & s2, MainReferenceSystem.GlobalZ().GetString(BaseMain.ExecutionMode <> 2), 2)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same content for a GBox, with two differences. An element with no reference system gets one
    ''' message item and the method returns. A Frame always lists both local and global values
    ''' regardless of execution mode, then returns before the wall and parent branches.
    ''' </summary>
    Public Sub AddDirectionProps(ByVal lst As Res3dm.GBox, Optional ByVal LocalAxesNumbers As Boolean = False)
        Dim s0 As String, s1 As String, s2 As String
        If LocalAxesNumbers Then
            s0 = "1" : s1 = "2" : s2 = "3"
        Else
            s0 = "X" : s1 = "Y" : s2 = "Z"
        End If
        lst.AddGroup(Language.GetFromDictionary("Element", "Element_Msg021"), "")
        If MainReferenceSystem Is Nothing Then
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg022"), Language.GetFromDictionary("Element", "Element_Msg023"), True)
            Exit Sub
        End If
        If TypeOf Me Is Frame Then
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg031"),
                        UtilBase.FormatPointUnits(MainReferenceSystem.Origin, DimensionalFiguresLibrary.dfLen,
                        model.CurrentUnits), True)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg032") & s0, MainReferenceSystem.DirX.GetString, False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg033") & s1, MainReferenceSystem.DirY.GetString, False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg034") & s2, MainReferenceSystem.DirZ.GetString, False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg035"), "Globale", True)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg036"),
                        UtilBase.FormatPointUnits(MainReferenceSystem.GlobalOrigin, DimensionalFiguresLibrary.dfLen,
                        model.CurrentUnits), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg037") & s0, MainReferenceSystem.GlobalX().GetString(BaseMain.ExecutionMode <> 2), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg038") & s1, MainReferenceSystem.GlobalY().GetString(BaseMain.ExecutionMode <> 2), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg039") & s2, MainReferenceSystem.GlobalZ().GetString(BaseMain.ExecutionMode <> 2), False)
            Exit Sub
        End If
        If BelongsTo = BelongsToType.TheWall Then
            Dim a3 As Node = GetAsWallElement().OriginNode()
            ' Str puts a leading space before positive numbers, so Trim turns Str(12) = " 12" into
            ' "12".
            If Not a3 Is Nothing Then lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg024"), Trim(Str(a3.Id)), False)
        End If
        If MainReferenceSystem.Parent Is Nothing Then
            If BaseMain.ExecutionMode = 2 Then
                lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg025"), "", False)
            End If
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg026"),
                        UtilBase.FormatPointUnits(MainReferenceSystem.Origin, DimensionalFiguresLibrary.dfLen,
                        model.CurrentUnits), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg027") & s0, MainReferenceSystem.DirX.GetString(BaseMain.ExecutionMode <> 2), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg028") & s1, MainReferenceSystem.DirY.GetString(BaseMain.ExecutionMode <> 2), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg029") & s2, MainReferenceSystem.DirZ.GetString(BaseMain.ExecutionMode <> 2), False)
        Else
            If BaseMain.ExecutionMode = 2 Then
                lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg030") & MainReferenceSystem.Parent.Name, "", False)
                lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg031"),
                            UtilBase.FormatPointUnits(MainReferenceSystem.Origin, DimensionalFiguresLibrary.dfLen,
                            model.CurrentUnits), True)
                lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg032") & s0, MainReferenceSystem.DirX.GetString, False)
                lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg033") & s1, MainReferenceSystem.DirY.GetString, False)
                lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg034") & s2, MainReferenceSystem.DirZ.GetString, False)
                lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg035"), "Globale", True)
            End If
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg036"),
                        UtilBase.FormatPointUnits(MainReferenceSystem.GlobalOrigin, DimensionalFiguresLibrary.dfLen,
                        model.CurrentUnits), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg037") & s0, MainReferenceSystem.GlobalX().GetString(BaseMain.ExecutionMode <> 2), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg038") & s1, MainReferenceSystem.GlobalY().GetString(BaseMain.ExecutionMode <> 2), False)
            lst.AddItem(Language.GetFromDictionary("Element", "Element_Msg039") & s2, MainReferenceSystem.GlobalZ().GetString(BaseMain.ExecutionMode <> 2), False)
        End If
    End Sub
    ''' <summary>
    ''' Base refuses removal: unless Silent is set, it only shows the cannot-erase message and
    ''' changes nothing.
    ''' </summary>
    Public Overridable Sub Remove(Optional ByVal Silent As Boolean = False)
        If Not Silent Then ShowMessage.CustomBoxMsgs("Element_noeraseelement", MsgBoxStyle.OkOnly, "3DMacro")
    End Sub

    ''' <summary>
    ''' ToString is ElementName, so list texts and GetWallName show the type name plus the id.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return ElementName()
    End Function

    Public Overridable Function IsSelectedExtended() As Boolean
        Return Selected
    End Function

    Public Overridable Function GetElementClassification() As String
        Return ""
    End Function

    ''' <summary>
    ''' Gray is the fallback for the default, format and load colours at this level.
    ''' </summary>
    Public Overridable Function GetDefaultColor() As Color
        Return Color.Gray
    End Function

    Public Overridable Function GetFormatColor() As Color
        Return Color.Gray
    End Function

    Public Overridable Function GetFormatType() As formatType
        Return formatType.Nothing_
    End Function

    Public Overridable Function GetLoadColor() As Color
        Return Color.Gray
    End Function

    Public Overridable Function GetSearchKeys() As String
        Return ""
    End Function

    Public Overridable Function getRelevantZ() As Single
        Return 0
    End Function

    ''' <summary>
    ''' Returns Nothing when no data has been added yet, without creating the collection.
    ''' </summary>
    Public Function GetThirdPartyData(ByVal tpm As ThirdPartyModel) As ThirdPartyData
        If ThirdPartyData Is Nothing Then Return Nothing
        Return ThirdPartyData.Find(tpm)
    End Function

    ''' <summary>
    ''' On first use, creates the collection with this element as owner, then adds the data; any
    ''' handling of duplicates is up to ThirdPartyDataCollection.Add.
    ''' </summary>
    Public Sub AddThirdPartyData(ByVal data As ThirdPartyData)
        If ThirdPartyData Is Nothing Then ThirdPartyData = New ThirdPartyDataCollection(Me)
        ThirdPartyData.Add(data)
    End Sub

    ''' <summary>
    ''' Called by the base UpdatePolygons; each custom plane recomputes its own polygon.
    ''' </summary>
    Public Sub UpdateCustomPlanesPolygons()
        If Not CustomPlanes Is Nothing Then
            Dim cp As CustomPlane
            For Each cp In CustomPlanes
                cp.UpdatePolygons()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Draws each custom plane's polygon with RenderFillings through model.UI.DXView. With no
    ''' planes, nothing is drawn and model.UI is not touched.
    ''' </summary>
    Public Sub DrawCustomPlanes()
        If Not CustomPlanes Is Nothing Then
            For Each cp As CustomPlane In CustomPlanes
                With model.UI.DXView
                    .drawPolygon(cp.Polygon, MainModelDrawer.DrawingModeType.RenderFillings, True)
                End With
            Next
        End If
    End Sub
End Class
