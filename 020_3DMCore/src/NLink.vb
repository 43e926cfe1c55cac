' Represents a two-node link element that belongs to a wall and can attach each end to a face
' element. The class also holds a control type, a law and a damping value for each of six degrees
' of freedom. The constructor fills nodes and references, CalculateDirection builds a local
' reference system from the node positions, and then the drawing objects are allocated before
' InitPolygons and UpdatePolygons draw four strips offset by the current analysis displacements.
' Serialize writes tagged binary records, and inSerialize reads them back into an object built
' with the short constructor, then resolves element references and rebuilds the drawings. The
' getters give the assigned template first, then the model's default template, then the local
' fields, and the model helpers find panels to attach to or add restraints to free ends.
Imports System.IO
Imports BaseLyr
Imports lang3dm

Public Class NLink
    Inherits WallElement

#Region "Public Fields"
    ''' <summary>
    ''' Per-degree-of-freedom setting stored in X to RZ and read from a template; GetControlString
    ''' and process_control_datafile branch on these three values.
    ''' </summary>
    Public Enum NLinkControlType As Integer
        Free = 0
        Lock = 1
        Controlled = 2
    End Enum
    ''' <summary>
    ''' Group identifiers passed to AddGroup in ShowProps; each group shown there uses one of these
    ''' values.
    ''' </summary>
    Public Enum PropertyBoxGroup As Integer
        '
        ' ATTENZIONE: modificare usando la code window di PropertyBox
        '
        NLinkData = 1
        Nodes = 2
        Orient = 3
        Laws = 4
        Damping = 5
        Control = 6

        ''' <summary>
        ''' Equals the highest group value, so it has to be raised whenever a group is added above
        ''' Control.
        ''' </summary>
        MAXNUM = 6
    End Enum
    Public Enum PropertyBoxItem As Integer
        'acquisiti da Element                = 0 a 49
        'acquisiti da TemplateElementAttachedElement = 50 a 69
        'acquisiti da WallElement               = 70 a 89
        '
        ' ATTENZIONE: modificare usando la code window di PropertyBox
        '
        Wall = 90
        Id = 91
    End Enum
#End Region

