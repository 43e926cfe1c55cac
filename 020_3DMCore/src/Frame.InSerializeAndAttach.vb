' Rebuilds a two-node frame element from a tagged binary stream, then works out its local axes,
' its end attachments to wall elements, its solver parameter counts and its diagram. inSerialize
' reads code/value pairs until a terminating code. It stores nodes, flags and indexes into the
' model's collections, and only after the loop resolves the two end constraints and calls
' postInSerialize. Two arrays link the other methods: Elem holds one attached face element per end
' and is written by SetConstraint and ProcessSearchAttach and read by NodeAttachedTo.
' ComputeDirection passes instance state to a shared routine that builds the x, y, z triad from
' the end points, the column flag and the section orientation.
Imports System.Windows.Forms
Imports BaseLyr
Imports ThemeManagementUI
Imports lang3dm

Partial Public Class Frame
    Inherits WallElement

    'posizioni cella spring da riempire nel solver

    'La lista dei nodi 3D, i nodi lungo la base della trave per il viewer

    'definire nodo 3D computazionale ed eventuali posizioni per le molle
    Public Sub inSerialize(ByVal nfile As System.IO.FileStream)
        ' Tag codes drive the loop, so fields may arrive in any order, but some cases read state
        ' set by earlier tags, such as Node for the division checks and l2Wall for BFILE_TRACE.
        Dim ncode As Byte
        ' NodeId, SearchAttachId and ConstrType each hold one value per end. They are filled by
        ' BFILE_ELEMWALLS, BFILE_ELEMS and BFILE_ELEMTYPES, are used only after the loop by
        ' SetConstraint, and stay 0 when their tag is absent.
        Dim NodeId(1) As Integer
        Dim SearchAttachId(1) As Integer
        Dim ConstrType(1) As Integer
        ' Set only by BFILE_TRACEWALL, so it affects BFILE_TRACE only when that tag comes earlier
        ' in the stream; otherwise the trace is looked up in the frame's own wall.
        Dim l2Wall As Surface = Nothing
        Dim sectionsURI As String
        Dim k As Integer
        Dim Nnode As Integer
        FileUtilities.BFileCheckAdd(nfile)

        ncode = BinRead.GetCode(nfile)
        ' Codes 2, 29 and the bracket-close code all end the element; every other code is either
        ' handled below or rejected by Case Else.
        Do Until ncode = 2 OrElse ncode = 29 OrElse ncode = FileUtilities.BDATAFILE_BRACKET_CLOSE 'TTS Code fine file Oppure TTS Code fine modello
            Select Case ncode
                Case BFILE_ID
                    Me.Id = BinRead.GetInteger(nfile)
                    ' The tree label is refreshed as soon as the id is read, so the displayed name
                    ' follows the stored id.
                    If Me.TreeNode IsNot Nothing Then TreeNode.Text = Me.ElementName()
                Case BFILE_NAME
                    Me.Name = BinRead.GetString(nfile)
                Case BFILE_NODES
                    Dim tmpNodeId(1) As Integer
                    ' Exactly two ids are required, and any other count aborts the load. The ids
                    ' are keys into the model's NodeCollection, so those nodes must already be
                    ' loaded.
                    If BinRead.GetIntArray(nfile, tmpNodeId) <> 2 Then Throw New Res3DM.Res3dmException
                    ReDim Me.Node(1)
                    For k = 0 To 1
                        Me.Node(k) = model.Elements.Nodes.NodeCollection(tmpNodeId(k))
                    Next k
                    Me.nNodes = 2
                Case BFILE_COMPUTATIONALNODES
                    Dim tmpNodeId(1) As Integer
                    If BinRead.GetIntArray(nfile, tmpNodeId) <> 2 Then Throw New Res3DM.Res3dmException
                    ' The two ids are consumed from the stream, and ComputationalNode becomes a
                    ' fresh two-slot array whose slots are Nothing.
                    Me.ComputationalNode = New Node(1) {}
                Case BFILE_USERCONTROLNODE 'lettura nodi personalizzati
                    ' The stored count minus one gives the last index. A count of 0 gives -1, so
                    ' no flags are read.
                    Nnode = BinRead.GetInteger(nfile) - 1
                    For k = 0 To Nnode
                        Me.UserControlNode(k) = BinRead.GetBoolean(nfile)
                    Next
                Case BFILE_ELEMWALLS
                    If BinRead.GetIntArray(nfile, NodeId) <> 2 Then Throw New Res3DM.Res3dmException
                Case BFILE_ELEMTYPES
                    If BinRead.GetIntArray(nfile, ConstrType) <> 2 Then Throw New Res3DM.Res3dmException
                Case BFILE_ELEMS
                    If BinRead.GetIntArray(nfile, SearchAttachId) <> 2 Then Throw New Res3DM.Res3dmException
                Case BFILE_SEARCHATTACH0
                    ' Boolean form of the attach setting: True maps to Both and False to None. If
                    ' the typed tag below also appears, whichever comes later in the stream wins.
                    If BinRead.GetBoolean(nfile) Then
                        Me.SearchAttachType(0) = Frame.AttachType.Both
                    Else
                        Me.SearchAttachType(0) = Frame.AttachType.None
                    End If
                Case BFILE_SEARCHATTACH1
                    If BinRead.GetBoolean(nfile) Then
                        Me.SearchAttachType(1) = Frame.AttachType.Both
                    Else
                        Me.SearchAttachType(1) = Frame.AttachType.None
                    End If
                Case BFILE_SEARCHATTACHTYPE0
                    Me.SearchAttachType(0) = CType(BinRead.GetInteger(nfile), Frame.AttachType)
                Case BFILE_SEARCHATTACHTYPE1
                    Me.SearchAttachType(1) = CType(BinRead.GetInteger(nfile), Frame.AttachType)
                Case BFILE_FOUNDATIONBEAM
                    FoundationBeam = BinRead.GetBoolean(nfile)
                Case BFILE_RELEASES
                    ' The combined releases tag is rejected, so only the per-end tags
                    ' BFILE_RELEASES0 and BFILE_RELEASES1 load releases.
                    Throw New Res3DM.Res3dmException
                Case BFILE_FORMAT
                    Dim l As Integer
                    l = BinRead.GetInteger(nfile)
                    ' An index at or above the template count falls back to template 0. For
                    ' example, index 5 with 3 templates gives template 0.
                    If l < model.Elements.FrameTemplates.Count Then
                        Me.Format = CType(model.Elements.FrameTemplates.PastableFormatCollection(l), FrameTemplate)
                    Else
                        Me.Format = CType(model.Elements.FrameTemplates.PastableFormatCollection(0), FrameTemplate)
                    End If
                Case BFILE_RELEASES0
                    Me.Releases(0) = CType(BinRead.GetInteger(nfile), Frame.ReleaseType)
                Case BFILE_RELEASES1
                    Me.Releases(1) = CType(BinRead.GetInteger(nfile), Frame.ReleaseType)
                Case BFILE_FOUNDATIONFORMAT
                    FoundationFormat = CType(model.Elements.FoundationTemplates.PastableFormatCollection(BinRead.GetInteger(nfile)), FoundationTemplate)
                Case BFILE_SECTION
                    Section = CType(model.Elements.FrameSections.PastableFormatCollection(BinRead.GetInteger(nfile)), Section)
                Case BFILE_INTERACTING
                    ' The value is read and dropped only to advance the stream past this field;
                    ' the same holds for the other discarded reads below.
                    BinRead.GetBoolean(nfile)
                Case BFILE_BEHAVIOUR
                    BinRead.GetInteger(nfile)
                Case BFILE_DIVIDEMAX
                    Divide_max = BinRead.GetSingle(nfile)
                    'gestisce errore lunghezza nulla download/81751
                    If Divide_max = 0 Then
                        ShowMessage.CustomBoxMsgs("Frame_divisionerr1", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)
                        Divide_max = DistanceBetween(Node(0), Node(1))
                    End If

                Case BFILE_DIVIDEEFF
                    Divide_eff = BinRead.GetSingle(nfile)
                    'gestisce errore lunghezza nulla download/81751
                    If Divide_eff = 0 Then
                        ShowMessage.CustomBoxMsgs("Frame_divisionerr2", MsgBoxStyle.Exclamation, "3DMacro", Id, Wall.Id)
                        Divide_eff = DistanceBetween(Node(0), Node(1))
                    End If
                Case BFILE_NSEGMENT
                    nSegment = BinRead.GetInteger(nfile)
                    'download/170631
                    If nSegment = 0 Then
                        nSegment = 1
                    End If
                Case BFILE_REFNODE
                    ' The reference index is read into a local that is not used further, which
                    ' only advances the stream.
                    Dim cconnectionFSection As Integer = BinRead.GetInteger(nfile)
                Case BFILE_THU2POS
                    BinRead.GetSingle(nfile)
                Case BFILE_THU2NEG
                    BinRead.GetSingle(nfile)
                Case BFILE_THU3POS
                    BinRead.GetSingle(nfile)
                Case BFILE_THU3NEG
                    BinRead.GetSingle(nfile)
                Case BFILE_THY2POS
                    ThY2pos = BinRead.GetSingle(nfile)
                Case BFILE_THY2NEG
                    ThY2neg = BinRead.GetSingle(nfile)
                Case BFILE_THY3POS
                    ThY3pos = BinRead.GetSingle(nfile)
                Case BFILE_THY3NEG
                    ThY3neg = BinRead.GetSingle(nfile)
                Case BFILE_SECTIONORIENTATION
                    SectionOrientation = CType(BinRead.GetInteger(nfile), Frame.SectionOrientationEnum)
                Case BFILE_BIAS
                    SectionBiasAngle = BinRead.GetSingle(nfile)
                Case FileUtilities.BFILE_ELEMENTORIENTATION
                    ' The section index is resolved only to take the section's Name, and
                    ' inSerializeOrient then reads the following orientation data from the same
                    ' stream.
                    sectionsURI = CType(model.Elements.FrameSections.PastableFormatCollection(BinRead.GetInteger(nfile)), Section).Name
                    inSerializeOrient(nfile)
                Case BFILE_LOAD
                    Dim lSpan As Integer
                    lSpan = BinRead.GetInteger(nfile)
                    ' An out-of-range span index adds a model warning and leaves the frame with no
                    ' distributed load instead of failing.
                    If lSpan < model.Elements.LoadSpans.Count Then
                        Me.Load = model.Elements.LoadSpans.LoadSpanCollection(lSpan)
                    Else
                        model.AddWarning(Language.GetFromDictionary("Frame", "Frame_Msg131"))
                        Me.Load = Nothing
                    End If
                Case BFILE_POINTLOAD0
                    Dim pL1 As Integer
                    ' The leading integer is consumed and not used, and the new PointLoad then
                    ' reads its own record from the stream.
                    pL1 = BinRead.GetInteger(nfile)
                    Me.PointLoad(0) = New PointLoad(model)
                    FileUtilities.BFileCheckAdd(nfile)
                    Me.PointLoad(0).inSerialize(nfile)
                Case BFILE_POINTLOAD1
                    Dim pL1 As Integer
                    pL1 = BinRead.GetInteger(nfile)
                    Me.PointLoad(1) = New PointLoad(model)
                    FileUtilities.BFileCheckAdd(nfile)
                    Me.PointLoad(1).inSerialize(nfile)
                Case BFILE_TRACEWALL
                    Dim ns As Integer = BinRead.GetInteger(nfile)
                    l2Wall = CType(model.Elements.Walls.WallCollection(ns), Surface)
                Case BFILE_TRACE
                    Dim ns As Integer = BinRead.GetInteger(nfile)
                    ' The trace index is resolved in the wall named by an earlier BFILE_TRACEWALL,
                    ' or in the frame's own wall when there was none.
                    If l2Wall Is Nothing Then
                        Me.Trace = Me.Wall.Traces.TraceCollection(ns)
                    Else
                        Me.Trace = l2Wall.Traces.TraceCollection(ns)
                    End If
                Case BFILE_GEOMETRYFRAME
                    Dim ns As Integer = BinRead.GetInteger(nfile)
                    ' Without a trace the index is consumed and ignored. With a trace, an index
                    ' past the end adds a warning and clears GeometryFrame.
                    If Me.Trace IsNot Nothing Then
                        If ns < Me.Trace.GFrames.Count Then
                            Me.GeometryFrame = CType(Me.Trace.GFrames.TDBGeometryFrameCollection(ns), TDBGeometryFrame)
                        Else
                            model.AddWarning(Language.GetFromDictionary("Frame", "Frame_Msg132") & Me.ElementName() & " " & Me.Wall.ElementName() & ".")
                            Me.GeometryFrame = Nothing
                        End If
                    End If
                Case BFILE_NODETOGEOMETRY
                    Dim ns As Integer = BinRead.GetInteger(nfile)
                    NodeToGeometry = CType(ns, TDBMeshFrame.NodeToGeometryEnum)
                Case BFILE_ARCH  'definizione architrave
                    ' False leaves FrameFunction unchanged. A later BFILE_FRAMEFUNCTION tag
                    ' overwrites whatever this sets.
                    If Not BinRead.GetBoolean(nfile) Then Exit Select
                    Me.FrameFunction = Frame.FrameFunctionEnum.Architrave
                Case BFILE_FRAMEFUNCTION
                    Me.FrameFunction = CType(BinRead.GetInteger(nfile), Frame.FrameFunctionEnum)
                Case BFILE_CUSTOMREINFORCEMENTS

                    Dim stirf As Integer
                    stirf = BinRead.GetInteger(nfile)
                    ' Each of the stirf records is consumed by a new StirrupCustomReinforcement
                    ' bound to this frame, created with the flag True.
                    For i As Integer = 1 To stirf
                        Dim lamiereIniez As New StirrupCustomReinforcement(Me, True)
                        lamiereIniez.inSerialize(nfile)
                    Next
                Case BFILE_COLUMN
                    Me.Column = BinRead.GetBoolean(nfile)
                    'assegnamento della variabile DeltaColumn
                    DeltaColumn = New TDBPoint(0, 0, 0, False)

                Case BFILE_NEWCOLUMN
                    NewColumn = BinRead.GetBoolean(nfile)
                Case BFILE_AUTOPOSITIONING
                    AutoPositioning = BinRead.GetBoolean(nfile)
                Case BFILE_DELTACOLUMNX
                    DeltaColumn.x = BinRead.GetSingle(nfile)
                Case BFILE_DELTACOLUMNY
                    DeltaColumn.y = BinRead.GetSingle(nfile)
                Case BFILE_PLUMBING
                    Plumbing = CType(BinRead.GetInteger(nfile), TDBDrawingTool.PlumbingType)
                Case BFILE_AFFERENCEWALLS
                    'lettura codice -1  'download/63835
                    Dim ln As Integer
                    ' A count followed by that many integers, all of which are consumed and
                    ' discarded.
                    ln = BinRead.GetInteger(nfile)
                    For i As Integer = 1 To ln
                        BinRead.GetInteger(nfile)
                    Next
                Case BFILE_TOTALSPRINGPARAMETERS
                    TotalSpringParameters = BinRead.GetInteger(nfile)
                Case BFILE_TOTALSPRINGSCOUNT
                    TotalSpringCount = BinRead.GetInteger(nfile)
                Case BFILE_AXIALPARAMETERS
                    AxialParameters = BinRead.GetInteger(nfile)
                Case BFILE_FLEXPARAMETERS
                    FlexParameters = BinRead.GetInteger(nfile)
                Case BFILE_INTERNALPARAMETERS
                    InternalParameters = BinRead.GetInteger(nfile)
                Case BFILE_TOTALINTERNALPARAMETERS
                    TotalInternalParameters = BinRead.GetInteger(nfile)
                Case BFILE_TOTALSHEARPARAMETERS
                    TotalShearParameters = BinRead.GetInteger(nfile)
                Case BFILE_DUMMY
                    BinRead.GetBoolean(nfile)
                Case BFILE_MODELER3D
                    Modeler3D = BinRead.GetBoolean(nfile)
                Case BFILE_COMPUTATIONALNODE3D
                    ' nNode is separate from nNodes and counts the 3D nodes that follow. The
                    ' collection is rebuilt from scratch on every such tag.
                    nNode = BinRead.GetInteger(nfile)
                    'se la 3DCollection non è creata viene generata
                    ComputationalNode3D = New NodeCollection
                    For i As Integer = 1 To nNode
                        'ricaricamento dei nodi computazionali 3D per il viewer, principale e cloni
                        Dim TmpNode2 As Node = New Node(model, 0, 0, 0, 0, 0, Nothing)
                        TmpNode2.inSerialize(nfile)
                        'metodo che prende in input puntatore nodo, peso e booleana true o false per dire se si vuole o meno ricostruire l'indice
                        ComputationalNode3D.AddIfNotPresent(TmpNode2, 1, False)
                    Next
                Case Else
                    ' Any unknown code aborts the whole element load, because its payload length
                    ' cannot be known and skipping it would desynchronise the stream.
                    Throw New Res3DM.Res3dmException
            End Select
            ncode = BinRead.GetCode(nfile)
        Loop
        ' Consumes one further code after the terminator and discards its value.
        BinRead.GetCode(nfile)

        ' Constraints are resolved only after the loop, because the wall, type and index arrays
        ' can arrive in any order.
        SetConstraint(0, ConstrType(0), SearchAttachId(0), NodeId(0))
        SetConstraint(1, ConstrType(1), SearchAttachId(1), NodeId(1))

        postInSerialize()

    End Sub

    ''' <summary>
    ''' A negative element index clears that end. Otherwise elWall selects the wall, elType and
    ''' elIdx locate the element inside it, and the result is cast to FaceElement.
    ''' </summary>
    Private Sub SetConstraint(ByVal i As Integer, ByVal elType As Integer, ByVal elIdx As Integer, ByVal elWall As Integer)
        If elIdx < 0 Then
            Elem(i) = Nothing
        Else
            Elem(i) = CType(model.Elements.Walls.WallCollection(elWall).Elements.FindElementFromIndex(elType, elIdx), FaceElement)
        End If
    End Sub

    ''' <summary>
    ''' Fills the three axes by reference, using the frame's own wall when no surface is given.
    ''' </summary>
    Public Sub ComputeDirection(ByRef x As Vector3F, ByRef y As Vector3F, ByRef z As Vector3F, Optional ByVal Recalc As Boolean = False, Optional ByVal w As Surface = Nothing)
        If w Is Nothing Then w = Me.Wall
        ComputeDirection_shared(x, y, z, Node(0).GetAsVector3F, Node(1).GetAsVector3F, SectionOrientation_, SectionBiasAngle, Column, Recalc, w, MainReferenceSystem, FoundationBeam)
    End Sub
    ''' <summary>
    ''' When a MainReferenceSystem is given and Recalc is False, its global axes are copied as they
    ''' are. Otherwise columns and non-column frames build their triads differently. Outputs are
    ''' assigned in place or replaced, so callers must pass initialised vectors.
    ''' </summary>
    Public Shared Sub ComputeDirection_shared(ByRef x As Vector3F, ByRef y As Vector3F, ByRef z As Vector3F, ByVal Node0 As Vector3F, ByVal Node1 As Vector3F, ByVal SectionOrientation As SectionOrientationEnum, ByVal SectionBiasAngle As Single, ByVal Column As Boolean, Optional ByVal Recalc As Boolean = False, Optional ByVal w As Surface = Nothing, Optional ByVal MainReferenceSystem As ReferenceSystem = Nothing, Optional ByVal IsFoundationBeam As Boolean = False, Optional ByVal op As TDBGeometryRegion = Nothing)
        If MainReferenceSystem Is Nothing Or Recalc Then
            ' For a column the member axis x is global -Z, and the section axes come from global Y
            ' and X turned about Z by minus the orientation angle.
            If Column Then
                ' According to different local direction 3-2
                '3 - 2 , 90 = 1 // Where direction 3 is parallel to X
                Dim anginCFRad As Single
                Select Case SectionOrientation
                    Case SectionOrientationEnum.Axis3
                        anginCFRad = 0
                    Case SectionOrientationEnum.Axis2
                        anginCFRad = CSng(Math.PI / 2)
                    Case SectionOrientationEnum.Biased
                        ' A Biased orientation converts SectionBiasAngle from degrees. For
                        ' example, 30 gives about 0.5236 rad.
                        anginCFRad = ToRad(SectionBiasAngle)
                End Select
                Dim yC As New Vector3F(0, 1, 0)
                Dim xC As New Vector3F(1, 0, 0)
                yC.RotateAbout(Vector3F.AxisSpecification.z, -anginCFRad)
                xC.RotateAbout(Vector3F.AxisSpecification.z, -anginCFRad)
                'MACM_13511 Plates and plinthguides
                y.Assign(yC)
                z.Assign(xC)
                x = New Vector3F(0, 0, -1)
            Else
                ' For non-columns, Axis3 maps to π/2 and Axis2 to 0, the opposite of the column
                ' mapping above.
                Dim anginFRmRad As Single

                Select Case SectionOrientation
                    Case SectionOrientationEnum.Axis3
                        anginFRmRad = CSng(Math.PI / 2)
                    Case SectionOrientationEnum.Axis2
                        anginFRmRad = 0
                    Case SectionOrientationEnum.Biased
                        anginFRmRad = ToRad(SectionBiasAngle)
                End Select

                ' x is built from the two end points and normalised. When the points coincide, the
                ' block below is skipped and y and z keep their incoming values.
                x.Assign(Node1, Node0)
                x.Normalize()


                If Not Node1.IsEqual(Node0) Then
                    ' Without a surface, or with the surface of id 0, z comes from the right-hand
                    ' triad of x with global -Z. When x is parallel to global Z, +X is used
                    ' instead so the cross product does not vanish.
                    If w Is Nothing OrElse w.Id = 0 Then

                        If Not x.IsParallel(New Vector3F(0, 0, 1)) Then
                            z = RightHandTriad(x, New Vector3F(0, 0, -1))
                            y = RightHandTriad(x, z.Normalize)
                        Else
                            'Se allineato per una stessa direzione, sceglie asse opposto, in modo da avere il riferimento globale '0'   - TicketID#H5VTWE   - MACM_13541 Frame elements positioning when section orientation
                            z = RightHandTriad(x, New Vector3F(1, 0, 0))
                            y = RightHandTriad(x, z.Normalize)
                        End If

                        ' In this branch the angle is always taken from SectionBiasAngle, whatever
                        ' SectionOrientation selected above.
                        anginFRmRad = ToRad(SectionBiasAngle)
                        'MACM_13511 Plates and plinthguides
                    Else

                        ' A horizontal non-foundation frame (orthogonal to Z within 0.01) is
                        ' snapped onto the wall's global X unless it already matches it.
                        If Not IsFoundationBeam AndAlso x.IsOrthogonal(New Vector3F(0, 0, 1), 0.01F) AndAlso Not x.IsEqual(w.GetReferenceSystem().GlobalX, 0.01F) Then
                            x.Assign(w.GetReferenceSystem().GlobalX()).Normalize()
                        End If

                        'Metodo errato MACM_16468, in presenza di sistemi di riferimento specifici il metodo si riferisce all'asse globale dell'applicativo

                        z.Assign(w.GetReferenceSystem().GlobalZ()).Normalize()

                        ' z is the wall's global Z, and y completes the triad from z and x.
                        y = RightHandTriad(z, x)

                    End If
                End If

                ' Unit Y and Z are turned about local X by the section angle and then expressed in
                ' the x, y, z frame. This rotates the section axes around the member axis.
                Dim yC As New Vector3F(0, 1, 0)
                Dim zC As New Vector3F(0, 0, 1)
                yC.RotateAbout(Vector3F.AxisSpecification.x, anginFRmRad).ConvertDispTo(x, y, z)
                zC.RotateAbout(Vector3F.AxisSpecification.x, anginFRmRad).ConvertDispTo(x, y, z)
                y.Assign(yC)
                z.Assign(zC)
            End If
        Else
            x.Assign(MainReferenceSystem.GlobalX())
            y.Assign(MainReferenceSystem.GlobalY())
            z.Assign(MainReferenceSystem.GlobalZ())
        End If
    End Sub

    ''' <summary>
    ''' Treats the element as vertical when the 2D vector of the end-point difference is no longer
    ''' than tol. For example, (0,0,0) and (0.001,0,3) with tol 0.01 give 0.001, which counts as
    ''' vertical.
    ''' </summary>
    Private Shared Function IsVertical(ByVal n0 As Vector3F, ByVal n1 As Vector3F, ByVal tol As Single) As Boolean
        If n0.Subtracted(n1).GetAsVector2F.Abs <= tol Then
            IsVertical = True
        Else
            IsVertical = False
        End If
    End Function


    ''' <summary>
    ''' Scans every region of every trace of every wall and returns the first one whose finishment
    ''' lists gf, or Nothing when no region does.
    ''' </summary>
    Private Shared Function GetOpening(ByVal gf As TDBGeometryFrame) As TDBGeometryRegion
        For Each w As Wall In gf.model.Elements.Walls
            For Each tr As Trace In w.Traces
                For Each r As TDBGeometryRegion In tr.Regions
                    If r.Finishment IsNot Nothing AndAlso r.Finishment.gframes IsNot Nothing AndAlso r.Finishment.gframes.Contains(gf) Then
                        Return r
                    End If
                Next
            Next
        Next
        Return Nothing
    End Function

    Public Overrides Sub NodeAssigned(ByVal NeedToUpdateReferenceSystem As Boolean)
        ' The length is always refreshed. Division and node offsets are rebuilt only when the two
        ' ends are distinct node objects, a reference test rather than a position test.
        Len = model.InfoProvider.DistanceBetween(Node(0), Node(1))
        If Not Node(0) Is Node(1) Then
            Divide(Divide_max)
            AllocNodeOffset()
        End If
    End Sub

    ''' <summary>
    ''' Silent removal erases the end nodes and skips regeneration. Interactive removal lets Cancel
    ''' abort, Yes erase the nodes and No keep them, and then regenerates the whole model.
    ''' </summary>
    Public Overrides Sub Remove(Optional ByVal Silent As Boolean = False)
        Dim eraseNode As Boolean
        If Not Silent Then
            Dim ris As MsgBoxResult
            'localizzazione del bottone e del messaggio - download/81754
            ris = ThemeManagementUI.ShowMessage.CustomBoxMsgs("Frame_erasenode", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, CType(Language.GetString("Frame_erasenodetitle", Id), String))
            If ris = MsgBoxResult.Cancel Then Exit Sub
            eraseNode = (ris = MsgBoxResult.Yes)
        Else
            eraseNode = True
        End If
        Wall.RemoveFrame(Me, eraseNode)
        If Not Silent Then
            model.RigeneraTutto()
        End If
    End Sub

    Public Function IsAlignedWith(ByVal f As Frame) As Boolean
        ' Both ends of this frame must test positive against the line through f's ends with
        ' tolerance argument 1. Because And is used, both tests always run.
        If UtilModel.IsAlignedWith(Node(0), f.Node(0), f.Node(1), 1) > 0 And UtilModel.IsAlignedWith(Node(1), f.Node(0), f.Node(1), 1) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' After the base swap, NodeAssigned recomputes length and division. Then geometry-frame end
    ''' points of the frame's wall that lie within 1e-6 of the old node, compared in global
    ''' coordinates, are moved onto the new node in wall coordinates.
    ''' </summary>
    Public Overrides Sub SubstituteNode(ByVal OldNode As Node, ByVal NewNode As Node)
        MyBase.SubstituteNode(OldNode, NewNode)
        'MACM_12584 - MACM_12713
        NodeAssigned(True)
        'per ogni traccia controlla che i punti di estremità della
        'linea di comando siano gli stessi del nodo componibile
        Dim TOLL As Double = 0.000001
        For Each tr As Trace In wall.Traces
            For Each gf As TDBGeometryFrame In tr.GFrames
                If UtilBase.DistanceBetween(wall.ConvertFromWBToGlobal(gf.p0), oldNode.GetAsVector3F) < TOLL Then gf.p0 = wall.ConvertFromGlobalToWB(NewNode.GetAsVector3F)
                If UtilBase.DistanceBetween(wall.ConvertFromWBToGlobal(gf.p1), oldNode.GetAsVector3F) < TOLL Then
                    gf.p1 = wall.ConvertFromGlobalToWB(oldNode.GetAsVector3F)
                    gf.p1 = wall.ConvertFromGlobalToWB(NewNode.GetAsVector3F)
                End If

            Next
        Next
    End Sub

    ''' <summary>
    ''' Compares by reference. If the same element is attached at both ends, Node(0) is returned.
    ''' </summary>
    Public Function NodeAttachedTo(ByVal fe As FaceElement) As Node
        If Elem(0) Is fe Then
            Return Node(0)
        ElseIf Elem(1) Is fe Then
            Return Node(1)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' True when either end node is restrained.
    ''' </summary>
    Public Function IsRestrained() As Boolean
        If Node(0).IsRestrained() Then
            Return True
        ElseIf Node(1).IsRestrained Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' ConvertDispToModel applied to the three unit local vectors gives their model-space images.
    ''' The dot products with dir then project the force onto local x, y and z. For example, if
    ''' local x maps to (1,0,0) and dir is (0,0,1), Fxx is 0 and no parameter-6 entry is added.
    ''' </summary>
    Public Sub AddToParamMult_Force(ByVal pmc As ParamMultCombo, ByVal i As Integer, ByVal dir As Vector3F, ByVal premult As Single)
        Dim Lxx As Single
        Dim Lxy As Single
        Dim Lxz As Single
        ConvertDispToModel(1, 0, 0, Lxx, Lxy, Lxz)
        Dim Lyx As Single
        Dim Lyy As Single
        Dim Lyz As Single
        ConvertDispToModel(0, 1, 0, Lyx, Lyy, Lyz)
        Dim Lzx As Single
        Dim Lzy As Single
        Dim Lzz As Single
        ConvertDispToModel(0, 0, 1, Lzx, Lzy, Lzz)
        Dim Fxx As Single = Lxx * dir.x + Lxy * dir.y + Lxz * dir.z
        Dim Fyy As Single = Lyx * dir.x + Lyy * dir.y + Lyz * dir.z
        Dim Fzz As Single = Lzx * dir.x + Lzy * dir.y + Lzz * dir.z
        ' Parameters 6, 7 and 8 carry the local x, y and z components. Zero components add no
        ' entry.
        If Fxx <> 0 Then pmc.Add(New ParamMult(Me, 6, i, premult * Fxx))
        If Fyy <> 0 Then pmc.Add(New ParamMult(Me, 7, i, premult * Fyy))
        If Fzz <> 0 Then pmc.Add(New ParamMult(Me, 8, i, premult * Fzz))
    End Sub

    ''' <summary>
    ''' Interaction gives 3 axial parameters, otherwise 2. Behaviours 1, 2 and 3 set flex/internal
    ''' to 4/0, 4/2 and 8/4. Any other behaviour only shows an error, leaving Flex and Internal as
    ''' the caller passed them.
    ''' </summary>
    Public Sub NParam(ByRef Axial As Integer, ByRef Flex As Integer, ByRef Internal As Integer)
        If GetInteraction() Then
            Axial = 3
        Else
            Axial = 2
        End If

        Select Case GetBehaviour()
            Case 1
                Internal = 0
                Flex = 4
            Case 2
                Internal = 2
                Flex = 4
            Case 3
                Internal = 4
                Flex = 8
            Case Else
                ShowMessage.CustomBoxMsgs("Frame_behaviourerr", MsgBoxStyle.Critical, "3DMacro")
        End Select
    End Sub

    ''' <summary>
    ''' Both ends are cleared first, so an end ends up attached only if a face is found in this
    ''' pass. An end with AttachType.None or a restrained node is skipped.
    ''' </summary>
    Public Sub ProcessSearchAttach()

        Dim i As Integer
        Dim w As Surface
        Dim fe As FaceElement

            For i = 0 To 1
                Elem(i) = Nothing
                ' Se è una colonna e se il nodo è appoggiato su un'altra non ricercare l'attacco
                If SearchAttachType(i) <> Frame.AttachType.None AndAlso Not NodeRestrained(i) Then
                    ' When thick frames meet at this node and any of them has its lower end below
                    ' the node's height, the end is left unattached and the next end is processed.
                    Dim arraL2Thick As ThickFrameCollection = model.Finder.FindThickFrameByPerimetralNode(ComputationalNode(i))
                    If arraL2Thick IsNot Nothing AndAlso arraL2Thick.Count > 0 Then
                        Dim TestColumn As Boolean
                        TestColumn = False
                        For Each ef As Object In arraL2Thick
                            'scorri i nodi delle travi sottostanti per fare test sull'altezza
                            If ef IsNot Nothing Then
                                ' Se c'è una trave sotto più alta del nodo non bisogna agganciare
                                With ef
                                    If Math.Min(.Node(0).z, .Node(1).z) < ComputationalNode(i).z Then
                                        TestColumn = True
                                    End If
                                End With
                            End If
                        Next
                        If TestColumn Then
                            Continue For
                        End If
                    End If
                    ' Ricerca del punto di attacco per invadenza
                    If SearchAttachType(i) And Frame.AttachType.OutOfPlane Then 'OutOfPlane = 2 , InPlane = 1
                        For Each w In model.Elements.Walls
                            If w.Id <> 0 AndAlso Not GeometryFrame.AfferenceWalls.Contains(CType(w, Wall)) Then
                                fe = w.Elements.FindSideFace(ComputationalNode(i))
                                If fe IsNot Nothing Then
                                    Elem(i) = fe
                                    GoTo Next_Nodo
                                End If
                            End If
                        Next w
                    End If
                    ' Ricerca del punto di attacco per parete afferente
                    If SearchAttachType(i) And Frame.AttachType.InPlane Then
                        For Each afferenceWall As Wall In GeometryFrame.AfferenceWalls
                            fe = afferenceWall.Elements.FindSideFace(ComputationalNode(i))
                            If fe IsNot Nothing Then
                                Elem(i) = fe
                                GoTo Next_Nodo
                            End If
                        Next afferenceWall
                    End If
