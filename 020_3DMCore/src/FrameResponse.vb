' Stores and displays the step-by-step response of one frame element: displacements and forces at
' its two ends, values per internal segment, and shear values indexed 0 to the segment count. The
' constructor sizes the arrays from the segment count and from the owning Frame's behaviour and
' interaction flags. Alloc then creates the lists for one group, and the Rewind methods create
' missing lists or reposition existing ones before a run. During analysis the Add methods append
' one value per step, the Set methods overwrite a given step, and the Envelope methods keep the
' largest magnitude in slot 0. ShowStatus, GetDataListFromID and the GetNode functions read those
' lists back.
Imports BaseLyr
Imports lang3dm
''' <summary>
''' Owner, nStep, SpringGroupResponses and the ShowStatus and GetDataListFromID overrides come from
''' ElementResponseWithSprings. Owner must be a Frame, because most methods cast it with
''' CType(Owner, Frame) and that cast fails for any other type.
''' </summary>
Public Class FrameResponse
    Inherits ElementResponseWithSprings

#Region "Members"
    ' Frame.GetBehaviour values: 1D (axial only), 2D (plane beam with shear), 3D (space beam, with
    ' shear in both planes and torsion).
    Private Const CNT_AXIALONLY As Integer = 1
    Private Const CNT_BEAMSHEARDEFORMABLE As Integer = 2
    ''' <summary>
    ''' Only this value creates the second-plane arrays (Shear3, Duct3, RotY3 and, with interaction,
    ''' Shear3left). Any code that touches them must first check GetBehaviour, as Alloc and
    ''' RewindShear do, or it will index a Nothing array.
    ''' </summary>
    Private Const CNT_BEAMSHEARDEFORMABLEWITHWARPING As Integer = 3
    ''' <summary>
    ''' Set once in the constructor. Internal has nSegment entries (0 to nSegment - 1), while every
    ''' shear-related array has nSegment + 1 entries (0 to nSegment).
    ''' </summary>
    Private nSegment As Integer
    ''' <summary>
    ''' Fixed at two entries. Index 0 and index 1 are the frame's two ends, as GetNodeForce reads
    ''' them. Each entry holds per-step lists for the six components (xAxial, yShearing, zShearing,
    ''' xTorsional, yBending, zBending) and stays Nothing until Alloc runs for the External group.
    ''' </summary>
    Public External(1) As FrameSegmentResponse
    ''' <summary>
    ''' Same two-end layout as External, but holding forces. RewindExternalForces creates these
    ''' entries when either one is missing, so the forces group need not be allocated explicitly.
    ''' </summary>
    Public ExternalForces(1) As FrameSegmentResponse
    ''' <summary>
    ''' One entry per segment. Entries stay Nothing until Alloc is called for the Internal group
    ''' with that segment index. AddInternalParameters and EnvelopeInternalParameters skip Nothing
    ''' entries, while SetInternalParameters does not.
    ''' </summary>
    Public Internal() As FrameSegmentResponse
    ''' <summary>
    ''' One list per index 0 to nSegment. The Both methods write Shear2(i) directly and derive the
    ''' value stored at index i + 1 of the matching left list.
    ''' </summary>
    Public Shear2() As NumericList
    Public Shear3() As NumericList
    ''' <summary>
    ''' For each index, the step that produced the current envelope maximum.
    ''' EnvelopeShear2Parameters sets it and AddShear2Parameters resets it to 0.
    ''' </summary>
    Public Shear2MaxStep() As Integer
    Public Shear3MaxStep() As Integer
    ''' <summary>
    ''' Allocated only when the owning frame reports GetInteraction = True; otherwise they remain
    ''' Nothing.
    ''' </summary>
    Public Shear2left() As NumericList
    Public Shear3left() As NumericList
    ''' <summary>
    ''' Sized 0 to nSegment together with Shear2. Duct3 and RotY3 exist only for behaviour
    ''' CNT_BEAMSHEARDEFORMABLEWITHWARPING.
    ''' </summary>
    Public Duct2() As Single
    Public Duct3() As Single
    Public RotY2() As Single
    Public RotY3() As Single
#End Region

#Region "New"
    ''' <summary>
    ''' n becomes the inherited nStep, which every Alloc call passes on as the size argument for new
    ''' lists. nseg fixes the array bounds for the lifetime of the object.
    ''' </summary>
    Public Sub New(ByVal n As Integer, ByVal nseg As Integer, ByVal fr As Frame)
        nStep = n
        nSegment = nseg
        ' Internal is sized 0 to nSegment - 1: with nseg = 4 it has entries 0..3, while the shear
        ' arrays below have entries 0..4.
        ReDim Internal(0 To nSegment - 1)
        ' The extra slot lets the Both methods write index i + 1 when i is the last segment index,
        ' nSegment - 1.
        ReDim Shear2MaxStep(0 To nSegment)
        ReDim Shear3MaxStep(0 To nSegment)
        ReDim Shear2(0 To nSegment)
        ReDim Duct2(0 To nSegment)
        ReDim RotY2(0 To nSegment)
        ' The left-shear lists are needed only when the frame has interaction. Without
        ' interaction, Shear2left stays Nothing and the Both methods never touch it.
        If fr.GetInteraction = True Then
            ReDim Shear2left(0 To nSegment)
        End If
        ' Second-plane shear, Duct3 and RotY3 arrays exist only for the space-beam behaviour. For
        ' behaviours 1 and 2 they remain Nothing.
        If fr.GetBehaviour = CNT_BEAMSHEARDEFORMABLEWITHWARPING Then
            ReDim Shear3(0 To nSegment)
            ReDim Duct3(0 To nSegment)
            ReDim RotY3(0 To nSegment)
            If fr.GetInteraction = True Then
                ReDim Shear3left(0 To nSegment)
            End If
        End If
        ' Later methods read the behaviour and interaction flags through this reference rather
        ' than through fr. Alloc, RewindShear and the Both methods depend on it being a Frame.
        Owner = fr
    End Sub
#End Region