#Region "Private Constant"
    '<md file.bdata
    Private Const BFILE_ID As Byte = 1
    ''' <summary>
    ''' Record tags for the binary element block; Serialize writes them and inSerialize switches on
    ''' them, so each value must stay unique and unchanged or saved files stop loading (an unknown
    ''' tag makes inSerialize raise error 200).
    ''' </summary>
    Private Const BFILE_WALL As Byte = 2
    Private Const BFILE_NODES As Byte = 3
    Private Const BFILE_REFNODE As Byte = 4
    Private Const BFILE_FORMAT As Byte = 5
    Private Const BFILE_XLAW As Byte = 6
    Private Const BFILE_YLAW As Byte = 7
    Private Const BFILE_ZLAW As Byte = 8
    Private Const BFILE_RXLAW As Byte = 9
    Private Const BFILE_RYLAW As Byte = 10
    Private Const BFILE_RZLAW As Byte = 11
    Private Const BFILE_DAMPX As Byte = 12
    Private Const BFILE_DAMPY As Byte = 13
    Private Const BFILE_DAMPZ As Byte = 14
    Private Const BFILE_DAMPRX As Byte = 15
    Private Const BFILE_DAMPRY As Byte = 16
    Private Const BFILE_DAMPRZ As Byte = 17
    Private Const BFILE_NODERESTRAINT0 As Byte = 18
    Private Const BFILE_NODERESTRAINT1 As Byte = 19
    Private Const BFILE_SEARCHATTACH0 As Byte = 20
    Private Const BFILE_SEARCHATTACH1 As Byte = 21
    Private Const BFILE_ELEMWALLS As Byte = 22
    Private Const BFILE_ELEMTYPES As Byte = 23
    Private Const BFILE_ELEMS As Byte = 24
    '>
#End Region

#Region "Public Fields"
    ''' <summary>
    ''' Optional third node; Serialize writes it only when set, by its ModelIndex, and inSerialize
    ''' looks it up again in the node collection.
    ''' </summary>
    Public RefNode As Node
    ''' <summary>
    ''' One entry per end, matching Node(0) and Node(1); Nothing means that end is not attached to a
    ''' face element and is saved as -1 in the index arrays.
    ''' </summary>
    Public Elem(1) As FaceElement
    ''' <summary>
    ''' Optional template; when set, ShowProps and the Get*LawString and GetDamping* functions read
    ''' its values instead of the local fields below.
    ''' </summary>
    Public Format As NLinkTemplate
    'unlike frames we one store the explicitly assigned controlled degrees of freedom
    'when drawing the nlink, we shall obtain what dofs are controlled putting toghether
    'the format and these explicit data
    Public X As NLinkControlType
    Public Y As NLinkControlType
    Public Z As NLinkControlType
    Public RX As NLinkControlType
    Public RY As NLinkControlType
    Public RZ As NLinkControlType

    'locals which store individually assigned laws ecc
    Public XLaw As FULaw
    Public YLaw As FULaw
    Public ZLaw As FULaw
    Public RXLaw As FULaw
    Public RYLaw As FULaw
    Public RZLaw As FULaw

    Public SpringX As Spring
    Public SpringY As Spring
    Public SpringZ As Spring
    Public SpringRX As Spring
    Public SpringRY As Spring
    Public SpringRZ As Spring

    ''' <summary>
    ''' Local damping values, zero after construction unless given; Serialize always writes all six,
    ''' whether or not a template is assigned.
    ''' </summary>
    Public DampX As Single
    Public DampY As Single
    Public DampZ As Single
    Public DampRX As Single
    Public DampRY As Single
    Public DampRZ As Single

    'Array degli stati di free/locked degli estremi dell'NLink
    'Solo per visualizzazione
    'The i-th value is used to tell that the i-th node has a restraint
    Public NodeRestrained(1) As Boolean
    '------------------------------------------------------------------
    Public SearchAttach(1) As Boolean
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Builds an empty link for loading: nodes, direction and drawings are left unset here, and
    ''' inSerialize fills the nodes and then runs postInSerialize to build the drawing objects.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal w As Surface)
        MyBase.New()
        model = m
        Me.Wall = w
        RefNode = Nothing
        XLaw = Nothing
        YLaw = Nothing
        ZLaw = Nothing
        RXLaw = Nothing
        RYLaw = Nothing
        RZLaw = Nothing
        DampX = 0
        DampY = 0
        DampZ = 0
        DampRX = 0
        DampRY = 0
        DampRZ = 0
        Selected = False
        NodeRestrained(0) = False
        NodeRestrained(1) = False
        SearchAttach(0) = False
        SearchAttach(1) = False
    End Sub
    ''' <summary>
    ''' Element type code that the model uses to tell this element apart; GetTypeOfElemIndexArray
    ''' reads the same property from the attached elements.
    ''' </summary>
    Public Overrides ReadOnly Property Type() As Integer
        Get
            Type = Model.elemNLink
        End Get
    End Property
    ''' <summary>
    ''' Full constructor; it stores all per-degree-of-freedom data first, then the two nodes, and
    ''' only then computes the direction, because CalculateDirection reads Node(0), Node(1) and
    ''' Wall.
    ''' </summary>
    Public Sub New(ByVal idd As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal rn As Node, ByVal e1 As FaceElement, ByVal e2 As FaceElement, ByVal x_ As NLinkControlType, ByVal y_ As NLinkControlType, ByVal z_ As NLinkControlType, ByVal rx_ As NLinkControlType, ByVal ry_ As NLinkControlType, ByVal rz_ As NLinkControlType, ByVal matx As FULaw, ByVal maty As FULaw, ByVal matz As FULaw, ByVal matrx As FULaw, ByVal matry As FULaw, ByVal matrz As FULaw, ByVal dx As Single, ByVal dy As Single, ByVal dz As Single, ByVal drx As Single, ByVal dry As Single, ByVal drz As Single, ByVal m As Model, ByVal w As Surface)
        MyBase.New()
        Id = idd
        model = m
        Me.Wall = w

        X = x_
        Y = y_
        Z = z_
        RX = rx_
        RY = ry_
        RZ = rz_

        XLaw = matx
        YLaw = maty
        ZLaw = matz
        RXLaw = matrx
        RYLaw = matry
        RZLaw = matrz
        DampX = dx
        DampY = dy
        DampZ = dz
        DampRX = drx
        DampRY = dry
        DampRZ = drz

        ' A link always has exactly two nodes; inSerialize rejects any other count with error 200.
        ReDim Node(1)
        nNodes = 2
        Node(0) = n1
        Node(1) = n2
        RefNode = rn
        Elem(0) = e1
        Elem(1) = e2

        '.....direction system
        CalculateDirection()

        Selected = False
        ' Order matters: the node offsets are allocated, then AttachedDrawings is created, and
        ' InitPolygons runs last because it calls into AttachedDrawings; postInSerialize repeats
        ' the same sequence after loading.
        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()

        NodeRestrained(0) = False
        NodeRestrained(1) = False
        SearchAttach(0) = False
        SearchAttach(1) = False
    End Sub
    Public Sub New(ByVal Source As Frame)
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Rebuilds the parts that are not stored in the file, in the same order as the full
    ''' constructor; it runs only after the nodes are loaded and after both element references are
    ''' resolved.
    ''' </summary>
    Private Sub postInSerialize()
        AllocNodeOffset()
        AttachedDrawings = New ElementAttachedDrawings(model, Me)
        InitPolygons()
    End Sub
    ''' <summary>
    ''' Sets the local axes: the X axis runs along the line between the two nodes, Y is chosen per
    ''' the wall rule below, and the system is placed at Node(0).
    ''' </summary>
    Sub CalculateDirection()
        Dim xs As New Vector3F
        Dim ys As Vector3F
        Dim dX As New Vector3F(1, 0, 0)

        ' xs is normalized in place, so the X-axis comparison below works on a unit vector; two
        ' nodes at the same point would leave no direction to normalize.
        UtilModel.AssignVector(xs, Node(1), Node(0)).Normalize()

        ' On wall 0 the general formula combines xs with global X, which gives no usable direction
        ' when xs lies along X. Within 0.001 of X or of -X, global Y is used instead.
        If Wall.ModelIndex = 0 Then 'Caso speciale. Se nodo1-nodo0 parallelo all'asse X
            If xs.IsEqual(dX, 0.001) OrElse xs.IsEqual(New Vector3F(-1, 0, 0), 0.001) Then
                ys = New Vector3F(0, 1, 0) '  allora ys=[0,1,0]
            Else
                ys = UtilBase.RightHandTriad(UtilBase.RightHandTriad(xs, dX), xs) ' altrimenti
            End If
        Else
            ' On any other wall, Y is derived from the wall's own Z axis and xs, so the link's Y
            ' direction follows the wall's orientation rather than the global axes.
            ys = UtilBase.RightHandTriad(Wall.MainReferenceSystem.DirZ, xs)
        End If

        ' The reference system is created only on the first call; later calls reset the existing
        ' object with Sett, so any code holding a reference to it sees the new axes.
        If MainReferenceSystem Is Nothing Then
            MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, Node(0).GetAsVector3F, xs, ys, Nothing)
        Else
            MainReferenceSystem.Sett(Node(0).GetAsVector3F, xs, ys, Nothing)
        End If
        ' The wall's system is attached as parent on every call, including the first.
        MainReferenceSystem.MakeParent(Wall.MainReferenceSystem, False)
    End Sub
    ''' <summary>
    ''' Fills the property list with identity, wall, template, end nodes and attachments, then the
    ''' control, law and damping groups, between BeginUpdate and EndUpdate.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As EditableListView)
        Dim g As cEditableGroup
        Dim NN As String = Language.GetFromDictionary("NLink", "NLink_Msg001")
        Dim Cit As String = Language.GetFromDictionary("BaseMain", "BaseMain_Formato")

        lst.SetElement(Me)
        lst.BeginUpdate()
        MyBase.ShowProps(lst)

        lst.AddGroup(NN, PropertyBoxGroup.NLinkData, PropertyBoxPreferences)
        lst.AddShowItem("ID NLink", Str(Id), 24)
        lst.AddComboItem(PropertyBoxItem.Wall, Language.GetFromDictionary("NLink", "NLink_Msg002"), Wall.ModelIndex, model.InfoProvider.ElementTypeIcon(ElementType.NLink)).SetWallList(model, False)
        ' With no template, a dictionary text is shown in the template row instead of a template
        ' name.
        If Format Is Nothing Then
            lst.AddShowItem(Cit, Language.GetFromDictionary("NLink", "NLink_Msg003"), 24)
        Else
            lst.AddShowItem(Cit, Format.Name, 24)
        End If
        'Nodes props
        g = lst.AddGroup(Language.GetFromDictionary("NLink", "NLink_Msg004"), PropertyBoxGroup.Nodes, PropertyBoxPreferences)
        lst.AddElementLinkItem(Language.GetFromDictionary("NLink", "NLink_Msg005"), Node(0), 0)
        lst.AddShowItem("Auto", UtilBase.SiONoStringa(SearchAttach(0)), 2)
        If Elem(0) Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("NLink", "NLink_Msg006"), Language.GetFromDictionary("NLink", "NLink_Msg007"), 2)
        Else
            lst.AddElementLinkItem(Language.GetFromDictionary("NLink", "NLink_Msg008"), Elem(0), 0)
        End If
        lst.AddElementLinkItem(Language.GetFromDictionary("NLink", "NLink_Msg009"), Node(1), 0)
        lst.AddShowItem("Auto", UtilBase.SiONoStringa(SearchAttach(1)), 2)
        If Elem(1) Is Nothing Then
            lst.AddShowItem(Language.GetFromDictionary("NLink", "NLink_Msg010"), Language.GetFromDictionary("NLink", "NLink_Msg011"), 2)
        Else
            lst.AddElementLinkItem(Language.GetFromDictionary("NLink", "NLink_Msg012"), Elem(1), 0)
        End If
        g.RealisePref()
        'Printing law and other properties from datafile
        If Format Is Nothing Then
            'x,y,z
            g = lst.AddGroup("Controllo", PropertyBoxGroup.Control, PropertyBoxPreferences)
            ' With no template, the control, law and damping rows come from the local fields.
            ' Unlike the Get*LawString and GetDamping* functions, this path never falls back to
            ' the model's default template.
            lst.AddShowItem("X", GetControlString(X), 24)
            lst.AddShowItem("Y", GetControlString(Y), 24)
            lst.AddShowItem("Z", GetControlString(Z), 24)
            lst.AddShowItem("RX", GetControlString(RX), 24)
            lst.AddShowItem("RY", GetControlString(RY), 24)
            lst.AddShowItem("RZ", GetControlString(RZ), 24)
            g.RealisePref()
            'Laws
            g = lst.AddGroup(Language.GetFromDictionary("NLink", "NLink_Msg013"), PropertyBoxGroup.Laws, PropertyBoxPreferences)
            lst.AddFormatLinkItem("X", XLaw)
            lst.AddFormatLinkItem("Y", YLaw)
            lst.AddFormatLinkItem("Z", ZLaw)
            lst.AddFormatLinkItem("RX", RXLaw)
            lst.AddFormatLinkItem("RY", RYLaw)
            lst.AddFormatLinkItem("RZ", RZLaw)
            g.RealisePref()
            'Damping
            g = lst.AddGroup(Language.GetFromDictionary("NLink", "NLink_Msg014"), PropertyBoxGroup.Damping, PropertyBoxPreferences)
            lst.AddShowItem("X", DampX, 2)
            lst.AddShowItem("Y", DampY, 2)
            lst.AddShowItem("Z", DampZ, 2)
            lst.AddShowItem("RX", DampRX, 2)
            lst.AddShowItem("RY", DampRY, 2)
            lst.AddShowItem("RZ", DampRZ, 2)
            g.RealisePref()
        Else
            'x,y,z
            g = lst.AddGroup("Controllo", PropertyBoxGroup.Control, PropertyBoxPreferences)
            ' With a template, every row in these groups shows the template's values, and the
            ' local fields are not displayed.
            lst.AddShowItem("X", GetControlString(Format.X), 24)
            lst.AddShowItem("Y", GetControlString(Format.Y), 24)
            lst.AddShowItem("Z", GetControlString(Format.Z), 24)
            lst.AddShowItem("RX", GetControlString(Format.RX), 24)
            lst.AddShowItem("RY", GetControlString(Format.RY), 24)
            lst.AddShowItem("RZ", GetControlString(Format.RZ), 24)
            g.RealisePref()
            'Laws
            g = lst.AddGroup(Language.GetFromDictionary("NLink", "NLink_Msg015"), PropertyBoxGroup.Laws, PropertyBoxPreferences)
            lst.AddFormatLinkItem("X", Format.Xlaw)
            lst.AddFormatLinkItem("Y", Format.Ylaw)
            lst.AddFormatLinkItem("Z", Format.Zlaw)
            lst.AddFormatLinkItem("RX", Format.RXlaw)
            lst.AddFormatLinkItem("RY", Format.RYlaw)
            lst.AddFormatLinkItem("RZ", Format.RZlaw)
            g.RealisePref()
            'Damping
            g = lst.AddGroup(Language.GetFromDictionary("NLink", "NLink_Msg016"), PropertyBoxGroup.Damping, PropertyBoxPreferences)
            lst.AddShowItem("X", Format.DampX, 2)
            lst.AddShowItem("Y", Format.DampY, 2)
            lst.AddShowItem("Z", Format.DampZ, 2)
            lst.AddShowItem("RX", Format.DampRX, 2)
            lst.AddShowItem("RY", Format.DampRY, 2)
            lst.AddShowItem("RZ", Format.DampRZ, 2)
            g.RealisePref()
        End If

        'direction
        AddDirectionProps(lst, False)
        ' Closes the BeginUpdate opened at the start; any early exit added between them would
        ' leave the list in update mode.
        lst.EndUpdate()
    End Sub
    ''' <summary>
    ''' Rebuilds the four drawing polygons: two flat strips in the local X-Y plane and two in the
    ''' local X-Z plane, each running from Node(0) to Node(1) and shifted by the scaled displacement
    ''' of its end.
    ''' </summary>
    Public Overrides Sub UpdatePolygons(Optional ByVal Undeformed As Boolean = False)
        Dim w As Single
        Dim arrow As Single
        Dim dirArrow As Vector3F
        Dim dirZ As Vector3F
        Dim uu As Vector3F
        Dim uu1 As Vector3F
        Dim du As Vector3F
        Dim du1 As Vector3F
        Dim pi1, pj1, pk1, pl1, pi2, pj2, pk2, pl2, pi3, pj3, pk3, pl3, pi33, pj33, pk33, pl33 As Vector3F

        ' Strip width is one sixth of the link length, and the inner edge sits at one hundredth of
        ' that; for nodes 6 apart, w = 1 and arrow = 0.01.
        w = UtilModel.DistanceBetween(Node(0), Node(1)) / 6
        arrow = w / 100

        dirArrow = MainReferenceSystem.DirY
        dirZ = MainReferenceSystem.DirZ

        ' Local translations of each end for the current analysis step, or zero vectors when there
        ' are no results.
        uu = CurrentDeformation(0)
        uu1 = CurrentDeformation(1)

        ' Local displacements are converted to global axes and multiplied by the model's display
        ' scale; a local (0.002, 0, 0) with a scale of 100 becomes a 0.2 shift along the link's X
        ' axis.
        du = MainReferenceSystem.ConvertDispToGlobal(uu)
        du = du.MultipliedBy(model.DefScaleTotal)
        du1 = MainReferenceSystem.ConvertDispToGlobal(uu1)
        du1 = du1.MultipliedBy(model.DefScaleTotal)

        ' Corner points: the ...1 and ...2 points are offset along local Y by ±w and ±arrow, and
        ' the ...3 and ...33 points along local Z. The i and l points are at Node(0), and the j
        ' and k points are at Node(1).
        pi1 = UtilModel.NewVector(Node(0))
        pi1.Sum(dirArrow.MultipliedBy(w))

        pj1 = UtilModel.NewVector(Node(1))
        pj1.Sum(dirArrow.MultipliedBy(w))

        pk1 = UtilModel.NewVector(Node(1))
        pk1.Sum(dirArrow.MultipliedBy(-w))

        pl1 = UtilModel.NewVector(Node(0))
        pl1.Sum(dirArrow.MultipliedBy(-w))

        pi2 = UtilModel.NewVector(Node(0))
        pi2.Sum(dirArrow.MultipliedBy(arrow))

        pj2 = UtilModel.NewVector(Node(1))
        pj2.Sum(dirArrow.MultipliedBy(arrow))

        pk2 = UtilModel.NewVector(Node(1))
        pk2.Sum(dirArrow.MultipliedBy(-arrow))

        pl2 = UtilModel.NewVector(Node(0))
        pl2.Sum(dirArrow.MultipliedBy(-arrow))

        pi3 = UtilModel.NewVector(Node(0))
        pi3.Sum(dirZ.MultipliedBy(w))

        pj3 = UtilModel.NewVector(Node(1))
        pj3.Sum(dirZ.MultipliedBy(w))

        pk3 = UtilModel.NewVector(Node(1))
        pk3.Sum(dirZ.MultipliedBy(-w))

        pl3 = UtilModel.NewVector(Node(0))
        pl3.Sum(dirZ.MultipliedBy(-w))

        pi33 = UtilModel.NewVector(Node(0))
        pi33.Sum(dirZ.MultipliedBy(arrow))

        pj33 = UtilModel.NewVector(Node(1))
        pj33.Sum(dirZ.MultipliedBy(arrow))

        pk33 = UtilModel.NewVector(Node(1))
        pk33.Sum(dirZ.MultipliedBy(-arrow))

        pl33 = UtilModel.NewVector(Node(0))
        pl33.Sum(dirZ.MultipliedBy(-arrow))

        ' First polygon: the strip on the +Y side between offsets +w and +arrow. Corners at
        ' Node(0) move by du and corners at Node(1) move by du1, so the strip follows the deformed
        ' ends.
        Dim xX(3), yX(3), zX(3) As Single
        xX(0) = pi1.x + du.x
        yX(0) = pi1.y + du.y
        zX(0) = pi1.z + du.z
        xX(1) = pj1.x + du1.x
        yX(1) = pj1.y + du1.y
        zX(1) = pj1.z + du1.z

        xX(2) = pj2.x + du1.x
        yX(2) = pj2.y + du1.y
        zX(2) = pj2.z + du1.z
        xX(3) = pi2.x + du.x
        yX(3) = pi2.y + du.y
        zX(3) = pi2.z + du.z

        ' Second polygon: the matching strip on the −Y side, between −arrow and −w.
        Dim xY(3), yY(3), zY(3) As Single
        xY(0) = pl2.x + du.x
        yY(0) = pl2.y + du.y
        zY(0) = pl2.z + du.z
        xY(1) = pk2.x + du1.x
        yY(1) = pk2.y + du1.y
        zY(1) = pk2.z + du1.z

        xY(2) = pk1.x + du1.x
        yY(2) = pk1.y + du1.y
        zY(2) = pk1.z + du1.z
        xY(3) = pl1.x + du.x
        yY(3) = pl1.y + du.y
        zY(3) = pl1.z + du.z

        ' Third polygon: the strip on the +Z side, between +w and +arrow.
        Dim xZ(3), yZ(3), zZ(3) As Single
        xZ(0) = pi3.x + du.x
        yZ(0) = pi3.y + du.y
        zZ(0) = pi3.z + du.z
        xZ(1) = pj3.x + du1.x
        yZ(1) = pj3.y + du1.y
        zZ(1) = pj3.z + du1.z

        xZ(2) = pj33.x + du1.x
        yZ(2) = pj33.y + du1.y
        zZ(2) = pj33.z + du1.z
        xZ(3) = pi33.x + du.x
        yZ(3) = pi33.y + du.y
        zZ(3) = pi33.z + du.z

        ' Fourth polygon: the strip on the −Z side, between −arrow and −w.
        Dim xRX(3), yRX(3), zRX(3) As Single
        xRX(0) = pl33.x + du.x
        yRX(0) = pl33.y + du.y
        zRX(0) = pl33.z + du.z
        xRX(1) = pk33.x + du1.x
        yRX(1) = pk33.y + du1.y
        zRX(1) = pk33.z + du1.z

        xRX(2) = pk3.x + du1.x
        yRX(2) = pk3.y + du1.y
        zRX(2) = pk3.z + du1.z
        xRX(3) = pl3.x + du.x
        yRX(3) = pl3.y + du.y
        zRX(3) = pl3.z + du.z

        ' Polygon(0) to Polygon(3) must already exist, as created by InitPolygons; each takes four
        ' corner coordinates.
        AttachedDrawings.Polygon(0).Update(xX, yX, zX)
        AttachedDrawings.Polygon(1).Update(xY, yY, zY)
        AttachedDrawings.Polygon(2).Update(xZ, yZ, zZ)
        AttachedDrawings.Polygon(3).Update(xRX, yRX, zRX)
    End Sub
    ''' <summary>
    ''' Creates the faces that UpdatePolygons fills, plus the text entries; the face count has to
    ''' stay in step with the four Polygon(...).Update calls.
    ''' </summary>
    Public Overrides Sub InitPolygons()
        AttachedDrawings.InitFaces(4, Polygon.WhatsInSourceElementType.ElementDrawing, 4, System.Drawing.Color.White, System.Drawing.Color.Black, False)
        AttachedDrawings.InitText()
    End Sub
