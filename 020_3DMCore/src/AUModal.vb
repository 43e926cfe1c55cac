' Defines a modal analysis case on the common Analysis base. It holds solver settings (mode count,
' ncv, niter, Toll, subspace flag), mass sources with their coefficients, links to an Initial
' static analysis and an optional LoadFromAUS static analysis, and the result arrays.
' UpdateAnalyses builds the ForceLoad combo by calling AddLoadConditionToCombo once for each item
' of the custom combination, then fills Loads, or clears it when LoadFromAUS supplies the loads.
' Serialize and inSerialize write and read a tagged binary record whose tag bytes are the
' constants at the top, and they resolve referenced analyses by name or index in the owning model.
' The other members answer status, combined-load and result queries, and the combined-load queries
' read LoadFromAUS's combination through GetLoadCombination whenever that link is set.
Imports System.IO
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports ThemeManagementUI.ShowMessage

Public Class AUModal
    Inherits Analysis
    ''' <summary>
    ''' CopyFrom leaves this field alone, so a copy keeps its own Index; SetName appends the current
    ''' value of Index to the dictionary base name.
    ''' </summary>
    Public Index As Integer

    ''' <summary>
    ''' Tag bytes that identify each field in the binary record. Serialize writes them and
    ''' inSerialize dispatches on them, so each value must stay unique and unchanged for saved
    ''' records to read back. Values 18 and 19 sit apart from their sibling item tags.
    ''' </summary>
    Private Const BFILE_NAME As Byte = 1
    Private Const BFILE_TOBEEXECUTED As Byte = 2

    ''' <summary>
    ''' For each item the tags are written in the order COND, MULT, ECCENTRICITY, USEPSI. On
    ''' reading, COND appends a new item and the other three modify the last item, so they must
    ''' follow it.
    ''' </summary>
    Private Const BFILE_LOADCOMBINATION_TYPE As Byte = 3
    Private Const BFILE_LOADCOMBINATION_ITEM_COND As Byte = 4
    Private Const BFILE_LOADCOMBINATION_ITEM_MULT As Byte = 5

    Private Const BFILE_INITIAL As Byte = 6
    Private Const BFILE_EXEC As Byte = 7
    Private Const BFILE_USEDEFAULTLOADCOMBINATION As Byte = 8
    Private Const BFILE_LOADCOMBINATION_ITEM_ECCENTRICITY As Byte = 9
    Private Const BFILE_LOADCOMBINATION_ITEM_USEPSI As Byte = 18

    Private Const BFILE_GENERATED As Byte = 10
    Private Const BFILE_GENERATEDFROM As Byte = 11

    Private Const BFILE_NUMMODES As Byte = 12
    Private Const BFILE_CURRENTSTATE As Byte = 13
    ''' <summary>
    ''' Same per-item layout as the LOADCOMBINATION tags, applied to CustomLoadCombination.
    ''' </summary>
    Private Const BFILE_CUSTOMLOADCOMBINATION_TYPE As Byte = 14
    Private Const BFILE_CUSTOMLOADCOMBINATION_ITEM_COND As Byte = 15
    Private Const BFILE_CUSTOMLOADCOMBINATION_ITEM_MULT As Byte = 16
    Private Const BFILE_CUSTOMLOADCOMBINATION_ITEM_ECCENTRICITY As Byte = 17
    Private Const BFILE_CUSTOMLOADCOMBINATION_ITEM_USEPSI As Byte = 19

    Private Const BFILE_LOADFROMAUS As Byte = 20

    Private Const BFILE_DEFAULTNCV As Byte = 21
    Private Const BFILE_NCV As Byte = 22
    Private Const BFILE_DEFAULTNITER As Byte = 23
    Private Const BFILE_NITER As Byte = 24
    Private Const BFILE_TOLL As Byte = 25

    Private Const BFILE_ENABLEELEMENTMASSES As Byte = 26
    Private Const BFILE_ELEMENTMASSESCOEFFICIENT As Byte = 27

    Private Const BFILE_ENABLELOADMASSES As Byte = 28
    Private Const BFILE_LOADMASSESCOEFFICIENT As Byte = 29

    Private Const BFILE_ENABLEEXPLICITMASSES As Byte = 30
    Private Const BFILE_EXPLICITMASSESCOEFFICIENT As Byte = 31

    Private Const BFILE_USESUBSPACE As Byte = 32
    Private Const BFILE_SOLVERCODE As Byte = 33

    Public Enum PhaseEnum
        Force = 0
        Displacement = 1
    End Enum

    Public Enum DirectionType
        PositiveX = 0
        PositiveY = 1
        NegativeX = 2
        NegativeY = 3
        Custom = 4
    End Enum

    Public Enum ControlType
        Force = 0
        ForceAndDisplacement = 1
    End Enum

    Public Enum ForceTargetType
        Cb = 0
        Displacement = 1
        Collapse = 2
    End Enum

    Public Enum DisplacementTargetType
        Displacement = 0
        Collapse = 1
    End Enum

    Public Enum WeightModeType
        Assigned = 0
        AnalysisInitial = 1
        Loads = 3
    End Enum

    Public Enum ShapeType
        Mass = 0
        Triangular = 1 ' Distribuzione proporzionale al Cb
        MassPositiveE = 2
        MassNegativeE = 3
        TriangularPositiveE = 4 ' Distribuzione proporzionale al Cb
        TriangularNegativeE = 5 ' Distribuzione proporzionale al Cb
        ''' <summary>
        ''' LAST_ITEM shares the value 5 with TriangularNegativeE, so it names the highest member
        ''' rather than a distinct shape.
        ''' </summary>
        LAST_ITEM = 5
    End Enum


    Public Initial As AUStatic

    Public LoadFromAUS As AUStatic

    Public Loads(0) As StaticLoadData ' Solo in caso di LoadFromAUS = Nothing

    Public ModelPoints As AnalysisModelJointCollection


    Public LoadCombination As LoadCombination
    Public CustomLoadCombination As LoadCombination


    ''' <summary>
    ''' Rebuilt by UpdateAnalyses on every call under the name "__f__" followed by the analysis
    ''' name. CopyFrom shares it by reference.
    ''' </summary>
    Public ForceLoad As LoadCombo

    Public NumModes As Integer


    Public Defaultncv As Boolean
    Public ncv As Integer

    Public Defaultniter As Boolean
    Public niter As Integer

    Public Toll As Single

    Public EnableElementMasses As Boolean
    Public ElementMassesCoefficient As Single


    Public EnableLoadMasses As Boolean
    Public LoadMassesCoefficient As Single

    Public EnableExplicitMasses As Boolean
    Public ExplicitMassesCoefficient As Single

    Public Generated As Boolean
    Public GeneratedFrom As AUStatic

    Public T() As Single

    Public ParticipatingMassX() As Single
    Public ParticipatingMassY() As Single
    Public ParticipatingMassZ() As Single

    Public ParticipatingMassPercentX() As Single
    Public ParticipatingMassPercentY() As Single
    Public ParticipatingMassPercentZ() As Single

    Public GammaX() As Single
    Public GammaY() As Single
    Public GammaZ() As Single

    Public UseSubspace As Boolean

    Public Stage As Integer = 1 ' 1 = Initial, 2 = LoadFromAUS, 4 = NoneIsMissing
    ''' <summary>
    ''' Multiplier for the default niter: with 15 modes, niter becomes 150000.
    ''' </summary>
    Public Const IterRatio As Integer = 10000

    ''' <summary>
    ''' Builds a new case with no Initial analysis. LoadCombination and CustomLoadCombination are
    ''' set to one and the same object, so edits made through either name are seen by both until one
    ''' of them is reassigned.
    ''' </summary>
    Public Sub New(ByVal model_ As Model, ByVal name_ As String, Optional ByVal combtype As LoadCombination.CombinationTypeEnum = LoadCombination.CombinationTypeEnum.ProRalsalix,
                   Optional LoadAUS As AUStatic = Nothing)
        MyBase.New()

        model = model_

        SetInitial(Nothing)

        SetInitialLoadFromAUS(LoadAUS)

        ' An empty name falls back to SetName, which builds a name from the dictionary text and
        ' Index.
        If name_ <> "" Then
            Name = name_
        Else
            SetName()
        End If

        CustomLoadCombination = New LoadCombination(combtype)
        LoadCombination = CustomLoadCombination


        ModelPoints = New AnalysisModelJointCollection

        NumModes = 15

        Defaultncv = True
        ' These defaults follow NumModes: 15 modes give ncv = 31 and niter = 150000. Changing
        ' NumModes later does not recompute them.
        ncv = 2 * NumModes + 1
        Defaultniter = True
        niter = IterRatio * NumModes
        Toll = 0.001

        EnableElementMasses = True
        ElementMassesCoefficient = 1

        EnableLoadMasses = True
        LoadMassesCoefficient = 1


        EnableExplicitMasses = True
        ExplicitMassesCoefficient = 1

        Generated = False

        UseSubspace = False
    End Sub

    ''' <summary>
    ''' Builds a case with from_ as Initial. The combination used is the first static analysis's
    ''' LoadCombination, shared by reference, so the model must hold at least one AUStatic;
    ''' CustomLoadCombination is a separate new object.
    ''' </summary>
    Public Sub New(ByVal model_ As Model, ByVal name_ As String, ByVal direction_ As DirectionType, ByVal shape_ As ShapeType, ByVal from_ As AUStatic, ByVal Loadfrom_ As AUStatic)
        MyBase.New()


        model = model_

        SetInitial(from_)

        SetInitialLoadFromAUS(Loadfrom_)

        If name_ <> "" Then
            Name = name_
        Else
            SetName()
        End If

        CustomLoadCombination = New LoadCombination(LoadCombination.CombinationTypeEnum.ProRalsalix)
        LoadCombination = model.Elements.AUStatics(0).LoadCombination

        ModelPoints = New AnalysisModelJointCollection


        ' Five modes give ncv = 11 and niter = 50000.
        NumModes = 5

        Defaultncv = True
        ncv = 2 * NumModes + 1
        Defaultniter = True
        niter = IterRatio * NumModes
        Toll = 0.001

        EnableElementMasses = True
        ElementMassesCoefficient = 1

        EnableLoadMasses = True
        LoadMassesCoefficient = 1


        EnableExplicitMasses = True
        ExplicitMassesCoefficient = 1

        UseSubspace = False
    End Sub
    ''' <summary>
    ''' Copy constructor; every value comes from CopyFrom.
    ''' </summary>
    Public Sub New(ByVal aus As AUModal)
        MyBase.new()
        CopyFrom(aus)
    End Sub
    ''' <summary>
    ''' Copies settings from another case. The analysis links, LoadCombination, ForceLoad and
    ''' GeneratedFrom are shared by reference. ModelPoints gets a new collection holding the same
    ''' joint objects, and CustomLoadCombination is built by LoadCombination's constructor from the
    ''' source's instance. The result arrays are not touched.
    ''' </summary>
    Public Sub CopyFrom(ByVal aus As AUModal)
        MyBase.CopyFrom(aus)

        ' do not change index

        Initial = aus.Initial
        LoadFromAUS = aus.LoadFromAUS


        ModelPoints = New AnalysisModelJointCollection
        For Each el As AnalysisModelJoint In aus.ModelPoints
            ModelPoints.Add(el)
        Next

        LoadCombination = aus.LoadCombination
        CustomLoadCombination = New LoadCombination(aus.CustomLoadCombination)

        ForceLoad = aus.ForceLoad

        Generated = aus.Generated
        GeneratedFrom = aus.GeneratedFrom

        NumModes = aus.NumModes
        Defaultncv = aus.Defaultncv
        ncv = aus.ncv
        Defaultniter = aus.Defaultniter
        niter = aus.niter
        Toll = aus.Toll

        EnableElementMasses = aus.EnableElementMasses
        ElementMassesCoefficient = aus.ElementMassesCoefficient

        EnableLoadMasses = aus.EnableLoadMasses
        LoadMassesCoefficient = aus.LoadMassesCoefficient

        EnableExplicitMasses = aus.EnableExplicitMasses
        ExplicitMassesCoefficient = aus.ExplicitMassesCoefficient

        UseSubspace = aus.UseSubspace

    End Sub
    ''' <summary>
    ''' Stores the given static analysis as Initial. Nothing leaves the case without an initial
    ''' analysis, and FromMenuText, GetStatusString, FindGravity and GetInitialAnalysisWeight each
    ''' handle that case.
    ''' </summary>
    Public Sub SetInitial(ByVal init As AUStatic)
        If init IsNot Nothing Then
            Initial = init
        Else
            Initial = Nothing
        End If

    End Sub
    ''' <summary>
    ''' Stores the static analysis whose load combination replaces this case's own. When it is set,
    ''' UpdateAnalyses builds no loads and GetLoadCombination returns that analysis's combination.
    ''' </summary>
    Public Sub SetInitialLoadFromAUS(ByVal init As AUStatic)
        If init IsNot Nothing Then
            LoadFromAUS = init
        Else
            LoadFromAUS = Nothing
        End If


    End Sub
    ''' <summary>
    ''' Menu label of the initial analysis: its name, or a dictionary text when there is none.
    ''' </summary>
    Public Function FromMenuText() As String
        Dim s As String
        If Initial Is Nothing Then
            s = lang3dm.Language.GetFromDictionary("AUModal", "AUModal_Msg001")
        Else
            s = Initial.Name
        End If
        Return s
    End Function
    ''' <summary>
    ''' Name is the dictionary prefix followed by Index. During construction Index still holds its
    ''' default 0, so the suffix is 0 there.
    ''' </summary>
    Public Sub SetName()
        Name = lang3dm.Language.GetFromDictionary("AUModal", "AUModal_Msg002") & Index
    End Sub
    Public Function Description() As String
        Return lang3dm.Language.GetFromDictionary("AUModal", "AUModal_Msg003")
    End Function
    ''' <summary>
    ''' Identifies this case as modal to code that works through the Analysis base.
    ''' </summary>
    Public Overrides Function type() As Integer
        Return AnalysisType.Modal
    End Function
    ''' <summary>
    ''' Rebuilds ForceLoad and Loads from the custom combination. Load conditions are pushed into
    ''' ForceLoad only when LoadFromAUS is Nothing, with one AddLoadConditionToCombo call per
    ''' combination item, after which every vault reassigns its loads. Otherwise ForceLoad stays
    ''' empty and Loads is cleared.
    ''' </summary>
    Public Sub UpdateAnalyses()

        Dim i As Integer
        Dim tot As Single
        Dim toth As Single


        Dim Cs As SimpleBody

        Dim ld(0) As StaticLoadData
        Dim gn As New Vector3F(0, 0, 1)
        Dim nowt As Single

        ' A fresh combo is made on each call, so contributions from earlier calls are dropped. ld
        ' wraps it with factor 1 as the single static load entry.
        ForceLoad = New LoadCombo("__f__" & Name, 0, model, False)
        ld(0) = New StaticLoadData(ForceLoad, 1)

        tot = 0 : toth = 0

        Dim comb As LoadCombination
        If LoadFromAUS Is Nothing Then
            comb = CustomLoadCombination
        Else
            comb = Nothing
        End If

        If comb IsNot Nothing Then

            Dim gswall As Single

            Dim Cb As CompoundBody


            For Each Wall As Surface In model.Elements.Walls
                For Each Vt As Frame In Wall.Elements.Frames

                    nowt = 0
                    If Vt.Load IsNot Nothing Then
                        For Each lo As LoadCombinationItem In comb.Items
                            i = model.Finder.FindLoadConditionIndex(lo.Condition)
                            nowt += Vt.ConditionLineLoad(i, comb.CombinationType, comb.MainCondition, lo.Favourable) * Vt.Len * lo.Coefficient
                        Next
                    End If
                    tot += nowt
                    toth += nowt * Vt.GetMeanZ
                Next
            Next

            For Each Cb In model.Elements.Walls(0).Elements.CBodies

                gswall = 0

                For Each Cs In Cb.Elements

                    For Each lo As LoadCombinationItem In comb.Items
                        i = model.Finder.FindLoadConditionIndex(lo.Condition)
                        gswall += Cs.ConditionAreaLoad(i, comb.CombinationType, comb.MainCondition, lo.Favourable) * Cs.UserArea * lo.Coefficient
                    Next

                Next

                tot += gswall
                toth += gswall * Cb.FloorLevel.Level

            Next

            ' Each item contributes its own condition index and coefficient, so a condition listed
            ' twice adds its loads twice.
            For Each lo As LoadCombinationItem In comb.Items
                i = model.Finder.FindLoadConditionIndex(lo.Condition)
                AddLoadConditionToCombo(ForceLoad, i, lo.Coefficient)
            Next

            ' Runs only in this branch, after the combo has been filled.
            For Each vlt As Vault In model.Elements.Vaults
                vlt.AssignLoads()
            Next

        End If

        ' Loads becomes a one-element copy of ld, or Nothing when another analysis supplies the
        ' loads.
        If LoadFromAUS Is Nothing Then
            ReDim Loads(ld.GetUpperBound(0))
            ld.CopyTo(Loads, 0)
        Else
            Loads = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Adds to Combo every load of condition cidx, scaled by mult. Area loads on the simple bodies
    ''' of the first wall are turned into a total downward force and shared out along body edges to
    ''' their download elements. Then the frame line loads, frame point loads, panel applied entries
    ''' and panel applied forces of that condition are added. The Favourable flag comes from this
    ''' case's LoadCombination entry for the condition.
    ''' </summary>
    Public Sub AddLoadConditionToCombo(ByVal Combo As LoadCombo, ByVal cidx As Integer, ByVal mult As Single)

        ' Vertical margin added below and above a body edge when searching for the matching panel
        ' edge.
        Dim defaultdh As Single = 4
        Dim Eccentricity As Boolean = False ' ??? assume it is always false (here and in analysis of paneli)


        Dim Cb As CompoundBody
        Dim Cs As SimpleBody
        Dim i1 As Integer
        Dim i1ok As Integer
        Dim Edg As SimpleBodyEdge
        Dim wq As Single, wq1 As Single, c As Single 'load intensity
        Dim wFrame As Single ' Total Frame Force
        Dim el As DownloadElement
        Dim ba As Body

        Dim elem As Element

        Dim el0 As Frame
        Dim pa0 As Panel
        Dim node1 As Node
        Dim vSum As New Vector3F, vFrame As New Vector3F, vMid As New Vector3F
        Dim pf0, d, d1 As Single
        Dim vNode0 As New Vector3F, vNode1 As New Vector3F
        Dim node0 As Node
        Dim Wall As Surface
        Dim p0, p1, p2, p3, p4, pp, pp0, pp1, pp2, pp3, pp4, pp5 As Single
        Dim i2ok As Integer

        ' Only the compound bodies of Walls(0) are read, so the model needs at least one wall.
        For Each Cb In model.Elements.Walls(0).Elements.CBodies

            For Each Cs In Cb.Elements

                Dim n1 As Integer = Combo.Loads.Count
                ' If the condition is not in LoadCombination, the area load is taken as zero; the
                ' edge loop still runs and adds zero-valued loads.
                Dim ill As LoadCombinationItem = Me.LoadCombination.FindCondition(model.Elements.LoadConditions(cidx))
                If ill IsNot Nothing Then
                    wq = Cs.ConditionAreaLoad(cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, ill.Favourable)
                Else
                    wq = 0
                End If
                ' Total force over the body: for example, wq = 5, UserArea = 4 and mult = 1.5 give
                ' wq1 = 30, applied as the vector (0, 0, -30).
                wq1 = wq * Cs.UserArea * mult

                vSum.Assign(0, 0, -wq1)
                For i1 = 0 To Cs.nNodes - 1
                    Edg = Cs.Edge(i1)
                    c = Edg.DownloadCoefficient


                    ' Edges with a zero or negative DownloadCoefficient take no share of the load.
                    If c <= 0 Then Continue For

                    For Each el In Edg.DownloadElements
                        ' This element's share of the body's total force: for example, c = 0.5 and
                        ' el.Coefficient = 0.4 give wFrame = 0.2, that is 20 percent.
                        wFrame = c * el.Coefficient
                        elem = el.Element
                        ' A download entry without an element is reported with the share it would
                        ' have carried, shown as a percentage, and is then skipped, so that part
                        ' of the load is not applied.
                        If elem Is Nothing Then
                            Dim msg As String = lang3dm.Language.GetFromDictionary("AUModal", "AUModal_Msg004") & Cs.ElementName(False) & lang3dm.Language.GetFromDictionary("AUModal", "AUModal_Msg005") & FormatStd(wFrame * 100) & "%."
                            ShowMsg(msg, vbOKOnly + vbExclamation, "3DMacro", False)
                            Continue For
                        Else
                            Select Case elem.Type

                                Case ElementType.Frame

                                    el0 = elem.GetAsFrame
                                    ' Frames get a uniform load per unit length, equal to the
                                    ' share divided by the frame length. With vSum z = -30 and
                                    ' wFrame = 0.2 the share is -6, and over Len = 3 this gives -2
                                    ' per unit length.
                                    vFrame.Assign(vSum.MultipliedBy(wFrame / el0.Len))
                                    Combo.Add(el0, Model.LoadDistributionType.Uniform, Nothing, Eccentricity, LoadElement.LoadTypeEnum.ForceOrDisplacement, vFrame.x, vFrame.y, vFrame.z, Cs, True, cidx)

                                Case ElementType.Panel

                                    pa0 = elem
                                    i1ok = -1
                                    If i1ok < 0 Then
                                        ' Picks the panel edge that lies within the body edge's
                                        ' height range widened by defaultdh on each side, with
                                        ' tolerance 0.01; for node heights 3.0 and 3.2 the search
                                        ' spans -1.0 to 7.2. When no edge is found, a message is
                                        ' shown and edge 0 is used.
                                        i1ok = pa0.EdgeAtLevel(Min(Edg.Node0.z, Edg.Node1.z) - defaultdh, Max(Edg.Node0.z, Edg.Node1.z) + defaultdh, 0.01)
                                        If i1ok < 0 Then
                                            CustomBoxMsgs("AUStatic_err1", vbOKOnly, "3DMacro", New Object() {Cs.Id, pa0.Id}) : i1ok = 0
                                        End If
                                    End If

                                    node0 = pa0.Node(i1ok)
                                    node1 = pa0.Node(pa0.nxt(i1ok))

                                    ' vMid is the midpoint of the two nodes, so d equals d1 and
                                    ' pf0 comes out at 0.5: each node takes half of the share as a
                                    ' joint load. Coincident nodes make the ratio 0/0, which in
                                    ' Single arithmetic gives NaN.
                                    vMid.Mean(node0.GetAsVector3F, node1.GetAsVector3F)
                                    d = DistanceBetween(vMid, node0.GetAsVector3F)
                                    d1 = DistanceBetween(vMid, node1.GetAsVector3F)
                                    pf0 = d1 / (d + d1)


                                    vNode0.Assign(vSum.MultipliedBy(wFrame * pf0))
                                    vNode1.Assign(vSum.MultipliedBy(wFrame * (1 - pf0)))

                                    Combo.Add(pa0, Model.LoadDistributionType.Joint, node0, Eccentricity, LoadElement.LoadTypeEnum.ForceOrDisplacement, vNode0.x, vNode0.y, vNode0.z, Cs, True, cidx)
                                    Combo.Add(pa0, Model.LoadDistributionType.Joint, node1, Eccentricity, LoadElement.LoadTypeEnum.ForceOrDisplacement, vNode1.x, vNode1.y, vNode1.z, Cs, True, cidx)

                                Case ElementType.Body

                                    ba = elem
                                    Wall = ba.Wall

                                    ' Both ends of the loaded edge are converted into the wall's
                                    ' local frame, so the alignment test below works on the first
                                    ' two local coordinates.
                                    Wall.ConvertToLocal(Edg.Node0.x, Edg.Node0.y, Edg.Node0.z, p0, p1, p2)
                                    Wall.ConvertToLocal(Edg.Node1.x, Edg.Node1.y, Edg.Node1.z, p3, p4, pp)

                                    ' Walks the body's edges as consecutive node pairs, wrapping
                                    ' from the last node back to node 0.
                                    For i2 = 0 To ba.nNodes - 1

                                        If i2 < ba.nNodes - 1 Then
                                            i2ok = i2 + 1
                                        Else
                                            i2ok = 0
                                        End If

                                        Wall.ConvertToLocal(ba.Node(i2).x, ba.Node(i2).y, ba.Node(i2).z, pp0, pp1, pp2)
                                        Wall.ConvertToLocal(ba.Node(i2ok).x, ba.Node(i2ok).y, ba.Node(i2ok).z, pp3, pp4, pp5)

                                        ' A body edge is loaded only when both of its ends lie on
                                        ' the line of the loaded edge, as judged by IsAlignedWith
                                        ' returning 1. Each such edge receives the full share,
                                        ' halved between its two nodes as for panels.
                                        If IsAlignedWith(New Vector2F(pp0, pp1), New Vector2F(p0, p1), New Vector2F(p3, p4), 1) = 1 And IsAlignedWith(New Vector2F(pp3, pp4), New Vector2F(p0, p1), New Vector2F(p3, p4), 1) = 1 Then
                                            node0 = ba.Node(i2)
                                            node1 = ba.Node(i2ok)

                                            vMid.Mean(node0.GetAsVector3F, node1.GetAsVector3F)
                                            d = DistanceBetween(vMid, node0.GetAsVector3F)
                                            d1 = DistanceBetween(vMid, node1.GetAsVector3F)
                                            pf0 = d1 / (d + d1)

                                            vNode0.Assign(vSum.MultipliedBy(wFrame * pf0))
                                            vNode1.Assign(vSum.MultipliedBy(wFrame * (1 - pf0)))
                                            Combo.Add(ba, Model.LoadDistributionType.Joint, node0, Eccentricity, LoadElement.LoadTypeEnum.ForceOrDisplacement, vNode0.x, vNode0.y, vNode0.z, Cs, True, cidx)
                                            Combo.Add(ba, Model.LoadDistributionType.Joint, node1, Eccentricity, LoadElement.LoadTypeEnum.ForceOrDisplacement, vNode1.x, vNode1.y, vNode1.z, Cs, True, cidx)
                                        End If
                                    Next
                            End Select
                        End If
                    Next
                Next
            Next
        Next

        '   Frames
        For Each Wall In model.Elements.Walls
            For Each el0 In Wall.Elements.Frames

                ' Unlike the area loads, a condition missing from LoadCombination still
                ' contributes here, evaluated with Favourable set to False.
                Dim ill As LoadCombinationItem = Me.LoadCombination.FindCondition(model.Elements.LoadConditions(cidx))
                If ill IsNot Nothing Then
                    wq = el0.ConditionLineLoad(cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, ill.Favourable)
                Else
                    wq = el0.ConditionLineLoad(cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, False)
                End If
                wq1 = wq * el0.Len * mult

                vSum.Assign(0, 0, -wq1)
                ' Converted back to a load per unit length: wq = 2, Len = 3 and mult = 1.5 give
                ' wq1 = 9 and a uniform load of -3 per unit length.
                vFrame.Assign(vSum.MultipliedBy(1 / el0.Len))

                Combo.Add(el0, Model.LoadDistributionType.Uniform, Nothing, Eccentricity, LoadElement.LoadTypeEnum.ForceOrDisplacement, vFrame.x, vFrame.y, vFrame.z, Nothing, True, -1)

            Next
        Next

        ' Frames:
        ' increment reactions from pointloads
        For Each Wall In model.Elements.Walls
            For Each el0 In Wall.Elements.Frames
                ' A point load at either frame end is added only when it belongs to condition
                ' cidx, compared by object identity. Its three components are scaled by mult.
                If el0.PointLoad(0) IsNot Nothing AndAlso model.Elements.LoadConditions(cidx) Is el0.PointLoad(0).LoadCondition Then
                    Combo.Add(el0, Model.LoadDistributionType.Joint, el0.Node(0), el0.PointLoad(0).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, el0.PointLoad(0).XValue * mult, el0.PointLoad(0).YValue * mult, el0.PointLoad(0).ZValue * mult, Nothing, True, -1)
                End If

                If el0.PointLoad(1) IsNot Nothing AndAlso model.Elements.LoadConditions(cidx) Is el0.PointLoad(1).LoadCondition Then
                    Combo.Add(el0, Model.LoadDistributionType.Joint, el0.Node(1), el0.PointLoad(1).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, el0.PointLoad(1).XValue * mult, el0.PointLoad(1).YValue * mult, el0.PointLoad(1).ZValue * mult, Nothing, True, -1)
                End If
            Next

            ' e pannelli
            For Each pa0 In Wall.Elements.Panels
                ' Panel applied entries count only when their Displacement flag is False, so
                ' entries with the flag set to True are left out.
                If pa0.AppliedDisps(0) IsNot Nothing AndAlso model.Elements.LoadConditions(cidx) Is pa0.AppliedDisps(0).LoadCondition AndAlso pa0.AppliedDisps(0).Displacement = False Then
                    Combo.Add(pa0, Model.LoadDistributionType.Joint, pa0.Node(0), pa0.AppliedDisps(0).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, pa0.AppliedDisps(0).XValue * mult, pa0.AppliedDisps(0).YValue * mult, pa0.AppliedDisps(0).ZValue * mult, Nothing, True, -1)
                End If
                If pa0.AppliedDisps(1) IsNot Nothing AndAlso model.Elements.LoadConditions(cidx) Is pa0.AppliedDisps(1).LoadCondition AndAlso pa0.AppliedDisps(1).Displacement = False Then
                    Combo.Add(pa0, Model.LoadDistributionType.Joint, pa0.Node(1), pa0.AppliedDisps(1).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, pa0.AppliedDisps(1).XValue * mult, pa0.AppliedDisps(1).YValue * mult, pa0.AppliedDisps(1).ZValue * mult, Nothing, True, -1)
                End If
                If pa0.AppliedDisps(2) IsNot Nothing AndAlso model.Elements.LoadConditions(cidx) Is pa0.AppliedDisps(2).LoadCondition AndAlso pa0.AppliedDisps(2).Displacement = False Then
                    Combo.Add(pa0, Model.LoadDistributionType.Joint, pa0.Node(2), pa0.AppliedDisps(2).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, pa0.AppliedDisps(2).XValue * mult, pa0.AppliedDisps(2).YValue * mult, pa0.AppliedDisps(2).ZValue * mult, Nothing, True, -1)
                End If
                If pa0.AppliedDisps(3) IsNot Nothing AndAlso model.Elements.LoadConditions(cidx) Is pa0.AppliedDisps(3).LoadCondition AndAlso pa0.AppliedDisps(3).Displacement = False Then
                    Combo.Add(pa0, Model.LoadDistributionType.Joint, pa0.Node(3), pa0.AppliedDisps(3).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, pa0.AppliedDisps(3).XValue * mult, pa0.AppliedDisps(3).YValue * mult, pa0.AppliedDisps(3).ZValue * mult, Nothing, True, -1)
                End If
            Next

        Next

        ' increment reactions from pointforces
        ' same as above

        Dim Vmax As Single
        Dim Load0 As New Vector3F
        Dim Load1 As New Vector3F

        For Each Wall In model.Elements.Walls

            For Each pan0 As Panel In Wall.Elements.Panels
                If pan0.AppliedForces IsNot Nothing Then

                    ' increment reactions from pointloads
                    For i1 = 0 To 3
                        ' Checks up to four applied forces per panel, bounded by the array length
                        ' so that a shorter array ends the scan early.
                        If i1 < pan0.AppliedForces.GetLength(0) AndAlso pan0.AppliedForces(i1) IsNot Nothing Then

                            Dim ill As LoadCombinationItem = Me.LoadCombination.FindCondition(model.Elements.LoadConditions(cidx))
                            If ill IsNot Nothing Then
                                ' Vmax is the combined intensity for node i1 and this condition,
                                ' scaled by mult. It multiplies the stored (X, Y, Z) vector: for
                                ' example, Vmax = 2 turns (0, 0, -1) into (0, 0, -2).
                                Vmax = pan0.ConditionPointLoad(i1, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, ill.Favourable) * mult
                            Else
                                Vmax = pan0.ConditionPointLoad(i1, cidx, LoadCombination.CombinationType, LoadCombination.MainCondition, False) * mult
                            End If


                            Load0.Assign(pan0.AppliedForces(i1).XValue, pan0.AppliedForces(i1).YValue, pan0.AppliedForces(i1).ZValue)
                            Load1.Assign(Load0.MultipliedBy(Vmax))


                            Combo.Add(pan0, Model.LoadDistributionType.Joint, pan0.Node(i1), pan0.AppliedForces(i1).Displacement, LoadElement.LoadTypeEnum.ForceOrDisplacement, Load1.x, Load1.y, Load1.z, Nothing, True, -1)

                        End If

                    Next
                End If
            Next

        Next
    End Sub

    Public Sub SetToBeExecuted()

        ToBeExecuted = True
    End Sub
    Public Sub SetNotToBeExecuted()
        ToBeExecuted = False
    End Sub
    ''' <summary>
    ''' Writes the case as a bracketed tagged record. Referenced static analyses are written by
    ''' name, GeneratedFrom by its Index, and combination items by the position of their condition
    ''' in the model's condition list. Reading therefore needs the same analyses and conditions to
    ''' be present in the model already.
    ''' </summary>
    Public Overrides Sub Serialize(ByVal nfile As System.IO.FileStream)
        FileUtilities.BDataFileBracketAdd(nfile)

        FileUtilities.BinaryWrite(nfile, BFILE_NAME, Name)

        ' Optional references are written only when they are set; inSerialize clears them first,
        ' so a missing tag leaves them Nothing.
        If Initial IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_INITIAL, Initial.Name)
        End If

        If LoadFromAUS IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_LOADFROMAUS, LoadFromAUS.Name)
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_TOBEEXECUTED, ToBeExecuted)

        Dim ia As Integer


        If LoadCombination IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_TYPE, CInt(LoadCombination.CombinationType))
            For ia = 0 To LoadCombination.Items.Count - 1
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_ITEM_COND, model.Finder.FindLoadConditionIndex(LoadCombination.Items(ia).Condition))
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_ITEM_MULT, LoadCombination.Items(ia).Coefficient)
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_ITEM_ECCENTRICITY, LoadCombination.Items(ia).EnableEccentricity)
                FileUtilities.BinaryWrite(nfile, BFILE_LOADCOMBINATION_ITEM_USEPSI, LoadCombination.Items(ia).UsePsi)
            Next
        End If

        FileUtilities.BinaryWrite(nfile, BFILE_CURRENTSTATE, CurrentState)

        FileUtilities.BinaryWrite(nfile, BFILE_GENERATED, Generated)
        If GeneratedFrom IsNot Nothing Then
            ' Read back as model.Elements.AUStatics(Index), so Index must match the analysis's
            ' position in that collection.
            FileUtilities.BinaryWrite(nfile, BFILE_GENERATEDFROM, GeneratedFrom.Index)
        End If


        FileUtilities.BinaryWrite(nfile, BFILE_NUMMODES, NumModes)

        FileUtilities.BinaryWrite(nfile, BFILE_DEFAULTNCV, Defaultncv)
        FileUtilities.BinaryWrite(nfile, BFILE_NCV, ncv)

        FileUtilities.BinaryWrite(nfile, BFILE_DEFAULTNITER, Defaultniter)
        FileUtilities.BinaryWrite(nfile, BFILE_NITER, niter)

        FileUtilities.BinaryWrite(nfile, BFILE_TOLL, Toll)

        FileUtilities.BinaryWrite(nfile, BFILE_ENABLEELEMENTMASSES, EnableElementMasses)
        FileUtilities.BinaryWrite(nfile, BFILE_ELEMENTMASSESCOEFFICIENT, ElementMassesCoefficient)

        FileUtilities.BinaryWrite(nfile, BFILE_ENABLELOADMASSES, EnableLoadMasses)
        FileUtilities.BinaryWrite(nfile, BFILE_LOADMASSESCOEFFICIENT, LoadMassesCoefficient)


        FileUtilities.BinaryWrite(nfile, BFILE_ENABLEEXPLICITMASSES, EnableExplicitMasses)
        FileUtilities.BinaryWrite(nfile, BFILE_EXPLICITMASSESCOEFFICIENT, ExplicitMassesCoefficient)


        If CustomLoadCombination IsNot Nothing Then
            FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMLOADCOMBINATION_TYPE, CInt(CustomLoadCombination.CombinationType))
            For ia = 0 To CustomLoadCombination.Items.Count - 1
                FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMLOADCOMBINATION_ITEM_COND, model.Finder.FindLoadConditionIndex(CustomLoadCombination.Items(ia).Condition))
                FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMLOADCOMBINATION_ITEM_MULT, CustomLoadCombination.Items(ia).Coefficient)
                FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMLOADCOMBINATION_ITEM_ECCENTRICITY, CustomLoadCombination.Items(ia).EnableEccentricity)
                FileUtilities.BinaryWrite(nfile, BFILE_CUSTOMLOADCOMBINATION_ITEM_USEPSI, CustomLoadCombination.Items(ia).UsePsi)
            Next
        End If


        FileUtilities.BinaryWrite(nfile, BFILE_USESUBSPACE, UseSubspace)

        FileUtilities.BinaryWrite(nfile, BFILE_SOLVERCODE, CInt(SolverEndCode))


        FileUtilities.BDataFileBracketClose(nfile)
    End Sub
    ''' <summary>
    ''' Reads the tagged record until the close bracket, dispatching on each tag byte. Fields whose
    ''' tags are absent keep the values they already had, except Initial, LoadFromAUS and
    ''' LoadCombination, which are reset first.
    ''' </summary>
    Public Overrides Sub inSerialize(ByVal nfile As FileStream)

        Dim tagCode As Byte, gruppo As Byte

        Initial = Nothing
        LoadFromAUS = Nothing
        ' LoadCombination starts empty, so items read from the stream accumulate from zero.
        LoadCombination = New LoadCombination(LoadCombination.CombinationTypeEnum.ProRalsalix)


        Do

            tagCode = BinRead.GetCode(nfile)
            Select Case tagCode
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit Do

                Case BFILE_NAME
                    Name = BinRead.GetString(nfile)

                Case BFILE_INITIAL
                    ' Resolved by name, so the referenced static analysis must already be loaded
                    ' into the model.
                    Initial = model.Finder.FindStaticAnalysisUser(BinRead.GetString(nfile))

                Case BFILE_LOADFROMAUS
                    LoadFromAUS = model.Finder.FindStaticAnalysisUser(BinRead.GetString(nfile))


                Case BFILE_USEDEFAULTLOADCOMBINATION
                    ' The value is read and discarded so that the stream moves past it.
                    Dim b As Boolean = BinRead.GetBoolean(nfile)


                Case BFILE_LOADCOMBINATION_TYPE
                    LoadCombination.CombinationType = CType(BinRead.GetInteger(nfile), LoadCombination.CombinationTypeEnum)

                Case BFILE_LOADCOMBINATION_ITEM_COND
                    ' Each COND tag appends an item with coefficient 1; the MULT, ECCENTRICITY and
                    ' USEPSI tags that follow overwrite fields of that last item.
                    LoadCombination.Add(model.Elements.LoadConditions(BinRead.GetInteger(nfile)), 1, True, True)

                Case BFILE_LOADCOMBINATION_ITEM_MULT
                    LoadCombination.Items(LoadCombination.Items.Count - 1).Coefficient = BinRead.GetSingle(nfile)

                Case BFILE_LOADCOMBINATION_ITEM_ECCENTRICITY
                    LoadCombination.Items(LoadCombination.Items.Count - 1).EnableEccentricity = BinRead.GetBoolean(nfile)
                Case BFILE_LOADCOMBINATION_ITEM_USEPSI
                    LoadCombination.Items(LoadCombination.Items.Count - 1).UsePsi = BinRead.GetBoolean(nfile)

                Case BFILE_CUSTOMLOADCOMBINATION_TYPE
                    CustomLoadCombination.CombinationType = CType(BinRead.GetInteger(nfile), LoadCombination.CombinationTypeEnum)

                Case BFILE_CUSTOMLOADCOMBINATION_ITEM_COND
                    CustomLoadCombination.Add(model.Elements.LoadConditions(BinRead.GetInteger(nfile)), 1, True, True)

                Case BFILE_CUSTOMLOADCOMBINATION_ITEM_MULT
                    CustomLoadCombination.Items(CustomLoadCombination.Items.Count - 1).Coefficient = BinRead.GetSingle(nfile)

                Case BFILE_CUSTOMLOADCOMBINATION_ITEM_ECCENTRICITY
                    CustomLoadCombination.Items(CustomLoadCombination.Items.Count - 1).EnableEccentricity = BinRead.GetBoolean(nfile)
                Case BFILE_CUSTOMLOADCOMBINATION_ITEM_USEPSI
                    CustomLoadCombination.Items(CustomLoadCombination.Items.Count - 1).UsePsi = BinRead.GetBoolean(nfile)

                Case BFILE_CURRENTSTATE
                    CurrentState = BinRead.GetInteger(nfile)

                Case BFILE_TOBEEXECUTED
                    ToBeExecuted = BinRead.GetBoolean(nfile)

                Case BFILE_GENERATED
                    Generated = BinRead.GetBoolean(nfile)

                Case BFILE_GENERATEDFROM
                    ' Index into the model's AUStatics, as written by Serialize.
                    GeneratedFrom = model.Elements.AUStatics(BinRead.GetInteger(nfile))

                Case BFILE_NUMMODES
                    NumModes = BinRead.GetInteger(nfile)

                Case BFILE_DEFAULTNCV
                    Defaultncv = BinRead.GetBoolean(nfile)

                Case BFILE_NCV
                    ncv = BinRead.GetInteger(nfile)

                Case BFILE_DEFAULTNITER
                    Defaultniter = BinRead.GetBoolean(nfile)

                Case BFILE_NITER
                    niter = BinRead.GetInteger(nfile)

                Case BFILE_TOLL
                    Toll = BinRead.GetSingle(nfile)

                Case BFILE_ENABLEELEMENTMASSES
                    EnableElementMasses = BinRead.GetBoolean(nfile)

                Case BFILE_ELEMENTMASSESCOEFFICIENT
                    ElementMassesCoefficient = BinRead.GetSingle(nfile)

                Case BFILE_ENABLELOADMASSES
                    EnableLoadMasses = BinRead.GetBoolean(nfile)

                Case BFILE_LOADMASSESCOEFFICIENT
                    LoadMassesCoefficient = BinRead.GetSingle(nfile)

                Case BFILE_ENABLEEXPLICITMASSES
                    EnableExplicitMasses = BinRead.GetBoolean(nfile)

                Case BFILE_EXPLICITMASSESCOEFFICIENT
                    ExplicitMassesCoefficient = BinRead.GetSingle(nfile)

                Case BFILE_EXEC
                    ' Read and discarded so that the stream stays aligned with the next tag.
                    Dim b As Boolean = BinRead.GetBoolean(nfile)

                Case BFILE_USESUBSPACE
                    UseSubspace = BinRead.GetBoolean(nfile)

                Case BFILE_SOLVERCODE
                    SolverEndCode = BinRead.GetInteger(nfile)

                Case Else
                    ' An unknown tag raises runtime error 200, which stops the read.
                    Error 200

            End Select

        Loop

        ' Consumes one more code after the close tag; its value is not used here.
        gruppo = BinRead.GetCode(nfile)

    End Sub


    ''' <summary>
    ''' Reports whether the case can run. ct counts missing prerequisites, ct0 is 1 when an initial
    ''' analysis exists, and ExecutionState gains InitialIsMissing when that analysis has no
    ''' ForceAnalysis or an Empty one. For example, such an Initial plus an Empty own state give ct
    ''' = 2, ct0 = 1 and the second message.
    ''' </summary>
    Public Function GetStatusString(ByRef ct As Integer, ByRef ct0 As Integer, ByRef ExecutionState As AUExecutionStateType) As String


        If Initial Is Nothing Then ct0 = 0
        ct = 0

        ExecutionState = AUExecutionStateType.NoneIsMissing

        If Initial IsNot Nothing Then

            ct0 = 1

            If Initial.ForceAnalysis Is Nothing OrElse Initial.ForceAnalysis.CurrentState = AnalysisState.Empty Then
                ct += 1 : ExecutionState = ExecutionState + AUExecutionStateType.InitialIsMissing
            End If
        End If
        ' A run that ended with errors counts the same as an empty one.
        If CurrentState = AnalysisState.Empty Or CurrentState = AnalysisState.UpToDate_with_Errors Then
            ct += 1
        End If

        If ct = 0 Then
            Return lang3dm.Language.GetFromDictionary("AUModal", "AUModal_Msg006")
        Else
            Return lang3dm.Language.GetFromDictionary("AUModal", "AUModal_Msg007")
        End If

    End Function

    ''' <summary>
    ''' Looks only at this case's own LoadCombination, not at LoadFromAUS or Initial, and returns
    ''' True at the first item of gravity type.
    ''' </summary>
    Public Function HasGravity() As Boolean

        For Each li As LoadCombinationItem In LoadCombination.Items

            If li.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' With an Initial analysis, the gravity item comes from that analysis; otherwise it is the
    ''' first gravity item of LoadCombination, or Nothing.
    ''' </summary>
    Public Function FindGravity() As LoadCombinationItem

        If Initial Is Nothing Then


            For Each li As LoadCombinationItem In LoadCombination.Items

                If li.Condition.ConditionType = LoadCondition.TypeCodeEnum.Gravity Then
                    Return li
                End If
            Next
            Return Nothing
        Else
            Return Initial.FindGravity
        End If

    End Function

    ''' <summary>
    ''' Matches each row's Tag by reference and returns -1 when no row carries this case.
    ''' </summary>
    Public Function FindInDataGrid(ByVal dg As System.Windows.Forms.DataGridView) As Integer
        Dim i As Integer
        For i = 0 To dg.RowCount - 1
            If dg.Rows(i).Tag Is Me Then Return i

        Next
        Return -1
    End Function

    Public Sub SetDefaultModelPoints(ByVal SetIf As SetIfEnum)
        ' Delegates to UtilModel with the seismic-or-dynamic analysis kind, passing this case's
        ' name, execution flag, state and ModelPoints.
        UtilModel.SetDefaultModelPoints(SetIf, model, Name, Analysis.AUAnalysisTypeEnum.SeismicOrDynamic, Nothing, ToBeExecuted, CurrentState, Nothing, Nothing, False, 0, Nothing, Nothing, ModelPoints, True)
    End Sub
    ''' <summary>
    ''' Absolute value of the last Vz entry of the initial analysis's response. When a
    ''' DisplacementAnalysis exists it is the only source, so missing response data there gives 0
    ''' instead of falling back to ForceAnalysis. No Initial also gives 0.
    ''' </summary>
    Public Function GetInitialAnalysisWeight() As Single
        If Initial IsNot Nothing Then
            If Initial.DisplacementAnalysis IsNot Nothing Then
                If Initial.DisplacementAnalysis.AnalysisResponse IsNot Nothing AndAlso Initial.DisplacementAnalysis.AnalysisResponse.Vz IsNot Nothing Then
                    Return Math.Abs(Initial.DisplacementAnalysis.AnalysisResponse.Vz.LastData)
                End If
            Else
                If Initial.ForceAnalysis IsNot Nothing AndAlso Initial.ForceAnalysis.AnalysisResponse IsNot Nothing AndAlso Initial.ForceAnalysis.AnalysisResponse.Vz IsNot Nothing Then
                    Return Math.Abs(Initial.ForceAnalysis.AnalysisResponse.Vz.LastData)
                End If
            End If
        End If
        Return 0
    End Function


    ''' <summary>
    ''' Files are removed through the base class only when RemoveFiles is True; the state and all
    ''' result arrays are cleared in both cases.
    ''' </summary>
    Public Overrides Sub RemoveResults(Optional ByVal RemoveFiles As Boolean = True)

        If RemoveFiles Then

            MyBase.RemoveResults()
        End If

        CurrentState = AnalysisState.Empty
        T = Nothing

        ParticipatingMassX = Nothing
        ParticipatingMassY = Nothing
        ParticipatingMassZ = Nothing

        ParticipatingMassPercentX = Nothing
        ParticipatingMassPercentY = Nothing
        ParticipatingMassPercentZ = Nothing

        GammaX = Nothing
        GammaY = Nothing
        GammaZ = Nothing

    End Sub
    ''' <summary>
    ''' Sums coefficient times the area's condition value over the items of GetLoadCombination; for
    ''' example, items 1.3 × 2 and 1.5 × 1 give 4.1.
    ''' </summary>
    Public Function GetCombinedAreaLoad(ByVal FLArea As FLArea) As Single
        Dim i As Integer
        Dim comb As LoadCombination = GetLoadCombination()
        Dim qq As Single = 0
        For Each ill As LoadCombinationItem In comb.Items
            i = model.Finder.FindLoadConditionIndex(ill.Condition)
            qq += ill.Coefficient * FLArea.GetCondition(Nothing, i, comb.CombinationType, comb.MainCondition, ill.Favourable)
        Next
        Return qq

    End Function

    Public Function GetCombinedAreaLoadForConditions(ByVal sb As SimpleBody) As Single()

        Dim i As Integer

        ' One slot per load condition, indexed by condition position, so an item whose condition
        ' appears twice accumulates into the same slot.
        Dim LoadForCond(model.Elements.LoadConditions.Count - 1) As Single

        Dim comb As LoadCombination = GetLoadCombination()

        For Each ill As LoadCombinationItem In comb.Items
            i = model.Finder.FindLoadConditionIndex(ill.Condition)
            LoadForCond(i) += sb.ConditionAreaLoad(i, comb.CombinationType, comb.MainCondition, ill.Favourable) * ill.Coefficient
        Next
        Return LoadForCond

    End Function

    ''' <summary>
    ''' Lists only the nonzero conditions, as "name value; " with the value formatted as force per
    ''' surface. The result keeps a trailing "; " and is empty when every value is zero.
    ''' </summary>
    Public Function GetCombinedAreaLoadString(ByVal sb As SimpleBody) As String

        Dim LoadForCond() As Single = GetCombinedAreaLoadForConditions(sb)
        Dim s As String = ""

        For i = 0 To model.Elements.LoadConditions.Count - 1
            If LoadForCond(i) <> 0 Then
                s &= model.Elements.LoadConditions(i).Name & " " & FormatUnits(LoadForCond(i), DimensionalFiguresLibrary.dfForcePerSurface, model.CurrentUnits) & "; "
            End If
        Next
        Return s
    End Function
    ''' <summary>
    ''' When LoadFromAUS is set, its combination replaces this case's own for every combined-load
    ''' query.
    ''' </summary>
    Public Function GetLoadCombination() As LoadCombination

        If LoadFromAUS IsNot Nothing Then
            Return LoadFromAUS.LoadCombination
        End If

        Return LoadCombination

    End Function
    ''' <summary>
    ''' The same weighted sum as GetCombinedAreaLoad, taken over a load span.
    ''' </summary>
    Public Function GetCombinedSpanLoad(ByVal LoadSpan As LoadSpan) As Single
        Dim i As Single
        Dim comb As LoadCombination = GetLoadCombination()

        Dim qq As Single = 0
        For Each ill As LoadCombinationItem In comb.Items
            i = model.Finder.FindLoadConditionIndex(ill.Condition)
            qq += ill.Coefficient * LoadSpan.GetCondition(Nothing, CInt(i), comb.CombinationType, comb.MainCondition, ill.Favourable)
        Next
        Return qq

    End Function
    ''' <summary>
    ''' True only when aus reports IsStaticSLUSLE, its combination is marked ToGenerate, this case
    ''' is flagged Generated, and GeneratedFrom is that same object.
    ''' </summary>
    Public Function IsGeneratedFrom(ByVal aus As AUStatic) As Boolean

        If Not aus.IsStaticSLUSLE Then Return False
        If Not aus.LoadCombination.ToGenerate Then Return False

        If Not Generated Then Return False

        If GeneratedFrom Is aus Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Looks for static analyses flagged Generated whose GeneratedFrom is this case. With
    ''' WithResults, they must also have LockedForce or LockedDisplacement set.
    ''' </summary>
    Public Function HasGenerated(Optional ByVal WithResults As Boolean = False) As Boolean

        If Not WithResults Then

            For Each aus As AUStatic In model.Elements.AUStatics
                If aus.Generated AndAlso aus.GeneratedFrom Is Me Then Return True
            Next
        Else
            For Each aus As AUStatic In model.Elements.AUStatics
                If aus.Generated AndAlso aus.GeneratedFrom Is Me AndAlso (aus.LockedForce Or aus.LockedDisplacement) Then Return True
            Next
        End If


        Return False

    End Function

    ''' <summary>
    ''' Returns the i-th such analysis, counting from 0 in collection order, or Nothing when there
    ''' are not more than i of them; with three generated analyses, i = 3 gives Nothing.
    ''' </summary>
    Public Function FindGenerated(ByVal i As Integer) As AUStatic

        Dim ct As Integer = 0
        For Each aus As AUStatic In model.Elements.AUStatics
            If aus.Generated AndAlso aus.GeneratedFrom Is Me Then
                If ct = i Then Return aus
                ct += 1
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Counts the same set that FindGenerated walks, so valid indices run from 0 to this count
    ''' minus 1.
    ''' </summary>
    Public Function CountGenerated() As Integer
        Dim ct As Integer = 0
        For Each aus As AUStatic In model.Elements.AUStatics
            If aus.Generated AndAlso aus.GeneratedFrom Is Me Then
                ct += 1
            End If
        Next
        Return ct
    End Function


    ''' <summary>
    ''' Position of this case among the static analyses that share its GeneratedFrom, counted in
    ''' collection order. Returns -1 when the case is not Generated or is not met during that walk.
    ''' </summary>
    Public Function FindGenerationIndex() As Integer


        If Not Generated Then Return -1

        Dim aus0 As AUStatic = GeneratedFrom

        Dim ct As Integer = 0
        For Each aus As AUStatic In model.Elements.AUStatics
            If aus.GeneratedFrom Is aus0 Then
                If aus Is Me Then Return ct
                ct += 1
            End If
        Next
        Return -1
    End Function

    Public Function FindGenerationIndexName() As String

        If Not Generated Then Return Name

        Dim i As Integer = FindGenerationIndex()

        ' Str puts a leading space before positive numbers, which Trim removes, so index 0 gives
        ' the source name followed by " # 1".
        Return GeneratedFrom.Name & " # " & Trim(Str(i + 1))

    End Function

    ''' <summary>
    ''' True when p has a ForceAnalysis that is the same object as the Initial analysis's
    ''' ForceAnalysis and this case is marked ToBeExecuted.
    ''' </summary>
    Public Function IsStarterForSomeToBeExecuted(ByVal p As AUStatic) As Boolean
        If p.ForceAnalysis Is Nothing Then Return False

        If Me Is Nothing Then Return False

        If Initial IsNot Nothing AndAlso Initial.ForceAnalysis Is p.ForceAnalysis AndAlso ToBeExecuted Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Adds the first nModes X or Y percentages according to dir, with both signs counted alike;
    ''' any other direction gives 0. The chosen array must hold at least nModes entries.
    ''' </summary>
    Public Function SumParticipatingMassPercent(ByVal nModes As Integer, ByVal dir As AUStatic.DirectionType) As Single

        Dim Sum As Single = 0
        Select Case dir
            Case AUStatic.DirectionType.PositiveX, AUStatic.DirectionType.NegativeX
                For i = 0 To nModes - 1
                    Sum += ParticipatingMassPercentX(i)
                Next
            Case AUStatic.DirectionType.PositiveY, AUStatic.DirectionType.NegativeY
                For i = 0 To nModes - 1
                    Sum += ParticipatingMassPercentY(i)
                Next
        End Select
        Return Sum

    End Function

    ''' <summary>
    ''' Before results exist, this returns the requested NumModes. Afterwards it counts the nonzero
    ''' entries among the first NumModes values of T: for example, {1.2, 0.5, 0, 0} with NumModes =
    ''' 4 gives 2.
    ''' </summary>
    Public Function GetNumModes() As Integer
        If T Is Nothing Then Return NumModes
        Dim n0 As Integer
        For i = 0 To NumModes - 1
            If T(i) <> 0 Then n0 += 1
        Next
        Return n0
    End Function

    ''' <summary>
    ''' Largest displacement magnitude over the panel nodes, body nodes, frame nodes and
    ''' compound-body edges of every wall, read from the deformation each element currently holds.
    ''' Returns 0 when there are no nodes.
    ''' </summary>
    Public Function GetMaxModalDispl()
        Dim ssi, maxssi As Single
        maxssi = 0
        Dim ss As Integer
        Dim io As Integer
        For Each Wall As Wall In model.Elements.Walls
            For Each pan As Panel In Wall.Elements.Panels
                For ss = 0 To pan.nNodes - 1
                    Dim d As Vector3F = pan.CurrentDeformation(ss)
                    ssi = d.Abs
                    If maxssi < ssi Then maxssi = ssi
                Next
            Next
            For Each Body As Body In Wall.Elements.Bodies

                For ss = 0 To Body.nNodes - 1
                    Dim d As Vector3F = Body.CurrentDeformation(ss)
                    ssi = d.Abs
                    If maxssi < ssi Then maxssi = ssi
                Next
            Next
            For Each Frame As Frame In Wall.Elements.Frames

                For ss = 0 To Frame.nNodes - 1
                    Dim d As Vector3F = Frame.CurrentGlobalDisp(ss)
                    ssi = d.Abs
                    If maxssi < ssi Then maxssi = ssi
                Next
            Next
            For Each Cb As CompoundBody In Wall.Elements.CBodies
                For Each Cs As SimpleBody In Cb.Elements
                    For Each nn As SimpleBodyEdge In Cs.Edge
                        ' Each edge contributes only the node at its ComputationalIndex0.
                        io = nn.ComputationalIndex0

                        Dim d As Vector3F = Cs.CurrentNodeDisplacement(io)
                        ssi = d.Abs
                        If maxssi < ssi Then maxssi = ssi

                    Next
                Next
            Next
        Next
        Return maxssi
    End Function


End Class
