' Holds a two-node element on a surface that is cut into segments along its length, with axial and
' flexural springs placed on those segments. Every full constructor goes through explicit_new,
' which sets the nodes, measures Len and then picks the segmentation with Divide, SetDivisions or
' the fixed cases. SegEnd, SegLen and SegPosition turn that segmentation into positions along the
' element. GenerateSprings uses those positions through AddSpring, and it needs CreateTreeNodes to
' have run first. CalculateDirection builds the local reference system from the node positions and
' a surface.
Option Strict Off
Option Explicit On

Imports BaseLyr
Imports lang3dm
Imports System.Windows.Forms

Partial Public Class Frame
	Inherits WallElement
    ''' <summary>
    ''' Distinct byte codes, one per named item, running from 1 to 64 with 2 left out; a code must
    ''' keep its value for as long as anything stores or compares it.
    ''' </summary>
    Private Const BFILE_ID As Byte = 1
    Private Const BFILE_NODES As Byte = 3

    Private Const BFILE_ELEMWALLS As Byte = 4
    Private Const BFILE_ELEMTYPES As Byte = 5
    Private Const BFILE_ELEMS As Byte = 6
    Private Const BFILE_RELEASES As Byte = 7
    Private Const BFILE_SECTION As Byte = 8
    Private Const BFILE_INTERACTING As Byte = 9
    Private Const BFILE_BEHAVIOUR As Byte = 10
    Private Const BFILE_DIVIDEMAX As Byte = 11
    Private Const BFILE_DIVIDEEFF As Byte = 12
    Private Const BFILE_NSEGMENT As Byte = 13
    Private Const BFILE_REFNODE As Byte = 14
    Private Const BFILE_DUMMY As Byte = 15
    Private Const BFILE_BIAS As Byte = 16
    Private Const BFILE_FORMAT As Byte = 17
    Private Const BFILE_SEARCHATTACH0 As Byte = 18
    Private Const BFILE_SEARCHATTACH1 As Byte = 19
    Private Const BFILE_NAME As Byte = 20
    Private Const BFILE_LOAD As Byte = 21
    Private Const BFILE_TRACE As Byte = 22
    Private Const BFILE_GEOMETRYFRAME As Byte = 23
    Private Const BFILE_NODETOGEOMETRY As Byte = 24
    Private Const BFILE_COMPUTATIONALNODES As Byte = 25
    Private Const BFILE_ARCH As Byte = 26
    Private Const BFILE_TRACEWALL As Byte = 27
    Private Const BFILE_SECTIONORIENTATION As Byte = 28
    Private Const BFILE_SECTIONBIAS As Byte = 29
    Private Const BFILE_THU2POS As Byte = 30
    Private Const BFILE_THU2NEG As Byte = 31
    Private Const BFILE_THU3POS As Byte = 32
    Private Const BFILE_THU3NEG As Byte = 33
    Private Const BFILE_THY2POS As Byte = 34
    Private Const BFILE_THY2NEG As Byte = 35
    Private Const BFILE_THY3POS As Byte = 36
    Private Const BFILE_THY3NEG As Byte = 37
    Private Const BFILE_SEARCHATTACHTYPE0 As Byte = 38
    Private Const BFILE_SEARCHATTACHTYPE1 As Byte = 39
    Private Const BFILE_USERCONTROLNODE As Byte = 40
    Private Const BFILE_FOUNDATIONBEAM As Byte = 41
    Private Const BFILE_FOUNDATIONFORMAT As Byte = 42

    Private Const BFILE_FRAMEFUNCTION As Byte = 43

    Private Const BFILE_CUSTOMREINFORCEMENTS As Byte = 44
    Private Const BFILE_COLUMN As Byte = 45
    Private Const BFILE_PLUMBING As Byte = 46

    Private Const BFILE_POINTLOAD0 As Byte = 47
    Private Const BFILE_POINTLOAD1 As Byte = 48

    Private Const BFILE_AFFERENCEWALLS As Byte = 49

    Private Const BFILE_DELTACOLUMNX As Byte = 50
    Private Const BFILE_DELTACOLUMNY As Byte = 51
    Private Const BFILE_NEWCOLUMN As Byte = 52
    Private Const BFILE_AUTOPOSITIONING As Byte = 53

    Private Const BFILE_TOTALSPRINGPARAMETERS As Byte = 54
    Private Const BFILE_AXIALPARAMETERS As Byte = 55
    Private Const BFILE_FLEXPARAMETERS As Byte = 56
    Private Const BFILE_INTERNALPARAMETERS As Byte = 57
    Private Const BFILE_TOTALINTERNALPARAMETERS As Byte = 58
    Private Const BFILE_TOTALSPRINGSCOUNT As Byte = 59

    Private Const BFILE_TOTALSHEARPARAMETERS As Byte = 60

    Private Const BFILE_RELEASES0 As Byte = 61
    Private Const BFILE_RELEASES1 As Byte = 62

    Private Const BFILE_MODELER3D As Byte = 63
    Private Const BFILE_COMPUTATIONALNODE3D As Byte = 64


    Public Const nSteps As Integer = 1

    ''' <summary>
    ''' Arrays declared with upper bound 1 have two entries, indices 0 and 1, and the constructors
    ''' set them in pairs.
    ''' </summary>
    Public OldComputationalNode(1) As Node

    Public SearchAttachType(1) As AttachType

    Public Elem(1) As FaceElement

    Public Releases(1) As ReleaseType

    Public FrameFunction As frameFunctionEnum

    Public Format As FrameTemplate
    Public FoundationFormat As FoundationTemplate
    Public Section As Section

    Public GeometryFrame As TDBGeometryFrame
    Private xNodeToGeometry As TDBMeshFrame.NodeToGeometryEnum

    Public Divide_max As Single				'max lenght of a frame segment : user input
    Public Divide_eff As Single				'effective lenght of a frame segment computed by program
    Private nSegment_ As Integer						'number of segments the frame is divided : effective subdivision
    Public nRegions, nVertices As Integer, nInternalVertices As Integer, nFaces As Integer, DefaultShape As Boolean, NoThickShape As Boolean
    Public Const NoThickDimension As Single = 5
    Public Len As Single
    Private FaceFilter As ElementTypeFilter

    Public NodeRestrained(1) As Boolean

    Public Load As LoadSpan
    Public PointLoad(1) As PointLoad

    Public Checkers As CheckerCollection
    Public EnvelopeCheckers As CheckerCollection

    Public TotalSpringParameters As Integer
    Public TotalSpringCount As Integer
    Public AxialParameters As Integer
    Public FlexParameters As Integer
    Public InternalParameters As Integer
    Public TotalInternalParameters As Integer

    Public TotalShearParameters As Integer


    Public GlobalToCatch As Boolean

    Public CurrentFrameHistoryDispl As FrameHistory
    Public CurrentFrameHistoryForce As FrameHistory
    Public CurrentFrameHistoryShear As FrameHistory
    Public CurrentFrameHistorySpring As FrameHistory
    Public CurrentFrameHistorySpringStatus As FrameHistory
    Public FrameResponse As FrameResponse
    ''' <summary>
    ''' Created when the field is initialised, so every instance has one whichever constructor runs.
    ''' </summary>
    Public FrameResponseEvelope As New FrameResponseEvelope


    Public tabChecked As Boolean
    Public IsMesh As Boolean

    Public ComputationalNode3D As NodeCollection

    Private SectionOrientation_ As SectionOrientationEnum
    Public SectionBiasAngle As Single

    Public Generated As Boolean
    Public GeneratedInteraction As Boolean
    Public GeneratedBehaviour As Integer

    ''' <summary>
    ''' Also created when the field is initialised; GenerateSprings replaces all three with new
    ''' collections each time it runs.
    ''' </summary>
    Public SpringsAxial As New SpringCollection
    Public SpringsFlex1 As New SpringCollection
    Public SpringsFlex2 As New SpringCollection
    ''' <summary>
    ''' Set only by CreateTreeNodes and returned by TreeNodeForType; they stay Nothing until
    ''' CreateTreeNodes runs, so AddSpring would fail on the Nodes.Add call before then.
    ''' </summary>
    Dim TNAxial As TreeNode
    Dim TNFlex1 As TreeNode
    Dim TNFlex2 As TreeNode

    Public SectionPointYmax(1) As Vector3F
    Public SectionPointYmin(1) As Vector3F
    Public SectionPointZmax(1) As Vector3F
    Public SectionPointZmin(1) As Vector3F

    Public ThickFrame As ThickFrame

    Public ThY2pos As Single
    Public ThY2neg As Single
    Public ThY3pos As Single
    Public ThY3neg As Single
    Public FoundationBeam As Boolean
    Public Column As Boolean
    Public NewColumn As Boolean
    Public Plumbing As TDBDrawingTool.PlumbingType
    Public DeltaColumn As TDBPoint
    Private AutoPositioning_ As Boolean

    Public TDBColumn As TDBColumn
    Public MultipleEventsHingeRupture As Boolean()
    Public MultipleEventsHinge75Rupture As Boolean()
    Public MultipleEventsHingeYielding As Boolean()
    Public MultipleEventsShearRupture As Boolean()
    Public MultipleEventsOutN As Boolean()
    Public erf As ERFrameLine
    Public Beh As Integer
    Public NodeSize(1) As Single
    Public Modeler3D As Boolean
    Public IsCracked As Boolean = False
    Public pSegi() As Vector3F
    Public EventShearRuputureSub(1) As Integer
    Public IsAxialCracked As Boolean = False

    Private Frame_Msg15(10) As String
    Public JustProcessed As Boolean


    ''' <summary>
    ''' Minimal constructor: it sets model, surface and default flags but no nodes, length,
    ''' segmentation or reference system, unlike the constructors that go through explicit_new.
    ''' </summary>
    Public Sub New(ByVal m As Model, ByVal w As Surface)

        MyBase.New()
        FaceFilter = New ElementTypeFilter(209)
        ' Gives UserControlNode two entries, indices 0 and 1; the copy constructor leaves it empty
        ' instead.
        ReDim UserControlNode(1)
        PropertyBoxPreferences = New PropBoxPreferences()
        PropertyBoxPreferences.AddGroups(12)
        model = m
        Wall = w
        SectionBiasAngle = 0.0#
        Selected = False
        NodeRestrained(0) = False
        NodeRestrained(1) = False
        SearchAttachType(0) = AttachType.None
        SearchAttachType(1) = AttachType.None
        Generated = False
        FrameFunction = frameFunctionEnum.Standard
        FoundationFormat = Nothing
        FoundationBeam = False
        ThickFrame = Nothing
        PointLoad(0) = Nothing
        PointLoad(1) = Nothing
        NewColumn = False
        InitMsgFromDictionary()
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''							New con linea jan22
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub New(ByVal idd As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal e1 As FaceElement, ByVal e2 As FaceElement, ByVal format_ As FrameTemplate, ByVal m As Model, ByVal w As Surface, ByVal nDiv As Integer, ByVal divMax As Single, ByVal divEff As Single, ByVal TraceDirection As Trace, ByVal SectionOrientation_ As SectionOrientationEnum, ByVal SectionBias_ As Single, Optional ByVal Column_ As Boolean = False, Optional ByVal Plumb As TDBDrawingTool.PlumbingType = TDBDrawingTool.PlumbingType.ColCentre, Optional ByVal deltaColumn_ As TDBPoint = Nothing, Optional autopos_ As Boolean = False, Optional ByVal Modeler3D_ As Boolean = False, Optional ByVal IsMesh As Boolean = False)

        ' Forwards with no foundation template, so explicit_new leaves FoundationBeam False here.
        explicit_new(idd, n1, n2, e1, e2, format_, Nothing, m, w, nDiv, divMax, divEff, TraceDirection, SectionOrientation_, SectionBias_, Column_, Plumb, deltaColumn_, autopos_, Modeler3D_, IsMesh)
        InitMsgFromDictionary()

    End Sub
    ''' <summary>
    ''' Foundation variant: it passes no face elements and no frame template, so FoundationBeam
    ''' becomes True exactly when foundationformat_ is not Nothing; TraceDirection only steers the
    ''' direction, while Trace_ is what is stored in Trace.
    ''' </summary>
    Public Sub New(ByVal idd As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal cn1 As Node, ByVal cn2 As Node, ByVal foundationformat_ As FoundationTemplate, ByVal m As Model, ByVal w As Surface, ByVal nDiv As Integer, ByVal divMax As Single, ByVal divEff As Single, ByVal TraceDirection As Trace, ByVal SectionOrientation_ As SectionOrientationEnum, ByVal SectionBias_ As Single, ByVal Trace_ As Trace)

        explicit_new(idd, n1, n2, Nothing, Nothing, Nothing, foundationformat_, m, w, nDiv, divMax, divEff, TraceDirection, SectionOrientation_, SectionBias_, False, TDBDrawingTool.PlumbingType.ColCentre, Nothing, False, False, False)
        ' Replaces ComputationalNode with a fresh two-entry array holding the given computational
        ' nodes, after explicit_new has finished.
        ComputationalNode = New Node(1) {}
        ComputationalNode(0) = cn1
        ComputationalNode(1) = cn2
        Me.Trace = Trace_
        InitMsgFromDictionary()

    End Sub
    ''' <summary>
    ''' Order matters here: Format must be set before the nDiv = 0 branch reads Format.Interaction,
    ''' and Len must be measured before any branch divides by it or calls Divide or SetDivisions.
    ''' </summary>
    Private Sub explicit_new(ByVal idd As Integer, ByVal n1 As Node, ByVal n2 As Node, ByVal e1 As FaceElement, ByVal e2 As FaceElement, ByVal format_ As FrameTemplate, ByVal foundationformat_ As FoundationTemplate, ByVal m As Model, ByVal w As Surface, ByVal nDiv As Integer, ByVal divMax As Single, ByVal divEff As Single, ByVal TraceDirection As Trace, ByVal SectionOrientation_ As SectionOrientationEnum, ByVal SectionBias_ As Single, Optional ByVal Column_ As Boolean = False, Optional ByVal plumb As TDBDrawingTool.PlumbingType = TDBDrawingTool.PlumbingType.ColCentre, Optional ByVal deltaColumn_ As TDBPoint = Nothing, Optional autoPositioning_ As Boolean = False, Optional ByVal modeler3D_ As Boolean = False, Optional ByVal IsMesh_ As Boolean = False)


        ' A column with no offset gets a zero point, so the copy made into DeltaColumn below
        ' always has a source.
        If Column_ And deltaColumn_ Is Nothing Then
            deltaColumn_ = New TDBPoint(0, 0, 0, False)
        End If

        Modeler3D = modeler3D_

        FaceFilter = New ElementTypeFilter(209)
        ReDim UserControlNode(1)
        PropertyBoxPreferences = New PropBoxPreferences()
        PropertyBoxPreferences.AddGroups(12)

        Id = idd
        model = m
        Wall = w
        Column = Column_
        Plumbing = plumb
        ' DeltaColumn and AutoPositioning are set only for columns; on other elements DeltaColumn
        ' stays Nothing.
        If Column = True Then
            NewColumn = True
            DeltaColumn = New TDBPoint(deltaColumn_)
            AutoPositioning = autoPositioning_
        End If

        Format = format_

        'Inizializza le strutture dati
        ReDim Node(1)
        nNodes = 2
        Node(0) = n1
        Node(1) = n2
        Elem(0) = e1
        Elem(1) = e2
        ' Length measured between the two end nodes; the segmentation and the Seg* position
        ' functions below all rely on it.
        Len = model.InfoProvider.DistanceBetween(Node(0), Node(1))

        ' nDiv picks the mode: 0 means automatic, -1 means one segment, and any other value is an
        ' explicit segment count.
        If nDiv = 0 Then
            'Automatic division
            If divEff > 0.0# Then
                ' With a given effective length the count is truncated and Divide_eff is kept as
                ' passed in: Len 10 and divEff 3 give Int(3.33) = 3 segments, or 4 when the
                ' template has interaction.
                Divide_max = divMax
                Divide_eff = divEff
                nSegment = Int(Len / Divide_eff)
                If Format IsNot Nothing AndAlso Format.Interaction Then nSegment += 1
            Else
                ' With no effective length given, Divide computes the count and the effective
                ' length from divMax.
                Divide(divMax)
            End If

        ElseIf nDiv = -1 Then
            ' The whole element is one segment, with both lengths equal to Len.
            nSegment = 1
            Divide_max = Len
            Divide_eff = Len
        Else
            SetDivisions(nDiv)
        End If

        FoundationFormat = foundationformat_

        ' FoundationBeam simply follows whether a foundation template was supplied.
        If IsNothing(foundationformat_) = False Then
            FoundationBeam = True
        Else
            FoundationBeam = False
        End If


        'Orientamento del riferimento locale
        Me.SectionOrientation = SectionOrientation_
        Me.SectionBiasAngle = SectionBias_

        ' Without a trace, CalculateDirection picks the surface itself; with a trace, the trace's
        ' wall sets the orientation.
        If TraceDirection Is Nothing Then
            CalculateDirection()
        Else
            CalculateDirection(TraceDirection.Wall)
        End If


        'Inizializza il riferimento chiave dell'elemento 3D
        Selected = False

        ' postInSerialize repeats these three steps together with the Len computation.
        AllocNodeOffset()
        AttachedDrawings = New ElementAttachedDrawings(model, Me)

        InitPolygons()

        NodeRestrained(0) = False
        NodeRestrained(1) = False
        SearchAttachType(0) = AttachType.None
        SearchAttachType(1) = AttachType.None
        Generated = False
        FrameFunction = frameFunctionEnum.Standard
        ThickFrame = Nothing

        PointLoad(0) = Nothing
        PointLoad(1) = Nothing

        IsMesh = IsMesh_

        ' ComputationalNode3D exists only in 3D-modeler mode; otherwise it stays Nothing.
        If Modeler3D Then
            ComputationalNode3D = New NodeCollection()
        End If


    End Sub
    ''' <summary>
    ''' Copy constructor: it copies geometry, segmentation, section settings and end flags, but not
    ''' Format, FoundationFormat, the column settings, loads or springs, and it clears ThickFrame.
    ''' </summary>
    Public Sub New(ByVal Source As Frame)

        MyBase.New()

        FaceFilter = New ElementTypeFilter(209)
        ' ReDim to -1 leaves UserControlNode as a zero-length array here, not the two entries the
        ' other constructors create.
        ReDim UserControlNode(-1)
        PropertyBoxPreferences = New PropBoxPreferences()
        PropertyBoxPreferences.AddGroups(12)

        Id = Source.Id
        model = Source.model
        Wall = Source.Wall
        Section = Source.Section

        SectionOrientation = Source.SectionOrientation
        SectionBiasAngle = Source.SectionBiasAngle


        ReDim Node(1)
        nNodes = 2
        Node(0) = Source.Node(0)
        Node(1) = Source.Node(1)
        Elem(0) = Source.Elem(0)
        Elem(1) = Source.Elem(1)
        Len = Source.Len

        Divide_max = Source.Divide_max
        Divide_eff = Source.Divide_eff
        nSegment = Source.nSegment


        ' Direction is recomputed only when the surface and its reference system exist; otherwise
        ' MainReferenceSystem is left unset.
        If Not Wall Is Nothing Then
            If Not Wall.MainReferenceSystem Is Nothing Then CalculateDirection()
        End If

        SectionBiasAngle = Source.SectionBiasAngle

        Selected = False

        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)

        InitPolygons()
        NodeRestrained(0) = Source.NodeRestrained(0)
        NodeRestrained(1) = Source.NodeRestrained(1)
        SearchAttachType(0) = Source.SearchAttachType(0)
        SearchAttachType(1) = Source.SearchAttachType(1)
        Generated = Source.Generated
        GeneratedInteraction = Source.GeneratedInteraction
        GeneratedBehaviour = Source.GeneratedBehaviour
        FrameFunction = Source.FrameFunction


        FoundationBeam = Source.FoundationBeam
        ThickFrame = Nothing

    End Sub

    ''' <summary>
    ''' Reads both Node entries, so the element needs its two nodes before this is called.
    ''' </summary>
    Public Overrides Function ToString() As String

        Dim ciao As String
        ciao = "Frame Id(" + Me.Id.ToString + ")" +
            ", WallIndex(" + Me.WallIndex.ToString + ")" +
            ", WallFullIndex(" + Me.WallFullIndex.ToString + ")" +
            ", Node1(Id=" + Me.Node(0).Id.ToString + ", " +
            "X=" + Me.Node(0).x.ToString + ", " +
            "Y=" + Me.Node(0).y.ToString + ", " +
            "Z=" + Me.Node(0).z.ToString + ")" +
            ", Node2(Id=" + Me.Node(1).Id.ToString + ", " +
            "X=" + Me.Node(1).x.ToString + ", " +
            "Y=" + Me.Node(1).y.ToString + ", " +
            "Z=" + Me.Node(1).z.ToString + ")"
        Return ciao
    End Function

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Setta la suddivisione del frame in nDiv parti
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub SetDivisions(ByVal nDiv As Integer)

        ' A zero count is reported to the user and replaced by 1 instead of being rejected.
        If nDiv = 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("Frame_invlidnumdivision", MsgBoxStyle.Exclamation, "3DMacro")
            nDiv = 1
        End If
        nSegment = nDiv
        ' With interaction the two end segments are half length, so at least 3 segments are
        ' enforced and the effective length is Len / (nDiv - 1). For example, Len 6 and nDiv 4
        ' give Divide_eff 2 and lengths 1, 2, 2, 1. Without interaction, nDiv 4 gives four
        ' segments of 1.5.
        If Me.GetInteraction Then
            If nDiv < 3 Then
                nDiv = 3
                nSegment = nDiv
            End If
            Divide_eff = Len / (nDiv - 1)
            Divide_max = Divide_eff
        Else
            Divide_eff = Len / nDiv
            Divide_max = Divide_eff
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds the derived state that the constructors create: it needs model and both Node
    ''' entries already set, and it recomputes Len from them.
    ''' </summary>
    Private Sub postInSerialize()

        FaceFilter = New ElementTypeFilter(209)
        Len = model.InfoProvider.DistanceBetween(Node(0), Node(1))


        AllocNodeOffset()

        AttachedDrawings = New ElementAttachedDrawings(model, Me)

        InitPolygons()

    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''		Suddivisione automatica
    '
    '		Procedura: Divide
    '		Utilità: subdivides the frame
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub Divide(ByVal SegMax As Single)

        ' When the model checks division, Divide_max is raised so that Len / Divide_max never goes
        ' above MaxFrameDivision.
        Divide_max = SegMax
        If model.CheckFrameDivision Then
            If Divide_max < Len / model.MaxFrameDivision Then
                Divide_max = Len / model.MaxFrameDivision
            End If
        End If
        ' At least 2 segments, rounded up: Len 10 and SegMax 3 give Ceiling(3.33) = 4 and
        ' Divide_eff 2.5, while Len 1 and SegMax 5 give Ceiling(0.2) = 1, raised to 2.
        nSegment = Math.Max(2, CInt(Math.Ceiling(Len / Divide_max)))
        ' Behaviour 2 caps the count at 170 and behaviour 3 at 85, and the cap is applied before
        ' Divide_eff is derived, so Divide_eff always equals Len / nSegment.
        If Me.GetBehaviour = 2 Then
            If nSegment > 170 Then nSegment = 170
        ElseIf Me.GetBehaviour = 3 Then
            If nSegment > 85 Then nSegment = 85
        End If
        Divide_eff = Len / nSegment

    End Sub
    ''' <summary>
    ''' Returns where segment i ends, as a fraction of Len. With interaction the ends sit at (0.5 +
    ''' i) * Divide_eff / Len and the last one is pinned to 1: Len 6, Divide_eff 2 and 4 segments
    ''' give 1/6, 3/6, 5/6, 1.
    ''' </summary>
    Public Function SegEnd(ByVal i As Integer) As Single

        If Me.GetInteraction Then
            If i = nSegment - 1 Then
                SegEnd = 1
            Else
                SegEnd = ((0.5 * Divide_eff) + (Divide_eff * i)) / Len
            End If
        Else
            SegEnd = Divide_eff * (i + 1) / Len
        End If

    End Function

    ''' <summary>
    ''' Returns an absolute length, not a fraction; with interaction the first and last segments are
    ''' half of Divide_eff, matching the count rule in SetDivisions.
    ''' </summary>
    Public Function SegLen(ByVal i As Integer) As Single

        If Me.GetInteraction Then
            If i = 0 Or i = nSegment - 1 Then
                SegLen = Divide_eff / 2
            Else
                SegLen = Divide_eff
            End If
        Else
            SegLen = Divide_eff
        End If

    End Function

    ''' <summary>
    ''' Absolute distance of segment i's midpoint from the start, equal to SegEnd times Len minus
    ''' half of SegLen: Len 6 with interaction and 4 segments gives 0.5, 2, 4 and 5.5.
    ''' </summary>
    Public Function SegPosition(ByVal i As Integer) As Single

        If Me.GetInteraction Then
            If i = nSegment - 1 Then
                SegPosition = Len - (SegLen(i) / 2)
            Else
                SegPosition = (0.5 * Divide_eff) + (Divide_eff * i) - (SegLen(i) / 2)
            End If
        Else
            SegPosition = Divide_eff * (i + 1) - (SegLen(i) / 2)
        End If

    End Function

    ''' <summary>
    ''' Builds the three tree groups first, then fills fresh collections. For example, 4 segments
    ''' with behaviour 3 and interaction give 2 axial, 4 Flex1 and 4 Flex2 springs.
    ''' </summary>
    Public Sub GenerateSprings()

        Dim i As Integer

        CreateTreeNodes()

        ' When GetNMInteraction is nonzero, only Flex1 springs are made, one per segment, and the
        ' axial and Flex2 collections stay empty.
        If Me.GetNMInteraction = 0 Then

            SpringsAxial = New SpringCollection()
            AddSpring(Model.SpringType.FrameAxial, 0)
            ' Interaction splits the axial spring into two halves; AddSpring puts index 0 on 0 to
            ' 0.5 and index 1 on 0.5 to 1.
            If Me.GetInteraction Then
                AddSpring(Model.SpringType.FrameAxial, 1)
            End If

            SpringsFlex1 = New SpringCollection()
            If Me.GetBehaviour > 1 Then
                For i = 0 To nSegment - 1
                    AddSpring(Model.SpringType.FrameFlex1, i)
                Next
            End If

            SpringsFlex2 = New SpringCollection()
            If Me.GetBehaviour = 3 Then
                For i = 0 To nSegment - 1
                    AddSpring(Model.SpringType.FrameFlex2, i)
                Next
            End If

        Else
            SpringsAxial = New SpringCollection()
            SpringsFlex2 = New SpringCollection()
            SpringsFlex1 = New SpringCollection()
            For i = 0 To nSegment - 1
                AddSpring(Model.SpringType.FrameFlex1, i)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Adds three group nodes with dictionary-translated labels under this element's TreeNode; the
    ''' Tag keeps the dictionary keys along with the node.
    ''' </summary>
    Public Sub CreateTreeNodes()
        TNAxial = TreeNode.Nodes.Add(Language.GetFromDictionary("Frame", "Frame_Msg001"))
        TNAxial.ImageIndex = 7
        TNAxial.SelectedImageIndex = 8
        TNAxial.Tag = New TreeNodeTag("Frame", "Frame_Msg001")
        TNFlex1 = TreeNode.Nodes.Add(Language.GetFromDictionary("Frame", "Frame_Msg002"))
        TNFlex1.ImageIndex = 7
        TNFlex1.SelectedImageIndex = 8
        TNFlex1.Tag = New TreeNodeTag("Frame", "Frame_Msg002")
        TNFlex2 = TreeNode.Nodes.Add(Language.GetFromDictionary("Frame", "Frame_Msg003"))
        TNFlex2.ImageIndex = 7
        TNFlex2.SelectedImageIndex = 8
        TNFlex2.Tag = New TreeNodeTag("Frame", "Frame_Msg003")
    End Sub

    ''' <summary>
    ''' Only the three frame spring types work here; any other type gives a Nothing collection, so
    ''' col.Add fails.
    ''' </summary>
    Public Function AddSpring(type As Model.SpringType, index As Integer) As Spring
        Dim col As SpringCollection
        Dim x1 As Single, x2 As Single

        col = GetSpringsOfType(type)

        Dim s As Spring = New Spring(model, Me, type, index, 0)
        col.Add(s)

        ' x1 and x2 are fractions of Len. Flexural springs span their segment from SegEnd minus
        ' SegLen / Len up to SegEnd: Len 6 with interaction and segment 1 give 1/6 to 1/2.
        If type = Model.SpringType.FrameAxial Then
            If index = 0 Then
                x1 = 0
                x2 = 0.5
            Else
                x1 = 0.5
                x2 = 1
            End If
        Else
            x2 = SegEnd(index)
            x1 = x2 - SegLen(index) / Len
        End If

        ' Converts the fractions to distances from the start; the example above gives points at 1
        ' and 3.
        s.SetPoint(0, 0, 1, x1 * Len, 0, 0)
        s.SetPoint(1, 0, 1, x2 * Len, 0, 0)

        Dim tn As New TreeNode(s.ElementName())
        tn.ImageIndex = model.InfoProvider.ElementTypeIconIndex(Model.elemSpring)
        tn.SelectedImageIndex = tn.ImageIndex


        tn.Tag = New TreeNodeTag(s, s.ElementName)
        s.TreeNode = tn

        ' Each spring is registered three times: in its own collection, in the surface's spring
        ' list and under its tree group.
        Me.Wall.Elements.Springs.Add(s)
        TreeNodeForType(type).Nodes.Add(s.TreeNode)

        Return s
    End Function


    ''' <summary>
    ''' i indexes the collection for that type, so it follows the creation order in GenerateSprings,
    ''' which is the segment order for flexural springs.
    ''' </summary>
    Public Overrides Function GetSpring(type As Model.SpringType, i As Integer) As Spring
        Return GetSpringsOfType(type)(i)
    End Function

    Public Function GetSpringsOfType(type As Model.SpringType) As SpringCollection
        Select Case type
            Case Model.SpringType.FrameAxial : Return SpringsAxial
            Case Model.SpringType.FrameFlex1 : Return SpringsFlex1
            Case Model.SpringType.FrameFlex2 : Return SpringsFlex2
            Case Else : Return Nothing
        End Select
    End Function

    Public Function TreeNodeForType(type As Model.SpringType) As TreeNode
        Select Case type
            Case Model.SpringType.FrameAxial : Return TNAxial
            Case Model.SpringType.FrameFlex1 : Return TNFlex1
            Case Model.SpringType.FrameFlex2 : Return TNFlex2
            ' The legacy Error statement raises run-time error 200 for any type that is not a
            ' frame spring.
            Case Else : Error 200
        End Select
    End Function

    Public Overrides ReadOnly Property Type() As Integer
        Get
            Type = Model.elemFrame
        End Get
    End Property


    ''' <summary>
    ''' The axes come from ComputeDirection against a surface. When none is passed, it uses the
    ''' first afference wall of GeometryFrame if there is one, and otherwise Wall.
    ''' </summary>
    Sub CalculateDirection(Optional w As Surface = Nothing)

        'Inizializza il riferimento chiave dell'elemento 3D
        Dim xg As New Vector3F
        Dim yg As New Vector3F
        Dim zg As New Vector3F


        If w Is Nothing Then
            w = If(Me.GeometryFrame IsNot Nothing AndAlso Me.GeometryFrame.AfferenceWalls.Count > 0,
               Me.GeometryFrame.AfferenceWalls(0),
               Me.Wall)
        End If
        ComputeDirection(xg, yg, zg, True, w)

        Dim origin = Node(0).GetAsVector3F()
        ' For a column whose first node is lower, the origin moves to the upper node; with equal
        ' heights it stays at Node(0).
        If Column And Node(0).z < Node(1).z Then


            origin = Node(1).GetAsVector3F()
        End If

        ' The reference system is created once and updated in place after that, so anything
        ' holding it sees the new origin and axes.
        If MainReferenceSystem Is Nothing Then
            MainReferenceSystem = New ReferenceSystem("", model, Model.RSCollectionType.Global, 0, 0, origin, xg, yg)
        Else
            MainReferenceSystem.Sett(origin, xg, yg)
        End If

        ' Parented to the surface's reference system only when the surface Id is positive.
        If w.Id > 0 Then MainReferenceSystem.MakeParent(w.MainReferenceSystem, True)

    End Sub


    ''' <summary>
    ''' Converts local axial and two shear displacements into global components, returned through
    ''' the ByRef arguments.
    ''' </summary>
    Private Sub ModelDisplacements(ByVal axial_x As Single, ByVal shearing_y As Single, ByVal shearing_z As Single, ByRef ux As Single, ByRef uy As Single, ByRef uz As Single)

        ConvertDispToGlobal(axial_x, shearing_y, shearing_z, ux, uy, uz)
    End Sub

End Class