#End Region

#Region "Serialize"
    ''' <summary>
    ''' Writes one bracketed block of tagged records; inSerialize accepts them in any order, so new
    ''' records need only a new tag.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As FileStream)
        '.....apertura contesto dell'elemento
        FileUtilities.BDataFileBracketAdd(nfile)
        FileUtilities.BinaryWrite(nfile, BFILE_ID, Id)
        ' The template is saved by its Index and read back by indexing PastableFormatCollection,
        ' so that collection's order must match between save and load.
        If Not Format Is Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_FORMAT, Format.Index)
        End If
        SerializeOrient(nfile)
        ' Nodes are saved as indices into the model's node collection.
        FileUtilities.BinaryWrite(nfile, BFILE_NODES, nNodes, GetNodeIndexArray)
        If Not RefNode Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_REFNODE, RefNode.ModelIndex)
        ' Each attached end is described by three parallel arrays: wall, element index within the
        ' wall, and element type. For example, end 0 free and end 1 attached on wall 2 at index 5
        ' give walls {-1, 2}, indices {-1, 5} and types {-1, type}.
        FileUtilities.BinaryWrite(nfile, BFILE_ELEMWALLS, nNodes, GetWallOfElemIndexArray)
        FileUtilities.BinaryWrite(nfile, BFILE_ELEMS, nNodes, GetElemIndexArray)
        FileUtilities.BinaryWrite(nfile, BFILE_ELEMTYPES, nNodes, GetTypeOfElemIndexArray)

        ' Laws are saved by name, not by reference, and inSerialize looks them up again by name
        ' through model.Finder; an unset law writes no record and stays Nothing on load.
        If Not XLaw Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_XLAW, XLaw.Name)
        If Not YLaw Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_YLAW, YLaw.Name)
        If Not ZLaw Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_ZLAW, ZLaw.Name)
        If Not RXLaw Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_RXLAW, RXLaw.Name)
        If Not RYLaw Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_RYLAW, RYLaw.Name)
        If Not RZLaw Is Nothing Then FileUtilities.BinaryWrite(nfile, BFILE_RZLAW, RZLaw.Name)

        ' All six damping values are always written, so a loaded link keeps explicit zeros rather
        ' than defaults.
        FileUtilities.BinaryWrite(nfile, BFILE_DAMPX, DampX)
        FileUtilities.BinaryWrite(nfile, BFILE_DAMPY, DampY)
        FileUtilities.BinaryWrite(nfile, BFILE_DAMPZ, DampZ)
        FileUtilities.BinaryWrite(nfile, BFILE_DAMPRX, DampRX)
        FileUtilities.BinaryWrite(nfile, BFILE_DAMPRY, DampRY)
        FileUtilities.BinaryWrite(nfile, BFILE_DAMPRZ, DampRZ)

        FileUtilities.BinaryWrite(nfile, BFILE_SEARCHATTACH0, SearchAttach(0))
        FileUtilities.BinaryWrite(nfile, BFILE_SEARCHATTACH1, SearchAttach(1))
        FileUtilities.BinaryWrite(nfile, BFILE_NODERESTRAINT0, NodeRestrained(0))
        FileUtilities.BinaryWrite(nfile, BFILE_NODERESTRAINT1, NodeRestrained(1))

        '.....chiusura contesto dell'elemento
        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Resolves one end's face element from its saved type, index and wall. Only elIdx is tested:
    ''' any negative index, such as the -1 written for a free end, gives Nothing.
    ''' </summary>
    Private Sub SetConstraint(ByVal i As Integer, ByVal elType As Integer, ByVal elIdx As Integer, ByVal elWall As Integer)
        If elIdx < 0 Then
            Elem(i) = Nothing
        Else
            Elem(i) = model.Elements.Walls.WallCollection(elWall).Elements.FindElementFromIndex(elType, elIdx)
        End If
    End Sub
    ''' <summary>
    ''' Reads records until the closing bracket code, assigning fields by tag. Element references
    ''' are collected in local arrays and resolved only after the loop, because the wall, type and
    ''' index records can arrive in any order.
    ''' </summary>
    Public Sub inSerialize(ByVal nfile As FileStream)
        Dim n As Integer
        Dim j As Integer
        Dim ELWall(1), ELIdx(1), ELType(1) As Integer
        Dim nNode As Integer
        Dim Code As Byte

        FileUtilities.BFileCheckAdd(nfile)
        'Read until the tag of the element ending is not found
        Do
            ' Each pass reads one tag byte; the matching case then reads that record's payload, so
            ' a tag read with the wrong payload type misaligns every following record.
            Code = BinRead.GetCode(nfile)
            Select Case Code
                Case BFILE_ID
                    Id = BinRead.GetInteger(nfile)
                Case BFILE_FORMAT
                    ' The template index is used directly as a collection index; the template
                    ' collection must already be loaded.
                    Format = model.Elements.NLinkTemplates.PastableFormatCollection(BinRead.GetInteger(nfile))
                Case BFILE_XLAW
                    ' Law lookups need the model's laws to be loaded before this element.
                    XLaw = model.Finder.FindFULaw(BinRead.GetString(nfile))
                Case BFILE_YLAW
                    YLaw = model.Finder.FindFULaw(BinRead.GetString(nfile))
                Case BFILE_ZLAW
                    ZLaw = model.Finder.FindFULaw(BinRead.GetString(nfile))
                Case BFILE_RXLAW
                    RXLaw = model.Finder.FindFULaw(BinRead.GetString(nfile))
                Case BFILE_RYLAW
                    RYLaw = model.Finder.FindFULaw(BinRead.GetString(nfile))
                Case BFILE_RZLAW
                    RZLaw = model.Finder.FindFULaw(BinRead.GetString(nfile))
                Case BFILE_DAMPX
                    DampX = BinRead.GetSingle(nfile)
                Case BFILE_DAMPY
                    DampY = BinRead.GetSingle(nfile)
                Case BFILE_DAMPZ
                    DampZ = BinRead.GetSingle(nfile)
                Case BFILE_DAMPRX
                    DampRX = BinRead.GetSingle(nfile)
                Case BFILE_DAMPRY
                    DampRY = BinRead.GetSingle(nfile)
                Case BFILE_DAMPRZ
                    DampRZ = BinRead.GetSingle(nfile)
                Case BFILE_NODES
                    Dim VettNodi(1) As Integer
                    nNode = BinRead.GetIntArray(nfile, VettNodi)
                    ' The node array is sized from the count in the file before that count is
                    ' checked against 2.
                    ReDim Node(nNode - 1)
                    If nNode <> 2 Then Error 200
                    For j = 0 To nNode - 1
                        Node(j) = model.Elements.Nodes.NodeCollection(VettNodi(j))
                    Next
                    nNodes = 2
                Case BFILE_REFNODE
                    RefNode = model.Elements.Nodes.NodeCollection(BinRead.GetInteger(nfile))
                Case BFILE_NODERESTRAINT0
                    NodeRestrained(0) = BinRead.GetBoolean(nfile)
                Case BFILE_NODERESTRAINT1
                    NodeRestrained(1) = BinRead.GetBoolean(nfile)
                Case BFILE_SEARCHATTACH0
                    SearchAttach(0) = BinRead.GetBoolean(nfile)
                Case BFILE_SEARCHATTACH1
                    SearchAttach(1) = BinRead.GetBoolean(nfile)
                Case BFILE_ELEMWALLS
                    ' Each of the three element arrays must hold exactly two entries, one per end.
                    n = BinRead.GetIntArray(nfile, ELWall)
                    If n <> 2 Then Error 200
                Case BFILE_ELEMTYPES
                    n = BinRead.GetIntArray(nfile, ELType)
                    If n <> 2 Then Error 200
                Case BFILE_ELEMS
                    n = BinRead.GetIntArray(nfile, ELIdx)
                    If n <> 2 Then Error 200
                ' The leading integer of the orientation record is read and discarded before the
                ' base orientation reader runs; inSerialize does not call CalculateDirection, so
                ' the axes come from this data.
                Case FileUtilities.BFILE_ELEMENTORIENTATION : BinRead.GetInteger(nfile) : inSerializeOrient(nfile)
                ' Empty case, so that the closing code is accepted here and the loop condition
                ' ends the read.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                Case Else
                    ' Any tag not listed above stops loading with error 200.
                    Error 200
            End Select
        Loop Until Code = FileUtilities.BDATAFILE_BRACKET_CLOSE

        '.....chiusura contesto dell'elemento
        BinRead.GetCode(nfile)
        ' References to other walls' elements are resolved here, so those walls' elements must
        ' already be loaded by this time.
        SetConstraint(0, ELType(0), ELIdx(0), ELWall(0))
        SetConstraint(1, ELType(1), ELIdx(1), ELWall(1))
        ' Rebuilds offsets and drawings now that nodes and attachments are set.
        postInSerialize()
    End Sub
    ''' <summary>
    ''' Index of each end's attached element within its wall, or -1 for a free end; the array length
    ''' is nNodes, so nNodes must be 2 to match Elem.
    ''' </summary>
    Public Function GetElemIndexArray() As Integer()
        Dim j As Integer
        Dim Res(nNodes - 1) As Integer

        For j = 0 To nNodes - 1
            If Elem(j) Is Nothing Then
                Res(j) = -1
            Else
                Res(j) = Elem(j).WallIndex
            End If
        Next
        Return Res
    End Function
    ''' <summary>
    ''' Model index of the wall that owns each attached element, or -1; together with the other two
    ''' arrays it lets SetConstraint find the element again.
    ''' </summary>
    Public Function GetWallOfElemIndexArray() As Integer()
        Dim j As Integer
        Dim Res(nNodes - 1) As Integer

        For j = 0 To nNodes - 1
            If Elem(j) Is Nothing Then
                Res(j) = -1
            Else
                Res(j) = Elem(j).Wall.ModelIndex
            End If
        Next
        Return Res
    End Function
    ''' <summary>
    ''' Type code of each attached element, or -1, used on load by FindElementFromIndex to choose
    ''' the collection searched.
    ''' </summary>
    Public Function GetTypeOfElemIndexArray() As Integer()
        Dim j As Integer
        Dim Res(nNodes - 1) As Integer

        For j = 0 To nNodes - 1
            If Elem(j) Is Nothing Then
                Res(j) = -1
            Else
                Res(j) = Elem(j).Type
            End If
        Next
        Return Res
    End Function