#Region "Allocation functions"
    ''' <summary>
    ''' Creates fresh lists for one group and replaces any previous lists in that group, together
    ''' with their data. seg is used only by the Internal and Shear groups. Internal expects 0 to
    ''' nSegment - 1, Shear expects 0 to nSegment, and any other group value does nothing.
    ''' </summary>
    Public Sub Alloc(ByVal group As FrameResponseParameterGroupId, ByVal seg As Integer)
        Select Case group
            Case FrameResponseParameterGroupId.External
                ' Both ends are always created together, so seg is irrelevant here;
                ' RewindExternalForces passes -1 for that reason.
                External(0) = New FrameSegmentResponse(nStep, False)
                External(1) = New FrameSegmentResponse(nStep, False)

            Case FrameResponseParameterGroupId.ExternalForces
                ExternalForces(0) = New FrameSegmentResponse(nStep, False)
                ExternalForces(1) = New FrameSegmentResponse(nStep, False)

            Case FrameResponseParameterGroupId.Internal
                ' Only the segment named by seg is created. The others keep whatever they held,
                ' including Nothing.
                Internal(seg) = New FrameSegmentResponse(nStep, False)

            ' One call sets up every shear list for index seg that the frame's flags allow: Shear2
            ' always, Shear2left with interaction, Shear3 for behaviour 3, and Shear3left for
            ' behaviour 3 with interaction.
            Case FrameResponseParameterGroupId.Shear
                Call NumericList.SetNumericList(Shear2(seg), nStep)
                If CType(Owner, Frame).GetInteraction = True Then
                    Call NumericList.SetNumericList(Shear2left(seg), nStep)
                End If
                If CType(Owner, Frame).GetBehaviour = CNT_BEAMSHEARDEFORMABLEWITHWARPING Then
                    Call NumericList.SetNumericList(Shear3(seg), nStep)
                End If
                If CType(Owner, Frame).GetBehaviour = CNT_BEAMSHEARDEFORMABLEWITHWARPING Then
                    If CType(Owner, Frame).GetInteraction = True Then
                        Call NumericList.SetNumericList(Shear3left(seg), nStep)
                    End If
                End If
        End Select
    End Sub
#End Region


#Region "Rewind functions"
    ''' <summary>
    ''' There is no Nothing check here, so External must already have been allocated through Alloc,
    ''' otherwise the call raises a NullReferenceException.
    ''' </summary>
    Public Sub RewindExternalDisplacements(ByVal pos As Integer)
        External(0).Rewind(pos)
        External(1).Rewind(pos)
    End Sub

    ''' <summary>
    ''' Unlike the displacement version, this one builds the force lists on demand. When either end
    ''' is missing, Alloc recreates both ends, so the surviving end's data is replaced as well.
    ''' </summary>
    Public Sub RewindExternalForces(ByVal pos As Integer)
        If ExternalForces(0) Is Nothing OrElse ExternalForces(1) Is Nothing Then
            Alloc(FrameResponseParameterGroupId.ExternalForces, -1)
        End If
        ExternalForces(0).Rewind(pos)
        ExternalForces(1).Rewind(pos)
    End Sub

    ''' <summary>
    ''' Each Internal entry reached by the loop must already be allocated, because Rewind is called
    ''' without a Nothing check.
    ''' </summary>
    Public Sub RewindInternalDisplacements(ByVal pos As Integer)
        Dim i As Integer

        For i = 0 To nSegment - 2
            Internal(i).Rewind(pos)
        Next i
    End Sub

    ''' <summary>
    ''' Prepares every shear list for reading or writing from position pos. pos = 0 calls Rewind(),
    ''' and any other pos calls SetPos(pos). Before either call, a list is recreated through Alloc
    ''' when it is Nothing or holds fewer than nStep values. For example, with nStep = 50 and a list
    ''' holding 30 values, that index is reallocated before being positioned.
    ''' </summary>
    Public Sub RewindShear(ByVal pos As Integer)
        Dim i As Integer

        If pos = 0 Then
            For i = 0 To nSegment
                ' The lists are typed NumericList but are cast to DataList to read NumOfData and
                ' call Rewind, so every shear list must actually be a DataList.
                If Shear2(i) Is Nothing OrElse CType(Shear2(i), DataList).NumOfData < nStep Then
                    ' Alloc works per index, not per list. Reallocating because of one short list
                    ' also sets up all the other shear lists for index i that the flags allow.
                    Call Alloc(FrameResponseParameterGroupId.Shear, i)
                End If
                CType(Shear2(i), DataList).Rewind()
            Next i
            ' These loops mirror the constructor's conditions, so they visit only arrays that were
            ' created: left lists with interaction, Shear3 lists for behaviour 3.
            If CType(Owner, Frame).GetInteraction = True Then
                For i = 0 To nSegment
                    If Shear2left(i) Is Nothing OrElse CType(Shear2left(i), DataList).NumOfData < nStep Then
                        Call Alloc(FrameResponseParameterGroupId.Shear, i)
                    End If
                    CType(Shear2left(i), DataList).Rewind()
                Next i
            End If
            If CType(Owner, Frame).GetBehaviour = CNT_BEAMSHEARDEFORMABLEWITHWARPING Then
                For i = 0 To nSegment
                    If Shear3(i) Is Nothing OrElse CType(Shear3(i), DataList).NumOfData < nStep Then
                        Call Alloc(FrameResponseParameterGroupId.Shear, i)
                    End If
                    CType(Shear3(i), DataList).Rewind()
                Next i
                If CType(Owner, Frame).GetInteraction = True Then
                    For i = 0 To nSegment
                        If Shear3left(i) Is Nothing OrElse CType(Shear3left(i), DataList).NumOfData < nStep Then
                            Call Alloc(FrameResponseParameterGroupId.Shear, i)
                        End If
                        CType(Shear3left(i), DataList).Rewind()
                    Next i
                End If
            End If
        Else
            For i = 0 To nSegment
                If Shear2(i) Is Nothing OrElse CType(Shear2(i), DataList).NumOfData < nStep Then
                    Call Alloc(FrameResponseParameterGroupId.Shear, i)
                End If
                CType(Shear2(i), DataList).SetPos(pos)
            Next i
            If CType(Owner, Frame).GetInteraction = True Then
                For i = 0 To nSegment
                    If Shear2left(i) Is Nothing OrElse CType(Shear2left(i), DataList).NumOfData < nStep Then
                        Call Alloc(FrameResponseParameterGroupId.Shear, i)
                    End If
                    CType(Shear2left(i), DataList).SetPos(pos)
                Next i
            End If
            If CType(Owner, Frame).GetBehaviour = CNT_BEAMSHEARDEFORMABLEWITHWARPING Then
                For i = 0 To nSegment
                    If Shear3(i) Is Nothing OrElse CType(Shear3(i), DataList).NumOfData < nStep Then
                        Call Alloc(FrameResponseParameterGroupId.Shear, i)
                    End If
                    CType(Shear3(i), DataList).SetPos(pos)
                Next i
                If CType(Owner, Frame).GetInteraction = True Then
                    For i = 0 To nSegment
                        If Shear3left(i) Is Nothing OrElse CType(Shear3left(i), DataList).NumOfData < nStep Then
                            Call Alloc(FrameResponseParameterGroupId.Shear, i)
                        End If
                        CType(Shear3left(i), DataList).SetPos(pos)
                    Next i
                End If
            End If
        End If
    End Sub
#End Region


#Region "ShowStatus function"
    ''' <summary>
    ''' Rebuilds the ListView from scratch. It adds a title row with the frame Id and a blue section
    ''' header, then grey rows whose layout depends on GetBehaviour, then a spring section when the
    ''' first spring of SpringsFlex1 or SpringsFlex2 is PMM or ElastoPlastic. Every value is read
    ''' from the lists at index n.
    ''' </summary>
    Public Overrides Sub ShowStatus(ByVal n As Integer, ByVal lst As System.Windows.Forms.ListView, Optional ByVal Model As Model = Nothing)
        Dim j As Integer

        n = 0
        Dim GrayColor As System.Drawing.Color = System.Drawing.Color.LightGray
        Dim GrayFore As System.Drawing.Color = System.Drawing.Color.Black
        Dim BlueColor As System.Drawing.Color = System.Drawing.Color.LightBlue
        Dim BlueFore As System.Drawing.Color = System.Drawing.Color.Black

        ' The plain font applies to the whole list. The larger bold font is assigned only to the
        ' blue section-header rows.
        Dim myFont As New System.Drawing.Font("Segoe UI", 10.0F)
        Dim myFontUnderline As New System.Drawing.Font("Segoe UI", 12.0F, System.Drawing.FontStyle.Bold)

        lst.Font = myFont

        ' BeginUpdate suppresses repainting until the matching EndUpdate at the end, so the many
        ' Items.Add calls do not redraw the control one by one.
        lst.BeginUpdate()
        lst.Items.Clear()

        ' The first row uses the owner's own icon and puts the frame Id in the second column. Trim
        ' removes the leading space that Str adds to non-negative numbers.
        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg001"), Owner.IconIndex)
        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(Owner.GetAsFrame.Id)))

        ' Image index 7 is used for every row after the title row.
        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg002"), 7)
        lst.Items(lst.Items.Count - 1).SubItems.Add("")
        lst.Items(lst.Items.Count - 1).BackColor = BlueColor
        lst.Items(lst.Items.Count - 1).ForeColor = BlueFore
        lst.Items(lst.Items.Count - 1).Font = myFontUnderline

        Dim tt As Single, ut As Single, uc As Single
        Dim mins As SpringState

        ' Behaviour values other than the three constants add no component rows. Only the spring
        ' section can follow in that case.
        Select Case Owner.GetAsFrame.GetBehaviour()
            Case CNT_AXIALONLY
                For j = 0 To 1

                    ' "Is Nothing = False" means the end was allocated; unallocated ends, forces
                    ' or segments are simply left out of the list.
                    If External(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg003") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(External(j).xAxial.Data(n))))

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To 1

                    If ExternalForces(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg004") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(ExternalForces(j).xAxial.Data(n))))

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To nSegment - 1

                    If Internal(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg005") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(Internal(j).xAxial.Data(n))))

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

            ' The plane-beam layout shows each end as an "(axial, yShearing)" pair followed by
            ' zBending, first for External and then for ExternalForces, and then the same two rows
            ' for each Internal segment.
            Case CNT_BEAMSHEARDEFORMABLE

                For j = 0 To 1

                    If External(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg006") + Trim(Str(j + 1)), 7)
                        ' Only the first number is trimmed. The yShearing value keeps the leading
                        ' space that Str adds for non-negative numbers, so 1.5 and 2 display as
                        ' "(1.5, 2)".
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(External(j).xAxial.Data(n))) + "," + Str(External(j).yShearing.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To 1

                    If External(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg007") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(External(j).zBending.Data(n))))

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To 1

                    If ExternalForces(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg008") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(ExternalForces(j).xAxial.Data(n))) + "," + Str(ExternalForces(j).yShearing.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To 1

                    If ExternalForces(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg009") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(ExternalForces(j).zBending.Data(n))))

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To nSegment - 1

                    If Internal(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg010") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(Internal(j).xAxial.Data(n))) + "," + Str(Internal(j).yShearing.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To nSegment - 1

                    If Internal(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg011") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(Internal(j).zBending.Data(n))))

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

            ' The space-beam layout shows translations as "(xAxial, yShearing, zShearing)" triples
            ' and rotations as "(xTorsional, yBending, zBending)" triples, again for ends, end
            ' forces and segments.
            Case CNT_BEAMSHEARDEFORMABLEWITHWARPING

                For j = 0 To 1

                    If External(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg012") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(External(j).xAxial.Data(n))) + "," + Str(External(j).yShearing.Data(n)) + "," + Str(External(j).zShearing.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To 1

                    If External(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg013") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(External(j).xTorsional.Data(n))) + "," + Str(External(j).yBending.Data(n)) + "," + Str(External(j).zBending.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To 1

                    If ExternalForces(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg014") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(ExternalForces(j).xAxial.Data(n))) + "," + Str(ExternalForces(j).yShearing.Data(n)) + "," + Str(ExternalForces(j).zShearing.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To 1

                    If ExternalForces(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg015") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(ExternalForces(j).xTorsional.Data(n))) + "," + Str(ExternalForces(j).yBending.Data(n)) + "," + Str(ExternalForces(j).zBending.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To nSegment - 1

                    If Internal(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg016") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(Internal(j).xAxial.Data(n))) + "," + Str(Internal(j).yShearing.Data(n)) + "," + Str(Internal(j).zShearing.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

                For j = 0 To nSegment - 1

                    If Internal(j) Is Nothing = False Then

                        lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg017") + Trim(Str(j + 1)), 7)
                        lst.Items(lst.Items.Count - 1).SubItems.Add("(" + Trim(Str(Internal(j).xTorsional.Data(n))) + "," + Str(Internal(j).yBending.Data(n)) + "," + Str(Internal(j).zBending.Data(n)) + ")")

                        lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                        lst.Items(lst.Items.Count - 1).ForeColor = GrayFore

                    End If

                Next j

        End Select
        'SPRINGS---------------------------------------------------------------------------------------------------------------------------
        If CType(Owner, Frame).SpringsFlex1 IsNot Nothing AndAlso CType(Owner, Frame).SpringsFlex1.Count > 0 AndAlso
            CType(Owner, Frame).SpringsFlex1.SpringCollection(0).SpringModel = Spring.SpringModelType.PMM Then
            ' The model of the first spring in SpringsFlex1 decides which spring section is shown.
            ' The PMM branch reads spring group 12 and casts its first nSegment responses to
            ' SpringResponsePMM, so that group must hold at least nSegment responses of that type.
            If SpringGroupResponses(12) IsNot Nothing Then
                lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg018"), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add("")
                lst.Items(lst.Items.Count - 1).BackColor = BlueColor
                lst.Items(lst.Items.Count - 1).ForeColor = BlueFore
                lst.Items(lst.Items.Count - 1).Font = myFontUnderline

                For j = 0 To nSegment - 1
                    tt = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).Rot2.Data(n)
                    ut = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).UltimateRotation2pos.Data(n)
                    uc = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).UltimateRotation2neg.Data(n)
                    mins = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).State.data(n)
                    lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg019") + Trim(Str(j + 1)), 7)
                    ' A non-negative rotation is compared with the positive ultimate value, and a
                    ' negative one with the negative ultimate value. For example, tt = 0.006 and
                    ' ut = 0.03 display 20%. The spring state text is appended after the
                    ' percentage.
                    If tt >= 0 Then
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg020") + Trim(Str(tt)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg021") + Trim(Str(ut)) + "; (" + Trim(Str(tt / ut * 100)) + "%" + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg022") + UtilModel.SpringStateString(mins, False) + ")")
                    Else
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg023") + Trim(Str(tt)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg024") + Trim(Str(uc)) + "; (" + Trim(Str(tt / uc * 100)) + "%" + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg025") + UtilModel.SpringStateString(mins, False) + ")")
                    End If
                    lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                    lst.Items(lst.Items.Count - 1).ForeColor = GrayFore
                Next
                ' The second PMM header repeats the same per-segment rows for the Rot3 direction,
                ' using UltimateRotation3pos and UltimateRotation3neg.
                lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg026"), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add("")
                lst.Items(lst.Items.Count - 1).BackColor = BlueColor
                lst.Items(lst.Items.Count - 1).ForeColor = BlueFore
                lst.Items(lst.Items.Count - 1).Font = myFontUnderline
                For j = 0 To nSegment - 1
                    tt = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).Rot3.Data(n)
                    ut = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).UltimateRotation3pos.Data(n)
                    uc = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).UltimateRotation3neg.Data(n)
                    mins = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponsePMM).State.data(n)
                    lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg027") + Trim(Str(j + 1)), 7)
                    If tt >= 0 Then
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg028") + Trim(Str(tt)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg029") + Trim(Str(ut)) + "; (" + Trim(Str(tt / ut * 100)) + "%" + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg030") + UtilModel.SpringStateString(mins, False) + ")")
                    Else
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg031") + Trim(Str(tt)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg032") + Trim(Str(uc)) + "; (" + Trim(Str(tt / uc * 100)) + "%" + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg033") + UtilModel.SpringStateString(mins, False) + ")")
                    End If
                    lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                    lst.Items(lst.Items.Count - 1).ForeColor = GrayFore
                Next
            End If
        Else
            ' The ElastoPlastic branch is reached only when SpringsFlex1 is not PMM. It reads
            ' group 12 responses, takes Elongation from the base response and the ultimate values
            ' after a cast to SpringResponseElastoPlastic.
            If CType(Owner, Frame).SpringsFlex1 IsNot Nothing AndAlso CType(Owner, Frame).SpringsFlex1.Count > 0 AndAlso
            CType(Owner, Frame).SpringsFlex1.SpringCollection(0).SpringModel = Spring.SpringModelType.ElastoPlastic Then
                lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg034"), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add("")
                lst.Items(lst.Items.Count - 1).BackColor = BlueColor
                lst.Items(lst.Items.Count - 1).ForeColor = BlueFore
                lst.Items(lst.Items.Count - 1).Font = myFontUnderline

                For j = 0 To nSegment - 1
                    tt = SpringGroupResponses(12).SpringResponses(j).Elongation.Data(n)
                    ut = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponseElastoPlastic).UltimateRotationPos.Data(n)
                    uc = CType(SpringGroupResponses(12).SpringResponses(j), SpringResponseElastoPlastic).UltimateRotationNeg.Data(n)

                    lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg035") + Trim(Str(j + 1)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg036"), 7)

                    ' Same percentage rule as the PMM rows. For example, tt = -0.01 with uc stored
                    ' as -0.04 displays 25%.
                    If tt >= 0 Then
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg037") + Trim(Str(tt)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg038") + Trim(Str(ut)) + "; (" + Trim(Str(tt / ut * 100)) + "%)")
                    Else
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg039") + Trim(Str(tt)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg040") + Trim(Str(uc)) + "; (" + Trim(Str(tt / uc * 100)) + "%)")
                    End If
                    lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                    lst.Items(lst.Items.Count - 1).ForeColor = GrayFore
                Next

            End If
            ' This check is independent of the SpringsFlex1 one, so both ElastoPlastic sections
            ' can appear together. The SpringsFlex2 rows come from group 13 and show only the
            ' percentage.
            If CType(Owner, Frame).SpringsFlex2 IsNot Nothing AndAlso CType(Owner, Frame).SpringsFlex2.Count > 0 AndAlso
            CType(Owner, Frame).SpringsFlex2.SpringCollection(0).SpringModel = Spring.SpringModelType.ElastoPlastic Then
                lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg041"), 7)
                lst.Items(lst.Items.Count - 1).SubItems.Add("")
                lst.Items(lst.Items.Count - 1).BackColor = BlueColor
                lst.Items(lst.Items.Count - 1).ForeColor = BlueFore
                lst.Items(lst.Items.Count - 1).Font = myFontUnderline

                For j = 0 To nSegment - 1
                    tt = SpringGroupResponses(13).SpringResponses(j).Elongation.Data(n)
                    ut = CType(SpringGroupResponses(13).SpringResponses(j), SpringResponseElastoPlastic).UltimateRotationPos.Data(n)
                    uc = CType(SpringGroupResponses(13).SpringResponses(j), SpringResponseElastoPlastic).UltimateRotationNeg.Data(n)

                    lst.Items.Add(Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg042") + Trim(Str(j + 1)) + Language.GetFromDictionary("FrameResponse", "FrameResponse_Msg043"), 7)

                    If tt >= 0 Then
                        ' With tt = 0.02 and ut = 0.05 the second column reads "40%".
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(tt / ut * 100)) + "%")
                    Else
                        lst.Items(lst.Items.Count - 1).SubItems.Add(Trim(Str(tt / uc * 100)) + "%")
                    End If
                    lst.Items(lst.Items.Count - 1).BackColor = GrayColor
                    lst.Items(lst.Items.Count - 1).ForeColor = GrayFore
                Next
            End If
        End If
        '---------------------------------------------------------------------------------------------------------------------------
        lst.Columns.Item(0).Width = -2
        ' In WinForms, -2 tells a ListView column to autosize, so both columns fit their contents
        ' after the rows are added.
        lst.Columns.Item(1).Width = -2

        ' EndUpdate ends the suppression started by BeginUpdate and repaints the control once.
        lst.EndUpdate()

    End Sub
#End Region

#Region "Access functions"
    ''' <summary>
    ''' id selects one of six components, and subid selects end 0 or end 1. The ordinary ids read
    ''' the External lists and the Force ids read the ExternalForces lists. Any other id leaves the
    ''' function result at its default, Nothing. Internal and shear lists cannot be reached through
    ''' this function.
    ''' </summary>
    Public Overrides Function GetDataListFromID(ByVal id As Integer, ByVal subid As Integer) As DataList
        Select Case id
            Case FrameResponseParameterId.xAxial
                GetDataListFromID = External(subid).xAxial
            Case FrameResponseParameterId.yShearing
                GetDataListFromID = External(subid).yShearing
            Case FrameResponseParameterId.zShearing
                GetDataListFromID = External(subid).zShearing
            Case FrameResponseParameterId.xTorsional
                GetDataListFromID = External(subid).xTorsional
            Case FrameResponseParameterId.yBending
                GetDataListFromID = External(subid).yBending
            Case FrameResponseParameterId.zBending
                GetDataListFromID = External(subid).zBending
            ' From here on, the same six components are taken from ExternalForces instead of
            ' External, so that group must be allocated before these ids are requested.
            Case FrameResponseParameterId.ForcexAxial
                GetDataListFromID = ExternalForces(subid).xAxial
            Case FrameResponseParameterId.ForceyShearing
                GetDataListFromID = ExternalForces(subid).yShearing
            Case FrameResponseParameterId.ForcezShearing
                GetDataListFromID = ExternalForces(subid).zShearing
            Case FrameResponseParameterId.ForcexTorsional
                GetDataListFromID = ExternalForces(subid).xTorsional
            Case FrameResponseParameterId.ForceyBending
                GetDataListFromID = ExternalForces(subid).yBending
            Case FrameResponseParameterId.ForcezBending
                GetDataListFromID = ExternalForces(subid).zBending
        End Select
    End Function

#End Region

#Region "Membered parameters setting functions"
    ''' <summary>
    ''' Appends one step: gdl(0) goes to end 0 and gdl(1) to end 1. n is not read.
    ''' </summary>
    Public Sub AddAxialParameters(ByVal n As Integer, ByVal gdl() As Single)
        External(0).xAxial.Add(gdl(0))
        External(1).xAxial.Add(gdl(1))
    End Sub

    ''' <summary>
    ''' The nStep parameter shadows the inherited field, so the write goes to the step index passed
    ''' by the caller, not to the list size set in the constructor.
    ''' </summary>
    Public Sub SetAxialParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal nStep As Integer)
        External(0).xAxial.Data(nStep) = gdl(0)
        External(1).xAxial.Data(nStep) = gdl(1)
    End Sub

    ''' <summary>
    ''' For beam behaviours, gdl is laid out as end 0 yShearing, end 0 zBending, end 1 yShearing,
    ''' end 1 zBending, then the same four for the second plane (zShearing, yBending). The second
    ''' plane is used only when n &gt; 4: with n = 8, gdl(4) to gdl(7) are appended, and with n = 4
    ''' only the first plane is.
    ''' </summary>
    Public Sub AddFlexParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal behaviour As Integer)

        Select Case behaviour
            ' Axial-only frames supply four shear values in the order end 0 y, end 1 y, end 0 z,
            ' end 1 z. Zeros are appended to the bending lists so every component list gains one
            ' entry per step and the step indices stay aligned.
            Case CNT_AXIALONLY
                External(0).yShearing.Add(gdl(0))
                External(0).zBending.Add(0.0F)
                External(1).yShearing.Add(gdl(1))
                External(1).zBending.Add(0.0F)

                External(0).zShearing.Add(gdl(2))
                External(0).yBending.Add(0.0F)
                External(1).zShearing.Add(gdl(3))
                External(1).yBending.Add(0.0F)

            ' Behaviours 2 and 3 share this layout. The value of n, not the behaviour, decides
            ' whether the second-plane lists grow.
            Case CNT_BEAMSHEARDEFORMABLE, CNT_BEAMSHEARDEFORMABLEWITHWARPING
                External(0).yShearing.Add(gdl(0))
                External(0).zBending.Add(gdl(1))
                External(1).yShearing.Add(gdl(2))
                External(1).zBending.Add(gdl(3))

                If n > 4 Then
                    External(0).zShearing.Add(gdl(4))
                    External(0).yBending.Add(gdl(5))
                    External(1).zShearing.Add(gdl(6))
                    External(1).yBending.Add(gdl(7))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Takes no behaviour argument and always applies the beam layout of AddFlexParameters. nStep
    ''' is the caller's step index, shadowing the field.
    ''' </summary>
    Public Sub SetFlexParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal nStep As Integer)
        External(0).yShearing.Data(nStep) = gdl(0)
        External(0).zBending.Data(nStep) = gdl(1)
        External(1).yShearing.Data(nStep) = gdl(2)
        External(1).zBending.Data(nStep) = gdl(3)

        If n > 4 Then
            External(0).zShearing.Data(nStep) = gdl(4)
            External(0).yBending.Data(nStep) = gdl(5)
            External(1).zShearing.Data(nStep) = gdl(6)
            External(1).yBending.Data(nStep) = gdl(7)
        End If
    End Sub

    ''' <summary>
    ''' Appends one step to the in-plane components of segment i. gdl(0) is the shear and gdl(1) the
    ''' bending: the XY plane uses yShearing and zBending, the XZ plane uses zShearing and yBending.
    ''' Calls with i not below Internal.Length, or for a segment that was never allocated, do
    ''' nothing.
    ''' </summary>
    Public Sub AddInternalParameters(ByVal plane As FramePlaneEnum, ByVal gdl() As Single, ByVal i As Integer)
        If i < Internal.Length Then
            If Internal(i) Is Nothing = False Then
                Select Case plane
                    Case FramePlaneEnum.XYPlane
                        Internal(i).yShearing.Add(gdl(0))
                        Internal(i).zBending.Add(gdl(1))
                    Case FramePlaneEnum.XZPlane
                        Internal(i).zShearing.Add(gdl(0))
                        Internal(i).yBending.Add(gdl(1))
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the largest magnitude seen so far in slot 0, stored as an absolute value. For example,
    ''' with 3 stored, gdl(0) = -5 stores 5, and a later gdl(0) = 4 leaves 5 in place. Plane, range
    ''' and Nothing handling match AddInternalParameters.
    ''' </summary>
    Public Sub EnvelopeInternalParameters(ByVal plane As FramePlaneEnum, ByVal gdl() As Single, ByVal i As Integer)
        If i < Internal.Length Then
            If Internal(i) Is Nothing = False Then
                Select Case plane
                    Case FramePlaneEnum.XYPlane
                        If Math.Abs(Internal(i).yShearing.Data(0)) < Math.Abs(gdl(0)) Then
                            Internal(i).yShearing.Data(0) = Math.Abs(gdl(0))
                        End If
                        If Math.Abs(Internal(i).zBending.Data(0)) < Math.Abs(gdl(1)) Then
                            Internal(i).zBending.Data(0) = Math.Abs(gdl(1))
                        End If
                    Case FramePlaneEnum.XZPlane
                        If Math.Abs(Internal(i).zShearing.Data(0)) < Math.Abs(gdl(0)) Then
                            Internal(i).zShearing.Data(0) = Math.Abs(gdl(0))
                        End If
                        If Math.Abs(Internal(i).yBending.Data(0)) < Math.Abs(gdl(1)) Then
                            Internal(i).yBending.Data(0) = Math.Abs(gdl(1))
                        End If
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the Add and Envelope versions, this does no range or Nothing check, so segment i must
    ''' be allocated and hold at least nStep + 1 values.
    ''' </summary>
    Public Sub SetInternalParameters(ByVal plane As FramePlaneEnum, ByVal gdl() As Single, ByVal i As Integer, ByVal nStep As Integer)
        Select Case plane
            Case FramePlaneEnum.XYPlane
                Internal(i).yShearing.Data(nStep) = gdl(0)
                Internal(i).zBending.Data(nStep) = gdl(1)
            Case FramePlaneEnum.XZPlane
                Internal(i).zShearing.Data(nStep) = gdl(0)
                Internal(i).yBending.Data(nStep) = gdl(1)
        End Select

    End Sub

    ''' <summary>
    ''' Appends end 0 and end 1 axial forces from gdl(0) and gdl(1). The ExternalForces entries must
    ''' exist, for example after RewindExternalForces. n is not read.
    ''' </summary>
    Public Sub AddAxialForceParameters(ByVal n As Integer, ByVal gdl() As Single)
        ExternalForces(0).xAxial.Add(gdl(0))
        ExternalForces(1).xAxial.Add(gdl(1))
    End Sub

    ''' <summary>
    ''' Overwrites the axial force of both ends at the caller's step, which shadows the field nStep.
    ''' </summary>
    Public Sub SetAxialForceParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal nStep As Integer)
        ExternalForces(0).xAxial.Data(nStep) = gdl(0)
        ExternalForces(1).xAxial.Data(nStep) = gdl(1)
    End Sub

    ''' <summary>
    ''' Same gdl layout as the beam case of AddFlexParameters. After each shear Add, DataSign(0)
    ''' receives the sign of the value just appended, so after several steps it holds the sign of
    ''' the latest one. For example, appending -3 then 2 leaves DataSign(0) = 1.
    ''' </summary>
    Public Sub AddFlexForceParameters(ByVal n As Integer, ByVal gdl() As Single)
        ExternalForces(0).yShearing.Add(gdl(0))
        ExternalForces(0).yShearing.DataSign(0) = Math.Sign(gdl(0))
        ExternalForces(0).zBending.Add(gdl(1))
        ExternalForces(1).yShearing.Add(gdl(2))
        ExternalForces(1).yShearing.DataSign(0) = Math.Sign(gdl(2))
        ExternalForces(1).zBending.Add(gdl(3))
        If n > 4 Then
            ExternalForces(0).zShearing.Add(gdl(4))
            ExternalForces(0).zShearing.DataSign(0) = Math.Sign(gdl(4))
            ExternalForces(0).yBending.Add(gdl(5))
            ExternalForces(1).zShearing.Add(gdl(6))
            ExternalForces(1).zShearing.DataSign(0) = Math.Sign(gdl(6))
            ExternalForces(1).yBending.Add(gdl(7))
        End If
    End Sub

    ''' <summary>
    ''' Overwrites forces at the caller's step with the beam layout. DataSign is not updated here,
    ''' so it keeps whatever the Add or Envelope methods last stored.
    ''' </summary>
    Public Sub SetFlexForceParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal nStep As Integer)
        ExternalForces(0).yShearing.Data(nStep) = gdl(0)
        ExternalForces(0).zBending.Data(nStep) = gdl(1)
        ExternalForces(1).yShearing.Data(nStep) = gdl(2)
        ExternalForces(1).zBending.Data(nStep) = gdl(3)
        If n > 4 Then
            ExternalForces(0).zShearing.Data(nStep) = gdl(4)
            ExternalForces(0).yBending.Data(nStep) = gdl(5)
            ExternalForces(1).zShearing.Data(nStep) = gdl(6)
            ExternalForces(1).yBending.Data(nStep) = gdl(7)
        End If
    End Sub

    Public Sub AddInternalForceParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal i As Integer)

    End Sub

    ''' <summary>
    ''' Appending a new value resets the recorded envelope step for index i to 0.
    ''' </summary>
    Public Sub AddShear2Parameters(ByVal V As Single, ByVal i As Integer)
        Shear2(i).Add(V)
        Shear2MaxStep(i) = 0
    End Sub

    ''' <summary>
    ''' i here is the index that receives the value. The Both methods pass i + 1, the index after
    ''' the segment whose shear was given.
    ''' </summary>
    Public Sub AddShear2leftParameters(ByVal V As Single, ByVal i As Integer)
        Shear2left(i).Add(V)
    End Sub

    ''' <summary>
    ''' Overwrites one step of Shear2(i). The list must already hold nStep + 1 values.
    ''' </summary>
    Public Sub SetShear2Parameters(ByVal V As Single, ByVal i As Integer, ByVal nStep As Integer)
        Shear2(i).Data(nStep) = V
    End Sub

    Public Sub SetShear2leftParameters(ByVal V As Single, ByVal i As Integer, ByVal nStep As Integer)
        Shear2left(i).Data(nStep) = V
    End Sub

    ''' <summary>
    ''' Shear3 exists only for behaviour CNT_BEAMSHEARDEFORMABLEWITHWARPING. For other behaviours
    ''' this call meets a Nothing array.
    ''' </summary>
    Public Sub AddShear3Parameters(ByVal V As Single, ByVal i As Integer)
        Shear3(i).Add(V)
        Shear3MaxStep(i) = 0
    End Sub

    Public Sub AddShear3leftParameters(ByVal V As Single, ByVal i As Integer)
        Shear3left(i).Add(V)
    End Sub

    Public Sub SetShear3Parameters(ByVal V As Single, ByVal i As Integer, ByVal nStep As Integer)
        Shear3(i).Data(nStep) = V
    End Sub

    Public Sub SetShear3leftParameters(ByVal V As Single, ByVal i As Integer, ByVal nStep As Integer)
        Shear3left(i).Data(nStep) = V
    End Sub

    ''' <summary>
    ''' With interaction, stores V at index i and V + q * SegLen(i) at index i + 1 of the left list.
    ''' For example, V = -4, q = 1.5 and SegLen = 2 store -1 at i + 1. Without interaction only
    ''' Shear2(i) is written and SegLen is not read.
    ''' </summary>
    Public Sub SetShear2BothParameters(ByVal V As Single, ByVal i As Integer, ByVal nStep As Integer, ByVal q As Single)
        If CType(Owner, Frame).GetInteraction() = True Then
            Dim seglen As Single = CType(Owner, Frame).SegLen(i)
            Call SetShear2Parameters(V, i, nStep)
            Call SetShear2leftParameters(V + q * seglen, i + 1, nStep)
        Else
            Call SetShear2Parameters(V, i, nStep)
        End If
    End Sub

    ''' <summary>
    ''' Called once per segment and step, this grows Shear2(i) and Shear2left(i + 1) by one value
    ''' each. Shear2left(0) is not written by this method.
    ''' </summary>
    Public Sub AddShear2BothParameters(ByVal V As Single, ByVal i As Integer, ByVal q As Single)
        If CType(Owner, Frame).GetInteraction() = True Then
            Dim seglen As Single = CType(Owner, Frame).SegLen(i)
            Call AddShear2Parameters(V, i)
            ' Here the left-side value is V plus q times the segment length. With the same
            ' numbers, V = 10, q = 2 and SegLen = 3, the value is 16.
            Call AddShear2leftParameters(V + q * seglen, i + 1)
        Else
            Call AddShear2Parameters(V, i)
        End If
    End Sub
    ''' <summary>
    ''' Same rule as SetShear2BothParameters, applied to the second-plane lists. It therefore relies
    ''' on behaviour 3, and on interaction for the left part.
    ''' </summary>
    Public Sub SetShear3BothParameters(ByVal V As Single, ByVal i As Integer, ByVal nStep As Integer, ByVal q As Single)
        If CType(Owner, Frame).GetInteraction() = True Then
            Dim seglen As Single = CType(Owner, Frame).SegLen(i)
            Call SetShear3Parameters(V, i, nStep)
            Call SetShear3leftParameters(V + q * seglen, i + 1, nStep)
        Else
            Call SetShear3Parameters(V, i, nStep)
        End If
    End Sub

    ''' <summary>
    ''' Appends V to Shear3(i) and, with interaction, V + q * SegLen(i) to Shear3left(i + 1). For
    ''' example, V = 6, q = -1 and SegLen = 4 append 2.
    ''' </summary>
    Public Sub AddShear3BothParameters(ByVal V As Single, ByVal i As Integer, ByVal q As Single)
        If CType(Owner, Frame).GetInteraction() = True Then
            Dim seglen As Single = CType(Owner, Frame).SegLen(i)
            Call AddShear3Parameters(V, i)
            Call AddShear3leftParameters(V + q * seglen, i + 1)
        Else
            Call AddShear3Parameters(V, i)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the absolute maximum in slot 0 and records the step that produced it. For example,
    ''' with 5 stored, V = -8 at stp = 12 stores 8 and sets Shear2MaxStep(seg) to 12, while V = 7
    ''' changes nothing. A tie does not replace the stored step.
    ''' </summary>
    Public Sub EnvelopeShear2Parameters(ByVal V As Single, ByVal seg As Integer, ByVal stp As Integer)
        If Math.Abs(Shear2(seg).Data(0)) < Math.Abs(V) Then
            Shear2(seg).Data(0) = Math.Abs(V)
            Shear2MaxStep(seg) = stp
        End If
    End Sub

    ''' <summary>
    ''' Absolute-maximum envelope for the left shear at index i. No step is recorded for the left
    ''' lists.
    ''' </summary>
    Public Sub EnvelopeShear2leftParameters(ByVal V As Single, ByVal i As Integer)
        If Math.Abs(Shear2left(i).Data(0)) < Math.Abs(V) Then
            Shear2left(i).Data(0) = Math.Abs(V)
        End If
    End Sub

    ''' <summary>
    ''' Second-plane counterpart of EnvelopeShear2Parameters, updating Shear3 and Shear3MaxStep for
    ''' behaviour 3 frames.
    ''' </summary>
    Public Sub EnvelopeShear3Parameters(ByVal V As Single, ByVal seg As Integer, ByVal stp As Integer)
        If Math.Abs(Shear3(seg).Data(0)) < Math.Abs(V) Then
            Shear3(seg).Data(0) = Math.Abs(V)
            Shear3MaxStep(seg) = stp
        End If
    End Sub

    ''' <summary>
    ''' Absolute-maximum envelope for Shear3left(i). Like the left list itself, it needs behaviour 3
    ''' with interaction.
    ''' </summary>
    Public Sub EnvelopeShear3leftParameters(ByVal V As Single, ByVal i As Integer)
        If Math.Abs(Shear3left(i).Data(0)) < Math.Abs(V) Then
            Shear3left(i).Data(0) = Math.Abs(V)
        End If
    End Sub

    ''' <summary>
    ''' The comparison is on magnitudes, but gdl is stored as given, so a winning negative value
    ''' stays negative. For example, with 2 stored, gdl(0) = -7 makes slot 0 hold -7.
    ''' </summary>
    Public Sub EnvelopeAxialForceParameters(ByVal n As Integer, ByVal gdl() As Single)
        If Math.Abs(ExternalForces(0).xAxial.Data(0)) < Math.Abs(gdl(0)) Then
            ExternalForces(0).xAxial.Data(0) = gdl(0)
        End If
        If Math.Abs(ExternalForces(1).xAxial.Data(0)) < Math.Abs(gdl(1)) Then
            ExternalForces(1).xAxial.Data(0) = gdl(1)
        End If
    End Sub
    ''' <summary>
    ''' The axial displacement envelope stores absolute values. For example, with 2 stored, gdl(0) =
    ''' -7 makes slot 0 hold 7.
    ''' </summary>
    Public Sub EnvelopeAxialParameters(ByVal n As Integer, ByVal gdl() As Single)
        If Math.Abs(External(0).xAxial.Data(0)) < Math.Abs(gdl(0)) Then
            External(0).xAxial.Data(0) = Math.Abs(gdl(0))
        End If
        If Math.Abs(External(1).xAxial.Data(0)) < Math.Abs(gdl(1)) Then
            External(1).xAxial.Data(0) = Math.Abs(gdl(1))
        End If
    End Sub
    ''' <summary>
    ''' Same gdl layout as AddFlexForceParameters. Each shear slot stores the absolute maximum, and
    ''' DataSign(0) keeps the sign of the value that set it. Bending maxima are stored without a
    ''' sign.
    ''' </summary>
    Public Sub EnvelopeFlexForceParameters(ByVal n As Integer, ByVal gdl() As Single)
        If Math.Abs(ExternalForces(0).yShearing.Data(0)) < Math.Abs(gdl(0)) Then
            ExternalForces(0).yShearing.Data(0) = Math.Abs(gdl(0))
            ExternalForces(0).yShearing.DataSign(0) = Math.Sign(gdl(0))
        End If
        If Math.Abs(ExternalForces(0).zBending.Data(0)) < Math.Abs(gdl(1)) Then
            ExternalForces(0).zBending.Data(0) = Math.Abs(gdl(1))
        End If
        If Math.Abs(ExternalForces(1).yShearing.Data(0)) < Math.Abs(gdl(2)) Then
            ExternalForces(1).yShearing.Data(0) = Math.Abs(gdl(2))
            ExternalForces(1).yShearing.DataSign(0) = Math.Sign(gdl(2))
        End If
        If Math.Abs(ExternalForces(1).zBending.Data(0)) < Math.Abs(gdl(3)) Then
            ExternalForces(1).zBending.Data(0) = Math.Abs(gdl(3))
        End If
        If n > 4 Then
            If Math.Abs(ExternalForces(0).zShearing.Data(0)) < Math.Abs(gdl(4)) Then
                ExternalForces(0).zShearing.Data(0) = Math.Abs(gdl(4))
                ExternalForces(0).zShearing.DataSign(0) = Math.Sign(gdl(4))
            End If
            If Math.Abs(ExternalForces(0).yBending.Data(0)) < Math.Abs(gdl(5)) Then
                ExternalForces(0).yBending.Data(0) = Math.Abs(gdl(5))
            End If
            If Math.Abs(ExternalForces(1).zShearing.Data(0)) < Math.Abs(gdl(6)) Then
                ExternalForces(1).zShearing.Data(0) = Math.Abs(gdl(6))
                ExternalForces(1).zShearing.DataSign(0) = Math.Sign(gdl(6))
            End If
            If Math.Abs(ExternalForces(1).yBending.Data(0)) < Math.Abs(gdl(7)) Then
                ExternalForces(1).yBending.Data(0) = Math.Abs(gdl(7))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The gdl layout follows the behaviour, as in AddFlexParameters. Shear maxima keep their sign
    ''' in DataSign(0), while bending maxima are stored only as magnitudes.
    ''' </summary>
    Public Sub EnvelopeFlexParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal behaviour As Integer)

        Select Case behaviour
            ' Axial-only frames send shear values only: gdl(0) and gdl(1) are the y shear of ends
            ' 0 and 1, and gdl(2) and gdl(3) are the z shear. The bending envelopes are not
            ' touched.
            Case CNT_AXIALONLY
                If Math.Abs(External(0).yShearing.Data(0)) < Math.Abs(gdl(0)) Then
                    External(0).yShearing.Data(0) = Math.Abs(gdl(0))
                    External(0).yShearing.DataSign(0) = Math.Sign(gdl(0))
                End If

                If Math.Abs(External(1).yShearing.Data(0)) < Math.Abs(gdl(1)) Then
                    External(1).yShearing.Data(0) = Math.Abs(gdl(1))
                    External(1).yShearing.DataSign(0) = Math.Sign(gdl(1))
                End If

                If Math.Abs(External(0).zShearing.Data(0)) < Math.Abs(gdl(2)) Then
                    External(0).zShearing.Data(0) = Math.Abs(gdl(2))
                    External(0).zShearing.DataSign(0) = Math.Sign(gdl(2))
                End If

                If Math.Abs(External(1).zShearing.Data(0)) < Math.Abs(gdl(3)) Then
                    External(1).zShearing.Data(0) = Math.Abs(gdl(3))
                    External(1).zShearing.DataSign(0) = Math.Sign(gdl(3))
                End If

            ' For beams, the second-plane envelope runs only when n > 4, matching the Add and Set
            ' methods.
            Case CNT_BEAMSHEARDEFORMABLE, CNT_BEAMSHEARDEFORMABLEWITHWARPING

                If Math.Abs(External(0).yShearing.Data(0)) < Math.Abs(gdl(0)) Then
                    External(0).yShearing.Data(0) = Math.Abs(gdl(0))
                    External(0).yShearing.DataSign(0) = Math.Sign(gdl(0))
                End If

                If Math.Abs(External(0).zBending.Data(0)) < Math.Abs(gdl(1)) Then
                    External(0).zBending.Data(0) = Math.Abs(gdl(1))
                End If

                If Math.Abs(External(1).yShearing.Data(0)) < Math.Abs(gdl(2)) Then
                    External(1).yShearing.Data(0) = Math.Abs(gdl(2))
                    External(1).yShearing.DataSign(0) = Math.Sign(gdl(2))
                End If

                If Math.Abs(External(1).zBending.Data(0)) < Math.Abs(gdl(3)) Then
                    External(1).zBending.Data(0) = Math.Abs(gdl(3))
                End If

                If n > 4 Then
                    If Math.Abs(External(0).zShearing.Data(0)) < Math.Abs(gdl(4)) Then
                        External(0).zShearing.Data(0) = Math.Abs(gdl(4))
                        External(0).zShearing.DataSign(0) = Math.Sign(gdl(4))
                    End If

                    If Math.Abs(External(0).yBending.Data(0)) < Math.Abs(gdl(5)) Then
                        External(0).yBending.Data(0) = Math.Abs(gdl(5))
                    End If

                    If Math.Abs(External(1).zShearing.Data(0)) < Math.Abs(gdl(6)) Then
                        External(1).zShearing.Data(0) = Math.Abs(gdl(6))
                        External(1).zShearing.DataSign(0) = Math.Sign(gdl(6))
                    End If

                    If Math.Abs(External(1).yBending.Data(0)) < Math.Abs(gdl(7)) Then
                        External(1).yBending.Data(0) = Math.Abs(gdl(7))
                    End If
                End If
        End Select
    End Sub

    Public Sub EnvelopeInternalForceParameters(ByVal n As Integer, ByVal gdl() As Single, ByVal i As Integer)

    End Sub