Next_Nodo:
                    ' An end that asked for an attachment but got none adds a warning naming the
                    ' node and the frame.
                    If Elem(i) Is Nothing Then
                        model.AddWarning(Language.GetFromDictionary("Frame", "Frame_Msg133") & Trim(Str$(ComputationalNode(i).Id)) & Language.GetFromDictionary("Frame", "Frame_Msg134") & Trim(Str$(Id)) & Language.GetFromDictionary("Frame", "Frame_Msg135"))
                    End If
                End If
            Next i

    End Sub
    ''' <summary>
    ''' Columns are always excluded. Otherwise a panel excludes the attachment when two of its
    ''' corners lie within 1 unit of node 0's height and the other two lie below. For example,
    ''' corners at z 0, 0, 300, 300 with the node at 300.5 give nEq 2 and nMi 2.
    ''' </summary>
    Private Function ExcludingAttach() As Boolean

        If Column Then
            Return True
        End If

        'Controllo che il nodo da collegare sia alla testa di una parete e che
        'sia completamente esternoa rispetto alla parete rettangolare
        Dim z As Single = ComputationalNode(0).z
        Dim code As Integer
        Dim nEq As Integer
        Dim nMi As Integer
        Dim ng As Integer
        ' Panels are examined only when the wall's ModelIndex is not 0, and the first panel that
        ' qualifies ends the search.
        If Not Wall.ModelIndex = 0 Then
            For Each fa As Panel In Wall.Elements.Panels
                nEq = 0
                nMi = 0
                ng = 0
                For code = 0 To 3
                    If Math.Abs(fa.ComputationalNode(code).z - z) < 1 Then
                        'caso di nodo allineato in testa con parete di forma generica
                        nEq = nEq + 1
                    Else
                        If fa.ComputationalNode(code).z < z Then
                            nMi = nMi + 1
                        End If
                    End If
                Next

                'Il nodo è stato trovato al di fuori della parete solo se tutti e quattro i nodi sono al di fuori in alto oppure su e fuori
                If nEq = 2 And nMi = 2 Then
                    'è indicizzato!
                    'Controllo se nodi della parete coincidono con i nodi del frame e quindi sono allineati
                    For code = 0 To 3
                        ' ng counts panel corners that are the frame's own computational nodes and
                        ' stops counting at 2. Two shared corners mean the frame lies along the
                        ' panel head.
                        If fa.ComputationalNode(code) Is ComputationalNode(0) Then
                            ng = ng + 1
                            If ng > 1 Then Exit For
                        ElseIf fa.ComputationalNode(code) Is ComputationalNode(1) Then
                            ng = ng + 1
                            If ng > 1 Then Exit For
                        End If
                    Next
                    If ng = 2 Then
                        'I nodi sono allineati 
                        Return True
                        'I nodi della parete hanno solo un nodo allineato al frame
                    ElseIf ng = 1 Then
                        ' With one shared corner, the frame is still excluded if another corner of
                        ' the panel lies on the frame's line, meaning IsAlignedWith returns 1.
                        For code = 0 To 3
                            If (Not fa.ComputationalNode(code) Is ComputationalNode(0)) And _
                            (Not fa.ComputationalNode(code) Is ComputationalNode(1)) Then
                                If UtilModel.IsAlignedWith(fa.ComputationalNode(code), ComputationalNode(0), ComputationalNode(1), 1) = 1 Then
                                    Return True
                                End If
                            End If
                        Next
                    End If
                End If
            Next fa
        End If
        Return False

    End Function

    Public Sub SetDiagram()
        ' Passes nSegment + 2 along with the two computational node positions and the reference
        ' system's global Y. With nSegment at its minimum of 1 this is 3.
        AttachedDrawings.SetDiagram(nSegment + 2, ComputationalNode(0).GetAsVector3F, ComputationalNode(1).GetAsVector3F, GetReferenceSystem.GlobalY)
    End Sub

    Public Sub NoDiagram()
        ' Clearing the diagram reference detaches it from the attached drawings.
        AttachedDrawings.Diagram = Nothing
    End Sub

End Class