#End Region

#Region "Public Function(model)"
    ''' <summary>
    ''' For each end flagged in SearchAttach, replaces the attachment with a panel that contains
    ''' that node. Ends that are not flagged keep their current Elem.
    ''' </summary>
    Public Sub ProcessSearchAttach()
        Dim i As Integer
        Dim E As FaceElement
        Dim W As Surface

        For i = 0 To 1
            If SearchAttach(i) Then
                ' The old attachment is dropped first, so a failed search leaves that end free
                ' rather than keeping a stale element.
                Elem(i) = Nothing
                ' The link's own wall is searched first; other walls are tried only if it has no
                ' matching panel.
                E = Wall.Elements.FindPanel(Node(i))
                If Not E Is Nothing Then
                    Elem(i) = E
                Else
                    ' Walls are scanned in collection order and the first panel found wins, so
                    ' with several candidates the result depends on wall order.
                    For Each W In model.Elements.Walls
                        If Not W Is Wall Then
                            E = W.Elements.FindPanel(Node(i))
                            If Not E Is Nothing Then
                                Elem(i) = E
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' A failed search does not stop the loop; it shows a warning naming the node Id
                ' and the link Id, and the other end is still processed.
                If Elem(i) Is Nothing Then
                    Dim S As String =
                        Language.GetFromDictionary("NLink", "NLink_Msg017") &
                        Trim(Str(Node(i).Id)) &
                        " dell'NLink " & Trim(Str(Id)) & "."
                    ThemeManagementUI.ShowMessage.ShowMsg(S, MsgBoxStyle.Exclamation, "3DMacro", False)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' For each end with no attached element, checks whether the node is already held by a frame
    ''' end or a point restraint on any wall. If not, it adds a point restraint on wall 0, and it
    ''' returns how many were added (0, 1 or 2).
    ''' </summary>
    Public Function AutoRestraint() As Integer
        Dim i As Integer
        Dim W As Surface
        Dim Fr As Frame
        Dim nodeOK As Boolean
        Dim R As Restraint
        Dim NetRes As Integer
        Dim RS As String

        NetRes = 0
        For i = 0 To 1
            ' Ends attached to a face element are skipped entirely, whatever restraints they have.
            If Elem(i) Is Nothing Then
                nodeOK = False
                ' The frame test and the restraint test both exit the wall loop on the first
                ' match, so one hit anywhere is enough.
                For Each W In model.Elements.Walls
                    For Each Fr In W.Elements.Frames
                        If Fr.Node(0) Is Node(i) Or Fr.Node(1) Is Node(i) Then
                            nodeOK = True
                            Exit For
                        End If
                    Next
                    If nodeOK Then Exit For
                    For Each R In W.Elements.Restraints
                        If R.RestraintType = Restraint.ResType.Point AndAlso R.Node(0) Is Node(i) Then
                            nodeOK = True
                            Exit For
                        End If
                    Next
                    If nodeOK Then Exit For
                Next
                ' A final check of wall 0's restraints before a new one is added there.
                If Not nodeOK Then
                    For Each R In model.Elements.Walls.WallCollection(0).Elements.Restraints
                        If R.RestraintType = Restraint.ResType.Point AndAlso R.Node(0) Is Node(i) Then
                            nodeOK = True
                            Exit For
                        End If
                    Next
                End If
                If Not nodeOK Then
                    ' New restraints always go on wall 0, whichever wall the link belongs to.
                    model.Elements.Walls.WallCollection(0).AddRestraint(100, Node(i), Nothing, Nothing, Nothing, Nothing)
                    NetRes += 1
                End If
            End If
        Next
        ' One message is shown per call, with its wording chosen by how many ends were restrained;
        ' when none were added, nothing is shown.
        If NetRes = 1 Then
            RS = Language.GetFromDictionary("NLink", "NLink_Msg018") &
                Trim(Str(Id)) &
                Language.GetFromDictionary("NLink", "NLink_Msg019")
            ThemeManagementUI.ShowMessage.ShowMsg(RS, MsgBoxStyle.Exclamation, "3DMacro", False)
        ElseIf NetRes = 2 Then
            RS = Language.GetFromDictionary("NLink", "NLink_Msg020") &
                Trim(Str(Id)) &
                Language.GetFromDictionary("NLink", "NLink_Msg021")
            ThemeManagementUI.ShowMessage.ShowMsg(RS, MsgBoxStyle.Exclamation, "3DMacro", False)
        End If

        ' Callers receive the number of restraints added, so a zero result means the model was not
        ' changed.
        Return NetRes
    End Function
    ''' <summary>
    ''' Counts two parameters per locally assigned law; for example, XLaw and RZLaw set gives 4.
    ''' Template laws are not counted.
    ''' </summary>
    Public Function NParam() As Integer
        Dim nn As Integer
        nn = 0
        If Not XLaw Is Nothing Then nn += 1
        If Not YLaw Is Nothing Then nn += 1
        If Not ZLaw Is Nothing Then nn += 1
        If Not RXLaw Is Nothing Then nn += 1
        If Not RYLaw Is Nothing Then nn += 1
        If Not RZLaw Is Nothing Then nn += 1
        Return 2 * nn
    End Function
    ''' <summary>
    ''' Maps a control value to its dictionary text for display; the three enum values are each
    ''' handled.
    ''' </summary>
    Public Function GetControlString(ByVal c As NLinkControlType)
        Select Case c
            Case NLinkControlType.Controlled
                Return Language.GetFromDictionary("NLink", "NLink_Msg022")
            Case NLinkControlType.Free
                Return Language.GetFromDictionary("NLink", "NLink_Msg023")
            Case NLinkControlType.Lock
                Return Language.GetFromDictionary("NLink", "NLink_Msg024")
        End Select
    End Function
    ''' <summary>
    ''' Chooses the law and control for the X direction: the assigned template first, then the
    ''' model's default template, and only when neither exists the local XLaw and X. The pair is
    ''' then turned into a name or a placeholder text.
    ''' </summary>
    Public Function GetXLawString() As String
        Dim f As FULaw
        Dim c As NLinkControlType
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                f = XLaw
                c = X
            Else
                f = model.Elements.DefaultNLinkTemplate.Xlaw
                c = model.Elements.DefaultNLinkTemplate.X
            End If
        Else
            f = Format.Xlaw
            c = Format.X
        End If
        Return process_control_datafile(f, c)
    End Function
    ''' <summary>
    ''' Same precedence as GetXLawString, for the Y direction.
    ''' </summary>
    Public Function GetYLawString() As String
        Dim f As FULaw
        Dim c As NLinkControlType
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                f = YLaw
                c = Y
            Else
                f = model.Elements.DefaultNLinkTemplate.Ylaw
                c = model.Elements.DefaultNLinkTemplate.Y
            End If
        Else
            f = Format.Ylaw
            c = Format.Y
        End If
        Return process_control_datafile(f, c)
    End Function
    ''' <summary>
    ''' Same precedence as GetXLawString, for the Z direction.
    ''' </summary>
    Public Function GetZLawString() As String
        Dim f As FULaw
        Dim c As NLinkControlType
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                f = ZLaw
                c = Z
            Else
                f = model.Elements.DefaultNLinkTemplate.Zlaw
                c = model.Elements.DefaultNLinkTemplate.Z
            End If
        Else
            f = Format.Zlaw
            c = Format.Z
        End If
        Return process_control_datafile(f, c)
    End Function

    ''' <summary>
    ''' Same precedence as GetXLawString, for rotation about X.
    ''' </summary>
    Public Function GetRXLawString() As String
        Dim f As FULaw
        Dim c As NLinkControlType
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                f = RXLaw
                c = RX
            Else
                f = model.Elements.DefaultNLinkTemplate.RXlaw
                c = model.Elements.DefaultNLinkTemplate.RX
            End If
        Else
            f = Format.RXlaw
            c = Format.RX
        End If
        Return process_control_datafile(f, c)
    End Function
    ''' <summary>
    ''' Same precedence as GetXLawString, for rotation about Y.
    ''' </summary>
    Public Function GetRYLawString() As String
        Dim f As FULaw
        Dim c As NLinkControlType
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                f = RYLaw
                c = RY
            Else
                f = model.Elements.DefaultNLinkTemplate.RYlaw
                c = model.Elements.DefaultNLinkTemplate.RY
            End If
        Else
            f = Format.RYlaw
            c = Format.RY
        End If
        Return process_control_datafile(f, c)
    End Function
    ''' <summary>
    ''' Same precedence as GetXLawString, for rotation about Z.
    ''' </summary>
    Public Function GetRZLawString() As String
        Dim f As FULaw
        Dim c As NLinkControlType
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                f = RZLaw
                c = RZ
            Else
                f = model.Elements.DefaultNLinkTemplate.RZlaw
                c = model.Elements.DefaultNLinkTemplate.RZ
            End If
        Else
            f = Format.RZlaw
            c = Format.RZ
        End If
        Return process_control_datafile(f, c)
    End Function
    ''' <summary>
    ''' Turns a control and law into text. Free gives a fixed text. Lock shows a warning naming the
    ''' link and then returns a text. A non-free, non-locked direction with no law also warns.
    ''' Otherwise it returns the name of the law's HasGenerated object. The warnings appear each
    ''' time this runs.
    ''' </summary>
    Private Function process_control_datafile(ByVal law As FULaw, ByVal control As NLinkControlType) As String
        If control = NLinkControlType.Free Then
            Return Language.GetFromDictionary("NLink", "NLink_Msg025")
        ElseIf control = NLinkControlType.Lock Then
            ' The check on control comes before the law check, so a locked direction warns even if
            ' a law is set.
            Dim S As String = "L'NLink " & Trim(Str(Id)) & Language.GetFromDictionary("NLink", "NLink_Msg026") & vbCr & Language.GetFromDictionary("NLink", "NLink_Msg027")
            ThemeManagementUI.ShowMessage.ShowMsg(S, MsgBoxStyle.Exclamation, "3DMacro", False)
            Return Language.GetFromDictionary("NLink", "NLink_Msg028")
        ElseIf law Is Nothing Then
            Dim S As String = "L'NLink " & Trim(Str(Id)) & Language.GetFromDictionary("NLink", "NLink_Msg029") & vbCr & Language.GetFromDictionary("NLink", "NLink_Msg030")
            ThemeManagementUI.ShowMessage.ShowMsg(S, MsgBoxStyle.Exclamation, "3DMacro", False)
            Return Language.GetFromDictionary("NLink", "NLink_Msg031")
        Else
            ' Reached only when the control is Controlled and a law exists.
            Return law.HasGenerated.Name
        End If
    End Function
    ''' <summary>
    ''' Damping for X with the same precedence as the law getters: template, then the model default
    ''' template, then the local DampX.
    ''' </summary>
    Public Function GetDampingX() As Single
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                Return DampX
            Else
                Return model.Elements.DefaultNLinkTemplate.DampX
            End If
        Else
            Return Format.DampX
        End If
    End Function
    ''' <summary>
    ''' Same precedence as GetDampingX, for Y.
    ''' </summary>
    Public Function GetDampingY() As Single
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                Return DampY
            Else
                Return model.Elements.DefaultNLinkTemplate.DampY
            End If
        Else
            Return Format.DampY
        End If
    End Function
    ''' <summary>
    ''' Same precedence as GetDampingX, for Z.
    ''' </summary>
    Public Function GetDampingZ() As Single
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                Return DampZ
            Else
                Return model.Elements.DefaultNLinkTemplate.DampZ
            End If
        Else
            Return Format.DampZ
        End If
    End Function
    ''' <summary>
    ''' Same precedence as GetDampingX, for rotation about X.
    ''' </summary>
    Public Function GetDampingRX() As Single
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                Return DampRX
            Else
                Return model.Elements.DefaultNLinkTemplate.DampRX
            End If
        Else
            Return Format.DampRX
        End If
    End Function
    ''' <summary>
    ''' Same precedence as GetDampingX, for rotation about Y.
    ''' </summary>
    Public Function GetDampingRY() As Single
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                Return DampRY
            Else
                Return model.Elements.DefaultNLinkTemplate.DampRY
            End If
        Else
            Return Format.DampRY
        End If
    End Function
    ''' <summary>
    ''' Same precedence as GetDampingX, for rotation about Z.
    ''' </summary>
    Public Function GetDampingRZ() As Single
        If Format Is Nothing Then
            If model.Elements.DefaultNLinkTemplate Is Nothing Then
                Return DampRZ
            Else
                Return model.Elements.DefaultNLinkTemplate.DampRZ
            End If
        Else
            Return Format.DampRZ
        End If
    End Function