#End Region


    ''' <summary>
    ''' Returns slot 0 of the end-force lists, which is the envelope value once the Envelope methods
    ''' have run. i = 0 selects end 0 and any other value selects end 1. ExternalForces must be
    ''' allocated with at least one value in each list read.
    ''' </summary>
    Public Function GetNodeForce(ByVal i As Integer) As Vector3F
        GetNodeForce = New Vector3F

        If i = 0 Then
            GetNodeForce.x = ExternalForces(0).xAxial.Data(0)
            GetNodeForce.y = ExternalForces(0).yShearing.Data(0)
            GetNodeForce.z = ExternalForces(0).zShearing.Data(0)
        Else
            GetNodeForce.x = ExternalForces(1).xAxial.Data(0)
            GetNodeForce.y = ExternalForces(1).yShearing.Data(0)
            GetNodeForce.z = ExternalForces(1).zShearing.Data(0)
        End If

    End Function


    ''' <summary>
    ''' Builds the vector from xTorsional, yBending and zBending of the chosen end, in slot 0. The
    ''' choice of end follows the same rule as GetNodeForce.
    ''' </summary>
    Public Function GetNodeBending(ByVal i As Integer) As Vector3F
        GetNodeBending = New Vector3F

        If i = 0 Then
            GetNodeBending.x = ExternalForces(0).xTorsional.Data(0)
            GetNodeBending.y = ExternalForces(0).yBending.Data(0)
            GetNodeBending.z = ExternalForces(0).zBending.Data(0)
        Else
            GetNodeBending.x = ExternalForces(1).xTorsional.Data(0)
            GetNodeBending.y = ExternalForces(1).yBending.Data(0)
            GetNodeBending.z = ExternalForces(1).zBending.Data(0)
        End If

    End Function

    ''' <summary>
    ''' Returns the same three components from the same slot and end as GetNodeBending, so both
    ''' functions yield equal vectors for the same i.
    ''' </summary>
    Public Function GetNodeMoment(ByVal i As Integer) As Vector3F
        GetNodeMoment = New Vector3F

        If i = 0 Then
            GetNodeMoment.x = ExternalForces(0).xTorsional.Data(0)
            GetNodeMoment.y = ExternalForces(0).yBending.Data(0)
            GetNodeMoment.z = ExternalForces(0).zBending.Data(0)
        Else
            GetNodeMoment.x = ExternalForces(1).xTorsional.Data(0)
            GetNodeMoment.y = ExternalForces(1).yBending.Data(0)
            GetNodeMoment.z = ExternalForces(1).zBending.Data(0)
        End If

    End Function

End Class
