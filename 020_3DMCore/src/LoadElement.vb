' Models one load applied to a wall element inside a load combo. It stores the global components
' X, Y, Z, the matching local components, and a polar form (magnitude and three angles). It also
' stores a distribution, an optional node with its joint number, and at most one source among a
' body, a simple body or a line load. The constructors fill these values, derive the polar form
' through CalculatePolar, and build attached drawings for Joint and Uniform loads. Serialize
' writes tagged binary records that end with the displacement tag. inSerialize reads them back,
' resolves the element and source from their stored indices, and then calls postInSerialize to
' rebuild the drawings.
Imports TVComplex = BaseLyr.Complex
Imports System.Math
Imports System.IO
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Res3dm
Imports TVM = BaseLyr.Matrix
Imports TVV = BaseLyr.Vector3F
Imports ThemeManagementUI
Imports lang3dm

Public Class LoadElement
    Inherits ComplementaryElement
    ''' <summary>
    ''' Group ids passed to lst.AddGroup in ShowProps: Props is 1, Application is 2 and Value is 3.
    ''' The local-components and polar groups are added with id 0 instead.
    ''' </summary>
    Enum PropertyBoxGroup
        Props = 1
        Application = Props + 1
        Value = Application + 1
        MAXNUM = Application
    End Enum
    ''' <summary>
    ''' Item ids numbered consecutively from 1 (Distribution) to 8 (Node).
    ''' </summary>
    Enum PropertyBoxItem
        Distribution = 1
        Type = Distribution + 1
        X = Type + 1
        Y = X + 1
        Z = Y + 1
        Combo = Z + 1
        Element = Combo + 1
        Node = Element + 1
    End Enum

    ''' <summary>
    ''' Tag bytes for the binary format, numbered 1 to 28 because each one is the previous plus one.
    ''' Inserting a constant in the middle would shift every later code and change how files already
    ''' written are read, so new tags belong after BFILE_CONDITION_INFO.
    ''' </summary>
    Private Const BFILE_DUMMY As Byte = 1
    Private Const BFILE_ELEMIDX As Byte = BFILE_DUMMY + 1
    Private Const BFILE_ELEMWALL As Byte = BFILE_ELEMIDX + 1
    Private Const BFILE_ELEMTYPE As Byte = BFILE_ELEMWALL + 1
    Private Const BFILE_DISTRIBUTION As Byte = BFILE_ELEMTYPE + 1
    Private Const BFILE_NODE As Byte = BFILE_DISTRIBUTION + 1
    Private Const BFILE_JOINT As Byte = BFILE_NODE + 1
    ''' <summary>
    ''' Value 8. This tag is both a field and the end marker: Serialize writes it last, and
    ''' inSerialize leaves its read loop as soon as it meets it and then reads the boolean.
    ''' </summary>
    Private Const BFILE_DISPLACEMENT As Byte = BFILE_JOINT + 1
    Private Const BFILE_X As Byte = BFILE_DISPLACEMENT + 1
    Private Const BFILE_Y As Byte = BFILE_X + 1
    Private Const BFILE_Z As Byte = BFILE_Y + 1
    Private Const BFILE_XLOC As Byte = BFILE_Z + 1
    Private Const BFILE_YLOC As Byte = BFILE_XLOC + 1
    Private Const BFILE_ZLOC As Byte = BFILE_YLOC + 1
    Private Const BFILE_MAGNITUDE As Byte = BFILE_ZLOC + 1
    Private Const BFILE_ANGLEXY As Byte = BFILE_MAGNITUDE + 1
    Private Const BFILE_ANGLEYZ As Byte = BFILE_ANGLEXY + 1
    Private Const BFILE_ANGLEXZ As Byte = BFILE_ANGLEYZ + 1
    Private Const BFILE_SOURCEIDX As Byte = BFILE_ANGLEXZ + 1
    Private Const BFILE_SOURCEWALL As Byte = BFILE_SOURCEIDX + 1 ': RVLT4.1.12
    Private Const BFILE_SOURCETYPE As Byte = BFILE_SOURCEWALL + 1
    Private Const BFILE_SOURCE_SIMPLEBODY_IDX As Byte = BFILE_SOURCETYPE + 1 ':RVLT4.1.12
    Private Const BFILE_SOURCE_SIMPLEBODY_PARENT_IDX As Byte = BFILE_SOURCE_SIMPLEBODY_IDX + 1 ':RVLT4.1.12
    Private Const BFILE_SOURCE_LINELOAD_IDX As Byte = BFILE_SOURCE_SIMPLEBODY_PARENT_IDX + 1
    Private Const BFILE_LOADTYPE As Byte = BFILE_SOURCE_LINELOAD_IDX + 1 '.09.02
    Private Const BFILE_ENABLEECCENTRICITY As Byte = BFILE_LOADTYPE + 1
    Private Const BFILE_ENABLEBOTH As Byte = BFILE_ENABLEECCENTRICITY + 1 'new Rel11.2.03
    Private Const BFILE_CONDITION_INFO As Byte = BFILE_ENABLEBOTH + 1

    '< Combo
    Public Combo As LoadCombo
    '< Wall Element
    Public Element As WallElement
    '< Distribution
    Public Distribution As Model.LoadDistributionType
    '< Source body (or Nothing) in case Distribution = 1,2 (ORIGINAL)
    Public SourceBody As Body
    '< Source SimpleBody (or Nothing) in case Distribution = 1,2 (ORIGINAL)
    Public SourceSimpleBody As SimpleBody
    '< Source LineLoad (or Nothing) in case Distribution = 1,2 (ORIGINAL)
    Public SourceLineLoad As LineLoad


    ''' <summary>
    ''' Backing fields for DeltaX and DeltaY. No constructor sets them and Serialize does not write
    ''' them, so they start at 0 and are not kept across save and load.
    ''' </summary>
    Private DeltaX_ As Single
    Private DeltaY_ As Single

    ''' <summary>
    ''' Set to True by every constructor unless the caller passes otherwise, and saved under
    ''' BFILE_ENABLEECCENTRICITY.
    ''' </summary>
    Public EnableEccentricity As Boolean

    ''' <summary>
    ''' Only inSerialize assigns this, so a load built by a constructor keeps the Boolean default
    ''' False until a file sets it.
    ''' </summary>
    Public EnableBoth As Boolean
    ''' <summary>
    ''' Node a cui è applicato in caso di carico concentrato su nodo (distribution.Jont)
    ''' </summary>
    ''' <remarks></remarks>
    Public Node As Node
    ''' <summary>
    ''' LoadJoint -> it represents the collaboration factor between the n.th local element e and the load 
    ''' POSSIBLE INCONGRUENCES !!!
    ''' </summary>
    ''' <remarks></remarks>
    Public Joint As Integer  ': RVLT4.0.21
    ''' <summary>
    ''' Displacement flag is true whether the disaplacement are given
    ''' </summary>
    ''' <remarks></remarks>
    Public Displacement As Boolean  ': RVLT4.0.21
    ''' <summary>
    ''' Load type: forces or displacement (<c>LoadTypeEnum.ForceOrDisplacement</c>), or moments or rotations (<c>LoadTypeEnum.MomentOrRotation</c>)
    ''' </summary>
    ''' <remarks></remarks>
    Public LoadType As LoadTypeEnum  '.09.02
    ''' <summary>
    ''' return the load type
    ''' </summary>
    ''' <remarks></remarks>
    Enum LoadTypeEnum
        ''' <summary>
        ''' ForceOrDisplacement is 0 and MomentOrRotation is 1. The value is stored as CInt under
        ''' BFILE_LOADTYPE, so reordering these members would change the meaning of saved files.
        ''' </summary>
        ForceOrDisplacement
        MomentOrRotation
    End Enum
    '< X component in global coordinates (or concentrated value in case of concentrated load)
    Public X As Single
    '< Y component in global coordinates (or concentrated value in case of concentrated load)
    Public Y As Single
    '< Z component in global coordinates (or concentrated value in case of concentrated load)
    Public Z As Single
    '< X component in local coordinates (or concentrated value in case of concentrated load)
    Public Xloc As Single
    '< Y component in local coordinates (or concentrated value in case of concentrated load)
    Public Yloc As Single
    '< Z component in local coordinates (or concentrated value in case of concentrated load)
    Public Zloc As Single
    '< Magnitude derived from global components
    Public Magnitude As Single
    '< Angle (in radians) between global X-axis and load projection on global XY-plane
    Public AngleXY As Single
    '< Angle (in radians) between global Y-axis and load projection on global YZ-plane
    Public AngleYZ As Single
    '< Angle (in radians) between global X-axis and load projection on global XZ-plane
    Public AngleXZ As Single


    ''' <summary>
    ''' Type filters for meshes, frames and nodes, created afresh by each of the three constructors.
    ''' </summary>
    Private FaceFilter As ElementTypeFilter
    Private FrameFilter As ElementTypeFilter
    Private NodeFilter As ElementTypeFilter
    ''' <summary>
    ''' The first two constructors default this to -1 and the blank constructor leaves it at 0.
    ''' Serialize always writes it, whatever its value.
    ''' </summary>
    Public ConditionInfo As Integer

    ''' <summary>
    ''' Creates a new LoadElement.
    ''' </summary>
    ''' <param name="cmb">The <c>LoadCombo</c> to which this <c>LoadElement</c> belongs.</param>
    ''' <param name="el">The WallElement which this LoadElement refers to.</param>
    ''' <param name="distr">The distrinution type: Concentrated (on Joint), Uniform, Diagonal</param>
    ''' <param name="disp">Whether the defined values are Displacement. If not true Moment</param>
    ''' <param name="m">Parent model.</param>
    ''' <param name="x0">Concentrated value or X component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <param name="y0">Concentrated value or Y component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <param name="z0">Concentrated value or Z component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <param name="x0loc">Concentrated value or X component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <param name="y0loc">Concentrated value or Y component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <param name="z0loc">Concentrated value or Z component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <remarks></remarks>
    Sub New(ByVal cmb As LoadCombo, ByVal el As WallElement, ByVal distr As Model.LoadDistributionType, ByVal n As Node, ByVal disp As Boolean, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x0loc As Single, ByVal y0loc As Single, ByVal z0loc As Single, ByVal m As Model, Optional ByVal loadtype_ As LoadTypeEnum = LoadTypeEnum.ForceOrDisplacement, Optional ByVal enable_eccentricity As Boolean = True, Optional ByVal condition_info As Integer = -1)
        ' Takes both global and local components exactly as given, without calling UpdateLocals,
        ' so the caller is responsible for keeping the two sets consistent. el must not be
        ' Nothing, because CalculatePolar reads Element.Id.
        Combo = cmb
        ConditionInfo = condition_info

        Element = el
        Distribution = distr
        ' Node and Joint are kept only for a Joint distribution. Every other distribution clears
        ' them, so a node passed with a Uniform load is dropped.
        If Distribution = Model.LoadDistributionType.Joint Then
            Node = n

            If Node Is Nothing Then
                Joint = 0
            Else
                ' Joint is FindNode's result plus one, making it 1-based. A node found at position
                ' 2 gives Joint 3, while a result of -1 gives 0, which is the same value used when
                ' there is no node.
                Joint = Element.FindNode(Node) + 1
            End If
        Else
            Node = Nothing
            Joint = 0
        End If

        Displacement = disp
        LoadType = loadtype_  '.09.02
        EnableEccentricity = enable_eccentricity
        X = x0
        Y = y0
        Z = z0
        Xloc = x0loc
        Yloc = y0loc
        Zloc = z0loc
        model = m
        ' The polar values are computed from the global X, Y, Z only, after those fields have been
        ' assigned.
        CalculatePolar()
        Selected = False


        ' Only Joint loads get an arrow with text, and Uniform loads get an empty drawings
        ' container. Any other distribution leaves AttachedDrawings as it was.
        Select Case Distribution
            Case Model.LoadDistributionType.Joint
                AttachedDrawings = New ElementAttachedDrawings(model, Me)
                AttachedDrawings.InitArrowFace(Polygon.WhatsInSourceElementType.ElementDrawing, Color.Yellow, Color.Black, True)
                AttachedDrawings.InitText()
            Case Model.LoadDistributionType.Uniform 'A Diagonal not in DB
                AttachedDrawings = New ElementAttachedDrawings(model, Me)
        End Select


        FaceFilter = New ElementTypeFilter(ElementType.Mesh)
        FrameFilter = New ElementTypeFilter(ElementType.Frame)
        NodeFilter = New ElementTypeFilter(ElementType.Node)

        SourceBody = Nothing
        SourceSimpleBody = Nothing
        SourceLineLoad = Nothing
    End Sub

    ''' <summary>
    ''' Creates a new LoadElement.
    ''' </summary>
    ''' <param name="cmb">The <c>LoadCombo</c> to which this <c>LoadElement</c> belongs.</param>
    ''' <param name="el">The WallElement which this LoadElement refers to.</param>
    ''' <param name="distr">The distrinution type: Concentrated (on Joint), Uniform, Diagonal</param>
    ''' <param name="disp">Whether the defined values are Displacement. If not true Moment</param>
    ''' <param name="m">Parent model.</param>
    ''' <param name="x0">Concentrated value or X component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <param name="y0">Concentrated value or Y component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <param name="z0">Concentrated value or Z component of local uniformly distributed load (x0 if Distribution uniform or diagonal).</param>
    ''' <remarks></remarks>
    Sub New(ByVal cmb As LoadCombo, ByVal el As WallElement, ByVal distr As Model.LoadDistributionType, ByVal n As Node, ByVal disp As Boolean, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal m As Model, Optional ByVal loadtype_ As LoadTypeEnum = LoadTypeEnum.ForceOrDisplacement, Optional ByVal enable_eccentricity As Boolean = True, Optional ByVal condition_info As Integer = -1)

        ' Takes global components only; the local components are derived afterwards by
        ' UpdateLocals. For a node load, the joint lookup also handles compound bodies and shows a
        ' warning when the node cannot be placed.
        Combo = cmb
        ConditionInfo = condition_info

        Element = el
        Distribution = distr
        EnableEccentricity = enable_eccentricity

        If Distribution = Model.LoadDistributionType.Joint Then
            Node = n

            If Node Is Nothing Then
                Joint = 0
            Else
                ' For a compound body, Joint becomes the node's 1-based position inside the first
                ' simple body that contains it, not a position within the compound body itself.
                If Element.Type = ElementType.CompoundBody Then ': Rel11.1.14
                    If CType(Element, CompoundBody).Elements.Count > 0 Then ': Rel11.0.03
                        Dim i As Integer = 0 ': Rel11.0.03
                        ' Joint has not been assigned yet in this constructor, so it starts at the
                        ' Integer default of 0. The loop stops at the first simple body whose
                        ' search returns a non-negative index.
                        While Joint = 0 AndAlso i < CType(Element, CompoundBody).Elements.Count
                            ' A node with exactly one corresponding computational node is looked
                            ' up by that computational node. Otherwise the node itself is searched
                            ' in the body's full node list.
                            If Node.CorrespondingComputationalNodes.Count = 1 Then
                                Joint = CType(Element, CompoundBody).Elements.SimpleBodyCollection(i).FindFullListComputationalNode _
                                                        (Node.CorrespondingComputationalNodes.NodeCollection(0)) + 1
                            Else
                                Joint = CType(Element, CompoundBody).Elements.SimpleBodyCollection(i).FindFullListNode(Node) + 1
                            End If


                            i = i + 1
                        End While
                        If Joint = 0 AndAlso i >= CType(Element, CompoundBody).Elements.Count Then
                        End If
                    Else
                        ' A compound body with no simple bodies cannot hold the node, so the user
                        ' is warned and Joint stays 0 while Node keeps the given node.
                        ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("LoadElement", "LoadElement_Msg001"), MsgBoxStyle.Exclamation, "3DMacro " & CType(Element, CompoundBody).ToString(), False, False, -1)
                        Joint = 0
                    End If ': Rel11.0.03

                Else
                    ' Same 1-based conversion as in the first constructor. When the result is 0
                    ' the user is warned, but Node is still kept.
                    Joint = Element.FindNode(Node) + 1

                    If Joint = 0 Then
                        ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("LoadElement", "LoadElement_Msg002"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    End If
                End If

            End If
        Else
            Node = Nothing
            Joint = 0
        End If

        Displacement = disp  ': RVLT4.0.21
        LoadType = loadtype_  '.09.02
        X = x0
        Y = y0
        Z = z0
        ' UpdateLocals depends only on Element and X, Y, Z, so it can run before model is
        ' assigned.
        UpdateLocals()
        model = m
        CalculatePolar()
        Selected = False


        Select Case Distribution
            Case Model.LoadDistributionType.Joint
                AttachedDrawings = New ElementAttachedDrawings(model, Me)
                AttachedDrawings.InitArrowFace(Polygon.WhatsInSourceElementType.ElementDrawing, Color.Yellow, Color.Black, True)
                AttachedDrawings.InitText()
            Case Model.LoadDistributionType.Uniform
                AttachedDrawings = New ElementAttachedDrawings(model, Me)
        End Select


        FaceFilter = New ElementTypeFilter(ElementType.Mesh)
        FrameFilter = New ElementTypeFilter(ElementType.Frame)
        NodeFilter = New ElementTypeFilter(ElementType.Node)

        SourceBody = Nothing
        SourceSimpleBody = Nothing
        SourceLineLoad = Nothing
    End Sub

    ''' <summary>
    ''' This is the blank instance filled by inSerialize. Files without a BFILE_LOADTYPE tag
    ''' keep ForceOrDisplacement, the other constructors' default. ConditionInfo stays 0 rather
    ''' than -1 unless the file carries it.
    ''' No drawings are made until postInSerialize runs.
    ''' </summary>
    Sub New(ByVal cmb As LoadCombo, ByVal m As Model)
        Combo = cmb


        model = m
        Selected = False
        Element = Nothing
        Distribution = Model.LoadDistributionType.Joint
        Node = Nothing
        Joint = 0
        Displacement = False  ': RVLT4.0.21
        LoadType = LoadTypeEnum.ForceOrDisplacement  '.09.02
        EnableEccentricity = True
        X = 0
        Y = 0
        Z = 0
        Xloc = 0
        Yloc = 0
        Zloc = 0

        FaceFilter = New ElementTypeFilter(ElementType.Mesh)
        FrameFilter = New ElementTypeFilter(ElementType.Frame)
        NodeFilter = New ElementTypeFilter(ElementType.Node)

        SourceBody = Nothing
        SourceSimpleBody = Nothing
        SourceLineLoad = Nothing
    End Sub

    ''' <summary>
    ''' Clears all three source fields first, so after this call at most one source is set, or none
    ''' when e is Nothing. Any element type other than line load, simple body or body raises runtime
    ''' error 200, and in that case the sources stay cleared.
    ''' </summary>
    Public Sub SetSource(e As Element)
        SourceBody = Nothing
        SourceSimpleBody = Nothing
        SourceLineLoad = Nothing

        If e IsNot Nothing Then
            If e.Type = ElementType.LineLoad Then ': RVLT4.1.10
                SetSourceLine(e)
            ElseIf e.Type = ElementType.SimpleBody Then ': RVLT4.1.12
                SetSourceSimpleBody(e)
            ElseIf e.Type = ElementType.Body Then ': RVLT4.1.12
                SetSourceBody(e) ': RVLT4.1.10
            Else
                Error 200
            End If

        End If
    End Sub

    ''' <summary>
    ''' Assigns only this one field and leaves the other two sources as they are. When more than one
    ''' is set, ShowProps and Serialize use the body first, then the simple body, then the line
    ''' load.
    ''' </summary>
    Public Sub SetSourceBody(b As Body)
        SourceBody = b
    End Sub

    Public Sub SetSourceSimpleBody(b As SimpleBody)
        SourceSimpleBody = b
    End Sub

    Public Sub SetSourceLine(ll As LineLoad) ': RVLT4.1.10
        SourceLineLoad = ll
    End Sub

    ''' <summary>
    ''' Rebuilds the same drawings the other constructors make, using the Distribution value read
    ''' from the file.
    ''' </summary>
    Private Sub postInSerialize()
        Select Case Distribution
            Case Model.LoadDistributionType.Joint
                AttachedDrawings = New ElementAttachedDrawings(model, Me)
                AttachedDrawings.InitArrowFace(Polygon.WhatsInSourceElementType.ElementDrawing, Color.Yellow, Color.Black, True)
                AttachedDrawings.InitText()
            Case Model.LoadDistributionType.Uniform ': RVLT4.1.18
                AttachedDrawings = New ElementAttachedDrawings(model, Me)
        End Select
    End Sub

    ''' <summary>
    ''' Recomputes Xloc, Yloc, Zloc from the global X, Y, Z, and must be called again after the
    ''' globals change. When the element has no main reference system, the local components equal
    ''' the global ones, so (1, 2, 3) gives locals of (1, 2, 3).
    ''' </summary>
    Public Sub UpdateLocals() 'RVLT4.0.02
        If Element.MainReferenceSystem Is Nothing Then
            Xloc = X
            Yloc = Y
            Zloc = Z
        Else
            ' Converts the global vector into the element's reference system through
            ' ConvertDispFromGlobal.
            Dim v As New TVV(Element.MainReferenceSystem.ConvertDispFromGlobal(New TVV(X, Y, Z)))
            Xloc = v.x : Yloc = v.y : Zloc = v.z
        End If
    End Sub

    ''' <summary>
    ''' Computes the Polar information, valid only for concentrated load
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CalculatePolar()
        ' Magnitude is the Euclidean norm: X=3, Y=4, Z=0 gives 5. Each angle is the Atan of a
        ' component ratio, so it lies within -π/2 to π/2, and (3, 4) and (-3, -4) both give
        ' AngleXY ≈ 0.927.
        Dim xc As Integer = Element.Id
        Magnitude = CSng(Sqrt(X ^ 2 + Y ^ 2 + Z ^ 2))

        'X-Y
        If X = 0 Then
            ' With X zero the ratio cannot be taken, so the angle becomes π/2 times the sign of
            ' the other component. X=0, Y=-2 gives AngleXY = -π/2, and a zero component gives 0.
            AngleXY = CSng(Sign(Y) * PI / 2)
            AngleXZ = CSng(Sign(Z) * PI / 2)
        Else
            AngleXY = CSng(Atan(Y / X))
            AngleXZ = CSng(Atan(Z / X))
        End If

        'Y-Z
        If Y = 0 Then
            ' Same rule for the YZ angle. For example, X=3, Y=4, Z=0 gives AngleYZ = Atan(0/4) =
            ' 0.
            AngleYZ = CSng(Sign(Z) * PI / 2)
        Else
            AngleYZ = CSng(Atan(Z / Y))
        End If
    End Sub

    ''' <summary>
    ''' Fills the property list inside BeginUpdate/EndUpdate with five groups: source, application,
    ''' global values, local values and polar values. Each group is finalised by RealisePref before
    ''' the next one is added.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)
        Dim g As cEditableGroup
        g = lst.AddGroup(Language.GetFromDictionary("LoadElement", "LoadElement_Msg003"), PropertyBoxGroup.Props, Nothing)              ': NEW 

        lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg004"), Language.GetFromDictionary("LoadElement", "LoadElement_Msg005"), 9)

        ' The source rows follow the same priority as Serialize: body, then simple body, then line
        ' load. No source rows appear when all three are Nothing.
        If IsNothing(SourceBody) Then
            If IsNothing(SourceSimpleBody) Then ': Rel21.2.16
                If Not SourceLineLoad Is Nothing Then            ': LINELOAD - Rel21.2 
                    lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg006"), Language.GetFromDictionary("LoadElement", "LoadElement_Msg007"), 9)
                    lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg008"), SourceLineLoad.GetDescription(), 9)
                End If
            Else
                lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg009"), Language.GetFromDictionary("LoadElement", "LoadElement_Msg010"), 9)
                lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg011"), SourceSimpleBody.ElementName(False), 9)

            End If
        Else
            lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg012"), Language.GetFromDictionary("LoadElement", "LoadElement_Msg013"), 9)                               ': calcocomposto: condizione aggiunta per distinguere il caso di COMPBODY
            lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg014"), SourceBody.ElementName(False), 9)
        End If
        g.RealisePref()

        Dim g1 As cEditableGroup = lst.AddGroup(Language.GetFromDictionary("LoadElement", "LoadElement_Msg015"), PropertyBoxGroup.Application, Nothing)              ': NEW 
        lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg016"), DistributionString(-1), 9)
        ' A Joint load links both the element and the node and shows the 1-based joint number.
        ' Other distributions link only the element.
        If Distribution = Model.LoadDistributionType.Joint Then
            lst.AddElementLinkItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg017"), Element, 0, -1, Nothing)
            If Node Is Nothing Then
                lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg018"), Language.GetFromDictionary("LoadElement", "LoadElement_Msg019"), 1)
            Else
                lst.AddElementLinkItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg020"), Node, 0, -1, Nothing)
                lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg021"), Trim(Str(Joint)), 1)
            End If

        Else
            lst.AddElementLinkItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg022"), Element, 0, -1, Nothing)
        End If
        g1.RealisePref()

        Dim g2 As cEditableGroup = lst.AddGroup(Language.GetFromDictionary("LoadElement", "LoadElement_Msg023"), PropertyBoxGroup.Value, Nothing)              ': NEW 
        lst.AddShowItem("X", BaseLyr.UtilBase.FormatStd(X), 9)
        lst.AddShowItem("Y", BaseLyr.UtilBase.FormatStd(Y), 9)
        lst.AddShowItem("Z", BaseLyr.UtilBase.FormatStd(Z), 9)
        g2.RealisePref()

        ' The local-components and polar groups are added with group id 0 rather than a
        ' PropertyBoxGroup value.
        Dim g3 As cEditableGroup = lst.AddGroup(Language.GetFromDictionary("LoadElement", "LoadElement_Msg024"), 0, Nothing)              ': NEW 
        lst.AddShowItem("X", BaseLyr.UtilBase.FormatStd(Xloc), 9)
        lst.AddShowItem("Y", BaseLyr.UtilBase.FormatStd(Yloc), 9)
        lst.AddShowItem("Z", BaseLyr.UtilBase.FormatStd(Zloc), 9)
        g3.RealisePref()

        Dim g4 As cEditableGroup = lst.AddGroup(Language.GetFromDictionary("LoadElement", "LoadElement_Msg025"), 0, Nothing)              ': NEW 
        lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg026"), BaseLyr.UtilBase.FormatStd(Magnitude), 9)
        lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg027"), BaseLyr.UtilBase.FormatStd(AngleXY), 9)
        lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg028"), BaseLyr.UtilBase.FormatStd(AngleXZ), 9)
        lst.AddShowItem(Language.GetFromDictionary("LoadElement", "LoadElement_Msg029"), BaseLyr.UtilBase.FormatStd(AngleYZ), 9)
        g4.RealisePref()
        lst.EndUpdate()
    End Sub


    Public Overloads Overrides ReadOnly Property Type() As Integer
        Get
            Return ElementType.LoadElement ': RVLT4.1.00
        End Get
    End Property

    ''' <summary>
    ''' With the default v = -1, or any other negative value, the load's own Distribution is used.
    ''' </summary>
    Public Function DistributionString(Optional ByVal v As Int32 = -1) As String
        If v < 0 Then v = Me.Distribution
        Select Case v
            Case Model.LoadDistributionType.Joint
                DistributionString = Language.GetFromDictionary("LoadElement", "LoadElement_Msg030")
            Case Model.LoadDistributionType.Uniform
                DistributionString = Language.GetFromDictionary("LoadElement", "LoadElement_Msg031")
            ' Any value other than Joint or Uniform gets the third text.
            Case Else
                DistributionString = Language.GetFromDictionary("LoadElement", "LoadElement_Msg032")
        End Select
    End Function
    'Se sta in una parete ritorna Parete.Show
    Function IsInAWallToShow() As Object
        ' An element belonging to the model reports the Show flag of wall 0, and one belonging to
        ' a wall reports its own wall's flag. Any other owner returns True.
        If Me.Element.BelongsTo = _3DMCore.Element.BelongsToType.TheModel Then
            Return model.Elements.Walls.WallCollection(0).Show
        ElseIf Me.Element.BelongsTo = _3DMCore.Element.BelongsToType.TheWall Then
            Return Me.Element.GetAsWallElement().Wall.Show
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Maps Displacement to 1 or 0.
    ''' </summary>
    Private Function displacementToInteger() As Integer
        If Displacement = True Then
            displacementToInteger = 1
        Else
            displacementToInteger = 0
        End If
    End Function
    Public Overrides Function ElementIdString() As String

    End Function
    ''' <summary>
    ''' Writes a tag before each value, in an order that inSerialize does not rely on, except that
    ''' BFILE_DISPLACEMENT must stay last. The element must be Nothing or belong to a wall.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As FileStream) ': NEW 4.1

        ' With no element, -1 is written for index, wall and type. inSerialize treats those -1
        ' values as missing and falls back to default indices.
        If Element Is Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMIDX, -1)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMWALL, -1)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMTYPE, -1)
        ElseIf Element.BelongsTo = _3DMCore.Element.BelongsToType.TheWall Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMIDX, Element.GetAsWallElement().WallIndex)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMWALL, Element.GetAsWallElement().Wall.ModelIndex)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ELEMTYPE, Element.Type)
        Else
            ' Elements that belong to anything other than a wall cannot be located by wall index,
            ' so saving them raises runtime error 200.
            Error 200
        End If

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DISTRIBUTION, CInt(Distribution))
        ' Node and Joint are written only for Joint loads, and the node only when present. NODE
        ' comes before JOINT, so on reading a Joint of 0 can still clear the node.
        If Distribution = Model.LoadDistributionType.Joint Then
            If Node IsNot Nothing Then
                BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_NODE, Node.ModelIndex) ': Rel21.2.19
            End If
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_JOINT, Joint)
        End If

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_LOADTYPE, CInt(LoadType))  '9.02
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ENABLEECCENTRICITY, EnableEccentricity)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ENABLEBOTH, EnableBoth)

        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_X, X)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Y, Y)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_Z, Z)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_XLOC, Xloc)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_YLOC, Yloc)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ZLOC, Zloc)
        ' The polar values are saved as stored, and inSerialize takes them from the file without
        ' recomputing them.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_MAGNITUDE, Magnitude)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ANGLEXY, AngleXY)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ANGLEYZ, AngleYZ)
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_ANGLEXZ, AngleXZ)
        ' Only the first non-empty source is written, checked in the order body, simple body, line
        ' load.
        If SourceBody IsNot Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOURCEIDX, SourceBody.GetAsWallElement().WallIndex)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOURCEWALL, SourceBody.GetAsWallElement().Wall.ModelIndex)
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOURCETYPE, SourceBody.Type)
        ElseIf SourceSimpleBody IsNot Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOURCE_SIMPLEBODY_PARENT_IDX, SourceSimpleBody.CBody.WallIndex) 'RVLT4.1.12
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOURCE_SIMPLEBODY_IDX, SourceSimpleBody.Index())
        ElseIf SourceLineLoad IsNot Nothing Then
            BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_SOURCE_LINELOAD_IDX, SourceLineLoad.Index()) ': RVLT4.1.10 ': RVLT4.1.11
        End If

        ' Always written; a file without this tag leaves ConditionInfo at the blank constructor's
        ' 0.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_CONDITION_INFO, ConditionInfo)

        ' Must stay the final record: inSerialize stops on this tag and then reads Displacement
        ' directly.
        BaseLyr.FileUtilities.BinaryWrite(nfile, BFILE_DISPLACEMENT, Displacement)

    End Sub

    ''' <summary>
    ''' Expects an instance made by the blank constructor with Combo and model set. model is needed
    ''' for node and element lookups, and Combo for line loads and warnings.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream) ': RVLT4.1.12
        Dim lElementWall As Integer
        Dim lElementIdx As Integer
        Dim lElementType As Integer
        ' lSource records which kind of source was read: 0 none, 1 body, 2 simple body, 3 line
        ' load. When tags of several kinds appear, the last one read decides.
        Dim lSource As Integer = 0
        Dim lSourceWall As Integer
        Dim lSourceIdx As Integer = -1
        Dim lSourcetype As Integer
        Dim lSimpleBodyIdx As Integer
        Dim lSimpleBodyParent As CompoundBody
        Dim lLineLoad As LineLoad

        Dim code As Byte
        ' Each pass reads one tag and then its value, and the loop ends only at
        ' BFILE_DISPLACEMENT.
        While True
            code = BaseLyr.BinRead.GetCode(nfile)
            Select Case code
                Case BFILE_DISPLACEMENT
                    Exit While
                Case BFILE_DUMMY
                    BaseLyr.BinRead.GetBoolean(nfile)
                Case BFILE_ELEMIDX
                    lElementIdx = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_ELEMWALL
                    lElementWall = BaseLyr.BinRead.GetInteger(nfile)
                    If lElementWall < 0 Then
                    End If
                Case BFILE_ELEMTYPE
                    lElementType = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_DISTRIBUTION
                    Distribution = CType(BaseLyr.BinRead.GetInteger(nfile), Model.LoadDistributionType)
                Case BFILE_ENABLEECCENTRICITY
                    EnableEccentricity = BaseLyr.BinRead.GetBoolean(nfile)

                Case BFILE_ENABLEBOTH 'Nuovo in 11.2.02
                    EnableBoth = BaseLyr.BinRead.GetBoolean(nfile)


                Case BFILE_NODE
                    Dim idx As Integer = BaseLyr.BinRead.GetInteger(nfile)
                    ' A node index at or beyond the model's node count falls back to node 0
                    ' instead of failing.
                    If idx < model.Elements.Nodes.Count Then
                        Node = model.Elements.Nodes.NodeCollection(idx)
                    Else
                        Node = model.Elements.Nodes.NodeCollection(0)
                    End If
                Case BFILE_JOINT
                    Joint = BaseLyr.BinRead.GetInteger(nfile)
                    ' A Joint of 0 means no node, so a node read from an earlier NODE record is
                    ' discarded.
                    If Joint = 0 Then Node = Nothing ': RVLT4.1.00
                Case BFILE_LOADTYPE
                    LoadType = CType(BaseLyr.BinRead.GetInteger(nfile), LoadTypeEnum)  '.09.02
                Case BFILE_X
                    X = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Y
                    Y = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_Z
                    Z = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_XLOC
                    Xloc = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_YLOC
                    Yloc = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ZLOC
                    Zloc = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_MAGNITUDE
                    Magnitude = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ANGLEXY
                    AngleXY = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ANGLEXZ
                    AngleXZ = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_ANGLEYZ
                    AngleYZ = BaseLyr.BinRead.GetSingle(nfile)
                Case BFILE_SOURCEIDX
                    lSourceIdx = BaseLyr.BinRead.GetInteger(nfile) ': RVLT4.0.14
                Case BFILE_SOURCEWALL
                    lSourceWall = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_SOURCETYPE
                    lSourcetype = BaseLyr.BinRead.GetInteger(nfile)
                    ' The body source counts as read only once its type tag arrives. lSourceIdx
                    ' keeps -1 if no index tag came, which leads to SetSource(Nothing) later.
                    lSource = 1
                Case BFILE_SOURCE_SIMPLEBODY_PARENT_IDX
                    ' The parent compound body is always taken from wall 0's compound bodies,
                    ' using the stored index.
                    lSimpleBodyParent = model.Elements.Walls.WallCollection(0).Elements.CBodies.CompoundBodyCollection(BaseLyr.BinRead.GetInteger(nfile))
                    lSource = 2
                Case BFILE_SOURCE_SIMPLEBODY_IDX
                    lSimpleBodyIdx = BaseLyr.BinRead.GetInteger(nfile)
                Case BFILE_SOURCE_LINELOAD_IDX
                    ' The line load is looked up in the owning combo's own line-load list, so
                    ' Combo must already be set.
                    lLineLoad = Combo.LineLoads.LineLoadCollection(BaseLyr.BinRead.GetInteger(nfile)) 'RVLT4.0.14
                    lSource = 3
                Case BFILE_CONDITION_INFO
                    ConditionInfo = BaseLyr.BinRead.GetInteger(nfile)
            End Select
        End While

        ' Reads the value that follows the terminating BFILE_DISPLACEMENT tag.
        Displacement = BaseLyr.BinRead.GetBoolean(nfile)
        ' A negative stored index, such as the -1 written for a missing element, is reported to
        ' the user. The lookup then continues with index 1, type 1 and wall 0 as fallbacks.
        If lElementIdx < 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("LoadElement", "LoadElement_Msg033"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            lElementIdx = 1
        End If
        If lElementType < 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("LoadElement", "LoadElement_Msg034"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            lElementType = 1
        End If
        If lElementWall < 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("LoadElement", "LoadElement_Msg035"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            lElementWall = 0
        End If
        ' The element is resolved only after the whole record has been read, because index, type
        ' and wall may arrive in any order.
        Element = model.Elements.Walls.WallCollection(lElementWall).Elements.FindElementFromIndex(lElementType, lElementIdx) ': RVLT4.1.14
        If Element Is Nothing Then
            model.AddWarning(Language.GetFromDictionary("LoadElement", "LoadElement_Msg036") & Combo.Name)
            ' When the element cannot be found, the components are zeroed and a warning naming the
            ' combo is added. Magnitude and the angles keep the values read from the file.
            X = 0 : Y = 0 : Z = 0   '2003.28.06
            Xloc = 0 : Yloc = 0 : Zloc = 0
            Element = Nothing
        End If
        ' The source is resolved through SetSource, which clears the other two source fields and
        ' dispatches on the element's type.
        Select Case lSource
            Case 1 'Body -->  'ORIGINAL
                If lSourceIdx = -1 Then
                    SetSource(Nothing)
                Else
                    SetSource(model.Elements.Walls.WallCollection(lSourceWall).Elements.FindElementFromIndex(lSourcetype, lSourceIdx))
                End If
            Case 2 'SimpleBody -->  'ORIGINAL
                SetSource(lSimpleBodyParent.Elements.SimpleBodyCollection(lSimpleBodyIdx))
            Case 3 'Line Load -->  'ORIGINAL
                SetSource(lLineLoad)
            Case 0 'Carico Libero 'ORIGINAL
                SetSource(Nothing)
        End Select
        ' Drawings are created last, once Distribution and Element hold their loaded values.
        postInSerialize()
    End Sub

    ''' <summary>
    ''' Removal is delegated to the owning combo, passing the Silent flag through.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        Combo.RemoveElement(Me, Silent)
    End Sub

    Public Overrides Sub SaveElementToFile(ByVal nfile As StreamWriter)
    End Sub
    ''' <summary>
    ''' A load with all three global components at zero is null, and this test runs before Element
    ''' is touched. That means a load whose element could not be found on reading, and whose
    ''' components were therefore zeroed, returns True without needing Element.
    ''' </summary>
    Public Function IsNull() As Boolean          ': Rel11.1.16
        If X = 0 And Y = 0 And Z = 0 Then
            IsNull = True
        ElseIf Element.Type = ElementType.Frame And Distribution = Model.LoadDistributionType.Uniform Then
            If CType(Element, Frame).Len < 0.01 Then ': Rel11.1.59
                IsNull = True
            Else
                IsNull = False
            End If
        Else
            IsNull = False
        End If
    End Function

    ''' <summary>
    ''' Plain accessors over DeltaX_ and DeltaY_, with no side effects and no recalculation of other
    ''' fields.
    ''' </summary>
    Public Property DeltaX() As Single
        Get
            Return DeltaX_
        End Get
        Set(ByVal value As Single)
            DeltaX_ = value
        End Set
    End Property

    Public Property DeltaY() As Single
        Get
            Return DeltaY_
        End Get
        Set(ByVal value As Single)
            DeltaY_ = value
        End Set
    End Property
End Class