#Region "Current deformations function"
    ''' <summary>
    ''' Local X translation of end i at the current analysis step. A pushover analysis reads the
    ''' first entry of the pushover response. Other analyses read the entry at AnRelativeStep, but
    ''' only when every level of the response exists and the analysis has run fully or in part;
    ''' otherwise the result is 0.
    ''' </summary>
    Public Function CurrentXDeformation(ByVal i As Integer) As Single
        If model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            ' The pushover branch reads the response chain without the null checks used for the
            ' other analysis types.
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUX(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        ElseIf model.Response Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUX(i) Is Nothing Then
            Return 0
        Else
            ' Results are read only for the executed or incomplete states; a not-executed analysis
            ' returns 0.
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec : Return 0
                Case Analysis.anIncomplete, Analysis.anExec
                    Return model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUX(i).Data(model.CurrentAn.AnRelativeStep)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same selection as CurrentXDeformation, for the local Y translation.
    ''' </summary>
    Public Function CurrentYDeformation(ByVal i As Integer) As Single
        If model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUY(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        ElseIf model.Response Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUY(i) Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec : Return 0
                Case Analysis.anIncomplete, Analysis.anExec
                    Return model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUY(i).Data(model.CurrentAn.AnRelativeStep)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same pattern as CurrentXDeformation for the local Z translation, but the second check tests
    ''' the analysis's AnalysisResponse rather than model.Response.
    ''' </summary>
    Public Function CurrentZDeformation(ByVal i As Integer) As Single
        If model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUZ(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        ElseIf model.CurrentAn.An.AnalysisResponse Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUZ(i) Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec : Return 0
                Case Analysis.anIncomplete, Analysis.anExec
                    Return model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUZ(i).Data(model.CurrentAn.AnRelativeStep)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same selection as CurrentXDeformation, for rotation about local X.
    ''' </summary>
    Public Function CurrentXRotation(ByVal i As Integer) As Single
        If model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRX(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        ElseIf model.Response Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRX(i) Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec : Return 0
                Case Analysis.anIncomplete, Analysis.anExec
                    Return model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRX(i).Data(model.CurrentAn.AnRelativeStep)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same selection as CurrentXDeformation, for rotation about local Y.
    ''' </summary>
    Public Function CurrentYRotation(ByVal i As Integer) As Single
        If model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRY(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        ElseIf model.Response Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRY(i) Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec : Return 0
                Case Analysis.anIncomplete, Analysis.anExec
                    Return model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRY(i).Data(model.CurrentAn.AnRelativeStep)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Same pattern as CurrentZDeformation, for rotation about local Z.
    ''' </summary>
    Public Function CurrentZRotation(ByVal i As Integer) As Single
        If model.CurrentAn.AnType = AnalysisType.None Then
            Return 0
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Return model.GdlResponse.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRZ(i).Data(0)
        ElseIf model.CurrentAn.An Is Nothing Then
            Return 0
        ElseIf model.CurrentAn.An.AnalysisResponse Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex) Is Nothing Then
            Return 0
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRZ(i) Is Nothing Then
            Return 0
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec : Return 0
                Case Analysis.anIncomplete, Analysis.anExec
                    Return model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetRZ(i).Data(model.CurrentAn.AnRelativeStep)
                Case Else
            End Select
        End If
    End Function
    ''' <summary>
    ''' Gives the three local translations of end i as one vector for UpdatePolygons. Only the X
    ''' component's series is checked for Nothing, and the Y and Z series are assumed present
    ''' alongside it.
    ''' </summary>
    Public Function CurrentDeformation(ByVal i As Integer) As Vector3F
        Dim Resp As NLinkResponse
        If model.CurrentAn.AnType = AnalysisType.None Then
            Return New Vector3F(0, 0, 0)
        ElseIf model.CurrentAn.AnType = AnalysisType.Pushover Then
            Resp = model.GdlResponse.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex)
            ' Pushover results always come from index 0 of each series.
            Return New Vector3F(Resp.GetUX(i).Data(0), Resp.GetUY(i).Data(0), Resp.GetUZ(i).Data(0))
        ElseIf model.CurrentAn.An Is Nothing Then
            Return New Vector3F(0, 0, 0)
        ElseIf model.Response Is Nothing Then
            Return New Vector3F(0, 0, 0)
        ElseIf model.Response.WallResponses(Wall.ModelIndex) Is Nothing Then
            Return New Vector3F(0, 0, 0)
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex) Is Nothing Then
            Return New Vector3F(0, 0, 0)
        ElseIf model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex).GetUX(i) Is Nothing Then
            Return New Vector3F(0, 0, 0)
        Else
            Select Case model.CurrentAn.An.CurrentState
                Case Analysis.anNotExec : Return New Vector3F(0, 0, 0)
                Case Analysis.anIncomplete, Analysis.anExec
                    ' All three components are read at the same AnRelativeStep, so the step must
                    ' lie inside each series.
                    Resp = model.Response.WallResponses(Wall.ModelIndex).NLinkResponses(WallIndex)
                    Return New Vector3F(Resp.GetUX(i).Data(model.CurrentAn.AnRelativeStep),
                                        Resp.GetUY(i).Data(model.CurrentAn.AnRelativeStep),
                                        Resp.GetUZ(i).Data(model.CurrentAn.AnRelativeStep))
                Case Else
            End Select
        End If
    End Function
#End Region

#End Region
End Class
