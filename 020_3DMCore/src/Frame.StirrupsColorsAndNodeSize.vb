' Collects frame-level helpers for stirrup lookup, display colours, mapping positions along the
' frame onto its geometry mesh, writing section assignments to a data buffer, picking the section
' at a point, node sizes, parameter counts and the shear length Lv. Most methods look first at
' data held on GeometryFrame, such as custom reinforcement, mesh entries, segment sections and
' node intervals. When that data is absent they fall back to the frame's own section or Format.
' Positions are handled either as lengths from 0 to Len or as fractions from 0 to 1, and
' ChopAndConvert moves geometry-frame intervals into this frame's 0 to Len range before they are
' compared. SetNodeSize clears NodeSize and then lets coreSetNodeSize grow each end's value from
' the frames that share a computational node with it.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Math
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.FileUtilities
Imports BaseLyr.BaseMain
Imports lang3dm
Imports ThemeManagementUI.ShowMessage
Imports System.Diagnostics.Debug
Imports _3DMCore.Frame

Partial Public Class Frame
    Inherits WallElement

    ''' <summary>
    ''' Returns the stirrup set at position index. Custom reinforcement on the geometry frame takes
    ''' priority; otherwise the set comes from the frame's own section. With no sets, or with index
    ''' not below the count, the result is Nothing, so index 2 with two sets gives Nothing.
    ''' </summary>
    Public Function GetCustomStirrupSet(ByVal index As Integer, ByVal xG As Single) As SectionShapeStirrupSet


        ' The index bound is tested against the stirrup sets of the first custom reinforcement
        ' entry, while the set returned on the next line belongs to the entry that FindAbscissaG
        ' selects for xG.
        If (Me.GeometryFrame IsNot Nothing) AndAlso
   (Not (Me.GeometryFrame.StirrupCustomReinforcement Is Nothing)) AndAlso
   (Me.GeometryFrame.StirrupCustomReinforcement.Count > 0) AndAlso
   (Me.GeometryFrame.StirrupCustomReinforcement.StirrupCustomReinforcementCollection(0).StirrupSets IsNot Nothing) AndAlso
   Me.GeometryFrame.StirrupCustomReinforcement.StirrupCustomReinforcementCollection(0).StirrupSets.Count > index Then
            GetCustomStirrupSet = Me.GeometryFrame.StirrupCustomReinforcement.FindAbscissaG(xG).StirrupSets.SectionShapeStirrupSetCollection(index)
        Else
            If (GetSection.StirrupSets Is Nothing) Then
                GetCustomStirrupSet = Nothing
            ElseIf (Me.GetSection.StirrupSets.Count <= index) Then
                GetCustomStirrupSet = Nothing
            Else
                GetCustomStirrupSet = GetSection.StirrupSets.SectionShapeStirrupSetCollection(index)
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns True as soon as any stirrup set has StirrupYes. When custom reinforcement entries
    ''' exist, only their sets are searched and the section's own sets are not looked at.
    ''' </summary>
    Public Function SomeStirrupYes() As Boolean


        If (Me.GeometryFrame IsNot Nothing) AndAlso
         (Not (Me.GeometryFrame.StirrupCustomReinforcement Is Nothing)) AndAlso
         (Me.GeometryFrame.StirrupCustomReinforcement.Count > 0) Then
            For Each fc As StirrupCustomReinforcement In Me.GeometryFrame.StirrupCustomReinforcement
                ' A custom entry with no stirrup set collection is skipped rather than ending the
                ' search.
                If fc.StirrupSets IsNot Nothing Then
                    For Each ss As SectionShapeStirrupSet In fc.StirrupSets
                        If ss.StirrupYes Then Return True
                    Next
                End If
            Next
            Return False
        Else
            If (GetSection.StirrupSets Is Nothing) Then
                Return False
            ElseIf (Me.GetSection.StirrupSets.Count = 0) Then
                Return False
            Else
                For Each ss As SectionShapeStirrupSet In GetSection.StirrupSets
                    If ss.StirrupYes Then Return True
                Next

                Return False
            End If
        End If


    End Function

    ''' <summary>
    ''' Picks the colour by frame type when frame colouring is on, and Gray when it is off. A
    ''' FrameType outside the four listed cases, or an exception caught below, leaves the function
    ''' without a Return, so it yields the default Color value.
    ''' </summary>
    Public Overrides Function GetDefaultColor() As System.Drawing.Color

        Try

            If model.ViewOptions.ColorFrames Then

                If Format IsNot Nothing Then
                    Select Case Format.FrameType

                        Case FrameTemplate.FrameTypeEnum.Tie
                            Return model.ColorFrame1D

                        Case FrameTemplate.FrameTypeEnum.Beam2D
                            Return model.ColorFrame2D

                        Case FrameTemplate.FrameTypeEnum.Beam3D
                            Return model.ColorFrame3D

                        Case FrameTemplate.FrameTypeEnum.Column
                            Return model.ColorFrameColumn

                    End Select
                Else
                    ' With no Format there is no frame type to test, so the 2D frame colour is
                    ' used.
                    Return model.ColorFrame2D
                End If
            Else
                Return Color.Gray
            End If

        Catch ex As Exception


        End Try

    End Function

    ''' <summary>
    ''' Uses the Format's own colour when colouring is on, White when no Format is set, and Gray
    ''' when colouring is off.
    ''' </summary>
    Public Overrides Function GetFormatColor() As System.Drawing.Color

        If model.ViewOptions.ColorFrames Then

            If Format Is Nothing Then
                Return System.Drawing.Color.White
            Else
                Return Format.MyColor
            End If
        Else
            Return Color.Gray
        End If

    End Function

    ''' <summary>
    ''' Follows the same rule as GetFormatColor, but reads the colour from the assigned Load.
    ''' </summary>
    Public Overrides Function GetLoadColor() As System.Drawing.Color
        If model.ViewOptions.ColorFrames Then
            If Load Is Nothing Then
                Return System.Drawing.Color.White
            Else
                Return Load.MyColor
            End If
        Else
            Return Color.Gray
        End If

    End Function

    ''' <summary>
    ''' Maps a distance x along this frame (0 to Len) onto the y coordinate of the matching geometry
    ''' mesh entry by linear interpolation between p0.y and p1.y. For example, p0.y = 100, p1.y =
    ''' 400, Len = 300 and x = 150 give 100 + 150·300/300 = 250. If no mesh entry refers to this
    ''' frame, the loop ends and the function returns 0.
    ''' </summary>
    Public Function GeometryAbscissa(ByVal x As Single) As Single
        If GeometryFrame Is Nothing Then
            Return 0.0F
        Else
            If GeometryFrame.Mesh Is Nothing Then Return 0.0F
            For Each mf As TDBMeshFrame In GeometryFrame.Mesh
                If mf.Frame Is Me Then
                    Dim yA As Single = mf.p0.y
                    Dim yB As Single = mf.p1.y

                    Return yA + (x * (yB - yA) / Len)
                End If
            Next

        End If

    End Function
    ''' <summary>
    ''' Does the same interpolation as GeometryAbscissa but measures from p0.y. With the same
    ''' numbers it returns 150 instead of 250.
    ''' </summary>
    Public Function GeometryAbscissaRelative(ByVal x As Single) As Single
        If GeometryFrame Is Nothing Then
            Return 0.0F
        Else
            If GeometryFrame.Mesh Is Nothing Then Return 0.0F
            For Each mf As TDBMeshFrame In GeometryFrame.Mesh
                If mf.Frame Is Me Then
                    Dim yA As Single = 0.0F
                    Dim yB As Single = mf.p1.y - mf.p0.y

                    Return yA + (x * (yB - yA) / Len)
                End If
            Next

        End If

    End Function
    ''' <summary>
    ''' Turns the Plumbing value into localised text. Any value not listed falls to a single shared
    ''' message.
    ''' </summary>
    Public Function GetPlumbingString() As String
        Select Case Plumbing
            Case TDBDrawingTool.PlumbingType.DownLeft : Return Language.GetFromDictionary("Frame", "Frame_Msg159")
            Case TDBDrawingTool.PlumbingType.DownMid : Return Language.GetFromDictionary("Frame", "Frame_Msg160")
            Case TDBDrawingTool.PlumbingType.DownRight : Return Language.GetFromDictionary("Frame", "Frame_Msg161")
            Case TDBDrawingTool.PlumbingType.UpLeft : Return Language.GetFromDictionary("Frame", "Frame_Msg162")
            Case TDBDrawingTool.PlumbingType.UpMid : Return Language.GetFromDictionary("Frame", "Frame_Msg163")
            Case TDBDrawingTool.PlumbingType.UpRight : Return Language.GetFromDictionary("Frame", "Frame_Msg164")
            Case TDBDrawingTool.PlumbingType.ColCentre : Return Language.GetFromDictionary("Frame", "Frame_Msg165")
            Case TDBDrawingTool.PlumbingType.MidLeft : Return Language.GetFromDictionary("Frame", "Frame_Msg166")
            Case TDBDrawingTool.PlumbingType.MidRight : Return Language.GetFromDictionary("Frame", "Frame_Msg167")
            Case Else : Return Language.GetFromDictionary("Frame", "Frame_Msg168")
        End Select
    End Function

    Public Property SectionOrientation() As SectionOrientationEnum
        Get
            SectionOrientation = SectionOrientation_
        End Get
        Set(ByVal Value As SectionOrientationEnum)
            SectionOrientation_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends one AddSection block to buffer for each segment-generated section that covers this
    ''' frame, each with a length share "Asc". It returns False when there is nothing to write, or
    ''' when the frame's mesh range has zero length.
    ''' </summary>
    Public Function FindSegmentGeneratedSections(ByRef buffer As String) As Boolean

        If Me.GeometryFrame Is Nothing Then Return False
        If Me.GeometryFrame.SegmentGeneratedSections Is Nothing OrElse
       Me.GeometryFrame.SegmentGeneratedSections.Count = 0 Then

            Return False
        End If

        Dim Section As Section
        Dim strSec As String
        If Me.GeometryFrame.SegmentGeneratedSections.Count = 1 Then

            'There is only one section transversing the entire frame
            Section = Me.GeometryFrame.SegmentGeneratedSections.PastableFormatCollection(0)
            ' A single section gets Asc 1.0 without the mesh being looked at.
            strSec = GetSectionSpecificName(Section)

            DataFileBracketOpen(buffer, "AddSection")
            DataFileAssign(buffer, "Section", strSec, False)
            DataFileAssign(buffer, "Asc", 1.0F)
            DataFileBracketClose(buffer)
            ' The single block covers the whole frame, so the function succeeds here.
            Return True
        End If

        'Abscissa of mesh frame in Frame reference (0 - L)
        'trying to avoid 0 and 1 overlapping values
        Dim abs0 As Single
        ' abs0 and abs1 start at zero and keep the values of the matched mesh entry after the
        ' loop. If no mesh entry refers to this frame, both stay zero and the check after the loop
        ' fails.
        Dim abs1 As Single
        Dim segLen As Single
        ' Only the first mesh entry that belongs to this frame is used, because of the Exit For
        ' below.
        For i As Integer = 0 To Me.GeometryFrame.Mesh.Count - 1
            If Me.GeometryFrame.Mesh(i).Frame Is Me Then

                With Me.GeometryFrame.Mesh(i)
                    abs0 = .Abscissa(0)
                    abs1 = .Abscissa(1)

                    For Each Section In Me.GeometryFrame.SegmentGeneratedSections

                        If Section.IsInSegment(abs0, abs1) Then
                            ' The share is measured from abs0 to the nearer of the mesh end and
                            ' the section end. For example, abs0 = 0, abs1 = 300 and SegmentEnd =
                            ' 120 give segLen = 120, which with Len = 300 is written as Asc 0.4.
                            segLen = Math.Min(abs1, Section.SegmentEnd) - abs0
                            strSec = GetSectionSpecificName(Section)

                            DataFileBracketOpen(buffer, "AddSection")
                            DataFileAssign(buffer, "Section", strSec, False)
                            ' The last section in the collection is always written with Asc "1",
                            ' as text, instead of the computed share.
                            If Section Is Me.GeometryFrame.SegmentGeneratedSections.PastableFormatCollection(Me.GeometryFrame.SegmentGeneratedSections.Count - 1) Then
                                DataFileAssign(buffer, "Asc", "1", False)
                            Else
                                DataFileAssign(buffer, "Asc", segLen / Len)
                            End If
                            DataFileBracketClose(buffer)
                        End If
                    Next
                End With
                Exit For
            End If
        Next

        ' Equal abscissae mean a mesh range of zero length or no matching mesh entry. The user is
        ' shown a message and the caller gets False.
        If abs0 = abs1 Then
            ShowMsg(Language.GetFromDictionary("Frame", "Frame_Msg171"), , "3DMacro")

            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Chooses which version name of Section to use. Sections that need nonlinear elements take the
    ''' PMM-with-interaction name or the no-interaction name, depending on GetNMInteraction; all
    ''' other sections take the linear name.
    ''' </summary>
    Public Function GetSectionSpecificName(ByVal Section As Section) As String
        If Section.NeedsNonLinear Then  'Sections with 3rd LVL need Nonlinear Elements

            If Me.GetNMInteraction = FrameTemplate.NMInteractionType.PMM Then 'PMM with interaction
                Return Section.GetSectionVersionName(Section.SectionVersionEnum.PMMInteraction)
            Else 'PMM without interaction
                Return Section.GetSectionVersionName(Section.SectionVersionEnum.NoIntercation)
            End If

        Else
            Return Section.GetSectionVersionName(Section.SectionVersionEnum.Linear)

        End If
    End Function
    Public Property nSegment() As Integer
        Get
            nSegment = nSegment_
        End Get
        Set(ByVal Value As Integer)
            nSegment_ = Value
        End Set
    End Property

    ''' <summary>
    ''' Divides the frame using the smaller side of the section's bounding box. A section spanning
    ''' 30 in x and 50 in y calls Divide(30).
    ''' </summary>
    Public Sub UpdateDivisions()
        Dim Sec As Section = GetSection()
        Dim H As Single = Sec.GetMaxY - Sec.GetMinY
        Dim b As Single = Sec.GetMaxX - Sec.GetMinX

        Me.Divide(Math.Min(H, b))
    End Sub


    ''' <summary>
    ''' Chooses the diagram type to draw on surface rw. It compares how closely the surface normal
    ''' lines up with the frame's local Y axis and with its local Z axis, both converted to global.
    ''' A null surface or an unlisted diagram choice returns -1.
    ''' </summary>
    Public Function GetDiagramInPlaneType(ByVal rw As Surface, ByVal DiagramChoice As DiagramChoiceItem.DiagramTypeEnum) As FrameDiagramType
        If rw Is Nothing Then Return (-1)

        'Individua il parametro del diagramma frame sulla base :
        '-	del tipo di diagramma
        '-	del piano che lo contiene

        Dim YK As Vector3F = GetReferenceSystem.ConvertDispToGlobal(New Vector3F(0.0F, 1.0F, 0.0F)) 'filo fisso
        Dim ZK As Vector3F = GetReferenceSystem.ConvertDispToGlobal(New Vector3F(0.0F, 0.0F, 1.0F))

        'Versore normale al piano
        Dim ZP As Vector3F = rw.GetReferenceSystem.DirZ

        ' For example, with the normal ZP = (0,0,1), YK = (0,1,0) and ZK = (0,0,1), prodk = 0 and
        ' prodj = 1, so the first set of diagram types is chosen.
        Dim prodk As Single = Abs(ZP.ScalarProduct(YK))
        Dim prodj As Single = Abs(ZP.ScalarProduct(ZK))

        ' When the two projections are equal, the second branch is taken.
        If prodk < prodj Then 'La parete è normale alla trave

            Select Case DiagramChoice
                Case DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement : Return FrameDiagramType.Traslazione

                Case DiagramChoiceItem.DiagramTypeEnum.FrameForce : Return FrameDiagramType.ForzaAssiale

                Case DiagramChoiceItem.DiagramTypeEnum.FrameMoment : Return FrameDiagramType.MomentoPlanare

                Case DiagramChoiceItem.DiagramTypeEnum.FrameRotation : Return FrameDiagramType.RotazioneStraordinaria

                Case Else : Return (-1)
            End Select

        Else 'Wall parallela
            Select Case DiagramChoice
                Case DiagramChoiceItem.DiagramTypeEnum.FrameDisplacement : Return FrameDiagramType.SpostamentoVerticale

                Case DiagramChoiceItem.DiagramTypeEnum.FrameForce : Return FrameDiagramType.TaglioInPiano

                Case DiagramChoiceItem.DiagramTypeEnum.FrameMoment : Return FrameDiagramType.MomentoEsterno

                Case DiagramChoiceItem.DiagramTypeEnum.FrameRotation : Return FrameDiagramType.RotazioneOrdinaria

                Case Else : Return (-1)
            End Select
        End If
    End Function
    ''' <summary>
    ''' Recounts the spring and internal parameter totals from scratch, so calling it again does not
    ''' add to earlier results.
    ''' </summary>
    Public Sub ComputeTotalParameters()

        TotalSpringParameters = 0
        TotalSpringCount = 0
        Dim SC As SpringCollection
        ' Spring types are numbered from 1 to NumberOfSpringTypes. Each spring adds GetNParam + 2,
        ' so two springs with 3 parameters each add 10.
        For S As Integer = 1 To Model.SpringType.NumberOfSpringTypes
            SC = GetSpringsOfType(CType(S, Model.SpringType))
            If SC IsNot Nothing Then
                TotalSpringCount += SC.Count
                For j As Integer = 0 To SC.Count - 1
                    ' Spring types whose collection is Nothing add nothing to either total.
                    TotalSpringParameters += SC.SpringCollection(j).GetNParam + 2
                Next
            End If
        Next

        'NODO = axial + bending
        NParam(AxialParameters, FlexParameters, InternalParameters)

        'FRAME = (axial + bending)(nSegments-1) + shears(nsegments)
        TotalInternalParameters = ((nSegment - 1) * InternalParameters)

        ' There is one shear parameter per segment, and twice that when GetBehaviour is 3. With
        ' nSegment = 4 and InternalParameters = 3, TotalInternalParameters is 9 and the shear
        ' total is 4, or 8 for behaviour 3.
        TotalShearParameters = nSegment
        If GetBehaviour() = 3 Then TotalShearParameters += nSegment

    End Sub

    ''' <summary>
    ''' When both nodes have the same z, Node(1) is returned.
    ''' </summary>
    Public Function GetUpperNode() As Node
        'Return the Frame Node with higher elevation
        If Node(0).z > Node(1).z Then
            Return Node(0)
        Else
            Return Node(1)
        End If
    End Function
    ''' <summary>
    ''' Follows the same tie rule as GetUpperNode and returns 1 when the elevations are equal.
    ''' </summary>
    Public Function GetUpperNodeIndex() As Integer
        'Return the Frame Node Index with higher elevation
        If Node(0).z > Node(1).z Then
            Return 0
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Builds a searchable text made of "; "-separated parts: end node ids, then computational node
    ''' ids when both exist, then behaviour followed by "D", then the interaction text, the column
    ''' text and the format name.
    ''' </summary>
    Public Overrides Function GetSearchKeys() As String
        Dim output As String = Language.GetFromDictionary("Frame", "Frame_Msg172") & Trim(Str(Node(0).Id)) & Language.GetFromDictionary("Frame", "Frame_Msg173") & Trim(Str(Node(1).Id)) & "; "
        If ComputationalNode IsNot Nothing Then
            If ComputationalNode(0) IsNot Nothing AndAlso ComputationalNode(1) IsNot Nothing Then
                output = output & Language.GetFromDictionary("Frame", "Frame_Msg174") & Trim(Str(ComputationalNode(0).Id)) & Language.GetFromDictionary("Frame", "Frame_Msg175") & Trim(Str(ComputationalNode(1).Id)) & "; "
            End If
        End If

        output = output & Language.GetFromDictionary("Frame", "Frame_Msg176") & Trim(Str(GetBehaviour())) & "D; "

        If GetInteraction() Then
            output = output & Language.GetFromDictionary("Frame", "Frame_Msg177")
        Else
            output = output & Language.GetFromDictionary("Frame", "Frame_Msg178")
        End If

        If Me.Column Then
            output = output & Language.GetFromDictionary("Frame", "Frame_Msg179")
        End If

        If Format IsNot Nothing Then
            output = output & " formato " & Format.Name & "; "
        End If

        Return output
    End Function
    Public Property AutoPositioning() As Boolean
        Get
            Return AutoPositioning_
        End Get
        Set(ByVal Value As Boolean)
            AutoPositioning_ = Value
        End Set
    End Property


    ''' <summary>
    ''' With RemoveOnlyEnvelopes set, Checkers is left as it is and only EnvelopeCheckers is
    ''' cleared. A collection that is Nothing is skipped.
    ''' </summary>
    Public Sub RemoveAllCheckers(Optional ByVal RemoveOnlyEnvelopes As Boolean = False)
        If Not RemoveOnlyEnvelopes Then
            If Not (Checkers Is Nothing) Then Checkers.Clear()
        End If
        If Not (EnvelopeCheckers Is Nothing) Then EnvelopeCheckers.Clear()
    End Sub

    ''' <summary>
    ''' Splits the frame into a start node zone, a middle zone and an end node zone, each as a
    ''' fraction from 0 to 1. Whenever there is no Format, SectionNode, GeometryFrame or node
    ''' interval, both node zones are Nothing and the middle zone is the whole frame.
    ''' </summary>
    Public Sub GetSectionIntervals(ByRef node0 As AbscissaInterval, ByRef mid As AbscissaInterval, ByRef node1 As AbscissaInterval)

        If Format Is Nothing Then
            node0 = Nothing
            node1 = Nothing
            mid = New AbscissaInterval(0.0F, 1.0F)
            Exit Sub

        End If
        If Format.SectionNode Is Nothing Then
            node0 = Nothing
            node1 = Nothing
            mid = New AbscissaInterval(0.0F, 1.0F)
            Exit Sub

        End If


        If GeometryFrame Is Nothing Then
            node0 = Nothing
            node1 = Nothing
            mid = New AbscissaInterval(0.0F, 1.0F)
            Exit Sub
        End If

        Dim fInt As AbscissaInterval
        ' GetNodeIntervals fills fInt with this frame's interval on the geometry frame. The node
        ' intervals are then clipped to it and shifted so that they run from 0 to Len.
        Dim ints As TwoAbscissaIntervals = GeometryFrame.GetNodeIntervals(Me, fInt)
        If ints Is Nothing OrElse ints.Count = 0 Then
            node0 = Nothing
            node1 = Nothing
            mid = New AbscissaInterval(0.0F, 1.0F)
            Exit Sub
        End If

        If ints.int1 IsNot Nothing Then ChopAndConvert(ints.int1, fInt)
        If ints.int2 IsNot Nothing Then ChopAndConvert(ints.int2, fInt)

        If ints.Count = 1 Then
            ' A single interval is given to whichever end it lies closer to. For example, with Len
            ' = 300 and an interval from 0 to 40, node0 is 0 to 0.133, mid is 0.133 to 1 and node1
            ' is Nothing.
            If ints.int1.IsCloserToBeginning(New AbscissaInterval(0.0F, Len)) Then
                node0 = New AbscissaInterval(0.0F, Math.Min(ints.int1.x1 / Len, 1.0F))
                If ints.int1.x1 < Len Then
                    mid = New AbscissaInterval(ints.int1.x1 / Len, 1.0F)
                Else
                    mid = Nothing
                End If
                node1 = Nothing
            Else
                node0 = Nothing
                ' For example, with Len = 300 and an interval from 260 to 300, mid is 0 to 0.867
                ' and node1 is 0.867 to 1. If the interval starts at 0, it covers the whole frame
                ' and mid is Nothing.
                If ints.int1.x0 > 0.0F Then
                    mid = New AbscissaInterval(0.0F, ints.int1.x0 / Len)
                Else
                    mid = Nothing
                End If
                node1 = New AbscissaInterval(Math.Max(ints.int1.x0 / Len, 0.0F), 1.0F)
            End If
            Exit Sub
        End If


        ' With two intervals, the first and last ones are scaled to fractions and the middle zone
        ' runs from the end of node0 to the start of node1.
        node0 = ints.GetFirst
        node0.MultiplyBy(1.0F / Len)
        node1 = ints.GetLast
        node1.MultiplyBy(1.0F / Len)

        mid = New AbscissaInterval(node0.x1, node1.x0)
    End Sub


    ''' <summary>
    ''' Returns the section at fraction xi of the frame, where 0 ≤ xi ≤ 1. The code tries, in order,
    ''' a custom-reinforcement section created at that point, the node section inside a node zone,
    ''' and otherwise the frame's default section.
    ''' </summary>
    Public Function GetSectionAtAbscissa(ByVal xi As Single) As Section
        If GeometryFrame IsNot Nothing Then
            If GeometryFrame.HasCustomReinforcement Then
                If Me.GeometryFrame.LongitudinalCustomReinforcement IsNot Nothing Then
                    For Each fc As LongitudinalCustomReinforcement In Me.GeometryFrame.LongitudinalCustomReinforcement
                        ' Only points strictly inside a custom entry's span match, with its start
                        ' and end converted to fractions by Len. Points outside every span fall
                        ' through to GetSection at the end.
                        If xi < fc.SegmentEnd / Len And xi > fc.SegmentStart / Len Then

                            ' The generated section is named after the base section with the
                            ' position in cm added. For example, xi = 0.5 and Len = 300 append
                            ' "_x_=_150_cm".
                            Return GeometryFrame.GetSectionAtAbscissa(xi * Len, CType(GetSection(), PastableFormat).ToString & "_x_=_" & (xi * Len).ToString & "_cm")
                        End If
                    Next
                Else
                    Return Me.GetSection()
                End If
            Else
                If Me.Format.SectionNode Is Nothing Then
                    Return Me.GetSection()
                Else
                    Dim fInt As AbscissaInterval
                    Dim ints As TwoAbscissaIntervals = GeometryFrame.GetNodeIntervals(Me, fInt)
                    ' The node intervals are brought into the 0 to Len range here, as in
                    ' GetSectionIntervals, before they are tested against xi·Len.
                    If ints IsNot Nothing AndAlso ints.int1 IsNot Nothing Then ChopAndConvert(ints.int1, fInt)
                    If ints IsNot Nothing AndAlso ints.int2 IsNot Nothing Then ChopAndConvert(ints.int2, fInt)
                    If ints IsNot Nothing AndAlso ints.int1 IsNot Nothing AndAlso (ints.int1.Contains(xi * Len)) Then

                        Return Me.Format.SectionNode

                    ElseIf ints IsNot Nothing AndAlso ints.int2 IsNot Nothing AndAlso (ints.int2.Contains(xi * Len)) Then

                        Return Me.Format.SectionNode
                    End If
                End If
            End If
        Else
            Return Me.GetSection
        End If


        Return Me.GetSection
    End Function

    ''' <summary>
    ''' Clips int to the frame's interval frameInt and shifts the result so that frameInt.x0 becomes
    ''' 0, writing the result back into int. For example, int = 250–320 and frameInt = 200–500
    ''' become 50–120.
    ''' </summary>
    Public Sub ChopAndConvert(ByRef int As AbscissaInterval, ByVal frameInt As AbscissaInterval)

        Dim newInt As AbscissaInterval = IntervalIntersection(int, frameInt)
        newInt.Sum(-frameInt.x0)
        int.Assign(newInt)
    End Sub
    Public Property NodeToGeometry() As TDBMeshFrame.NodeToGeometryEnum

        Get
            Return xNodeToGeometry
        End Get
        Set(ByVal Value As TDBMeshFrame.NodeToGeometryEnum)
            xNodeToGeometry = Value

        End Set
    End Property
    ''' <summary>
    ''' Converts both end nodes into the trace's 2D coordinates. It returns True only if each of
    ''' them lies in the trace within a tolerance of 2.0, and False when there is no trace.
    ''' </summary>
    Public Function IsContainedInTrace() As Boolean
        Dim tr As Trace = Me.Trace
        If tr Is Nothing Then
            Return False
        End If
        Dim p1 As Vector2F = tr.ConvertFromGlobal(Me.Node(0).GetAsVector3F).Point
        Dim p2 As Vector2F = tr.ConvertFromGlobal(Me.Node(1).GetAsVector3F).Point
        If Not tr.Contains(p1, 2.0F) Then
            Return False
        End If
        If Not tr.Contains(p2, 2.0F) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Resets both node sizes to 0 and then grows them from the other frames that share a
    ''' computational node with this one. Because coreSetNodeSize only keeps the larger value, a
    ''' frame that is visited more than once does not change the result.
    ''' </summary>
    Public Sub SetNodeSize()
        'Trovo lo spessore delle trave attestate in Nodo(0)
        NodeSize(0) = 0.0F
        NodeSize(1) = 0.0F

        'Lo spessore to viene letto da tutte le muri ed intradossati
        If GetBehaviour() = 3 Then

            ' With behaviour 3, the frames of every wall in the model are searched. Otherwise only
            ' this frame's own wall and the first wall in the list are searched.
            For Each w As Wall In model.Elements.Walls
                For Each Fr As Frame In w.Elements.Frames
                    If Fr Is Me Then Continue For
                    coreSetNodeSize(Fr)
                Next
            Next

        Else
            'Lo spessore to viene letto dall'impalcato di piano e dal trave fondamentale
            For Each Fr As Frame In Me.Wall.Elements.Frames
                If Fr Is Me Then Continue For
                coreSetNodeSize(Fr)
            Next
            For Each Fr As Frame In model.Elements.Walls(0).Elements.Frames
                If Fr Is Me Then Continue For
                coreSetNodeSize(Fr)
            Next
        End If
    End Sub
    ''' <summary>
    ''' For frame f, raises NodeSize at the end it shares with this frame by the part of f's section
    ''' height H that lies across this frame's direction, √(1 − cos²θ)·H. If the frames are
    ''' perpendicular the cosine is 0, so a section with H = 40 gives 40. Only the first shared-node
    ''' case that matches is applied, because of the ElseIf chain.
    ''' </summary>
    Private Sub coreSetNodeSize(ByVal f As Frame)
        'Lavora in coordinate locali dei nodi computazionali
        '1 esclude i nodi di estremità comune tra tutti gli elementi

        Dim Val As Single

        If ComputationalNode(0) Is f.ComputationalNode(0) Then
            'Nodo inizio attestato
            If IsOrthogonalTo(f, 0.1F) Then

                Dim V1 As Vector3F = New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F).Normalize()
                Dim V2 As Vector3F = New Vector3F(f.ComputationalNode(1).GetAsVector3F, f.ComputationalNode(0).GetAsVector3F).Normalize()

                Val = Sqrt(1.0 - (V1.ScalarProduct(V2)) ^ 2) * f.GetSection.GetH
                NodeSize(0) = Math.Max(NodeSize(0), Val)
            End If

        ElseIf ComputationalNode(0) Is f.ComputationalNode(1) Then
            If IsOrthogonalTo(f, 0.1F) Then

                Dim V1 As Vector3F = New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F).Normalize()
                Dim V2 As Vector3F = New Vector3F(f.ComputationalNode(1).GetAsVector3F, f.ComputationalNode(0).GetAsVector3F).Normalize()

                Val = Sqrt(1.0 - (V1.ScalarProduct(V2)) ^ 2) * f.GetSection.GetH
                NodeSize(0) = Math.Max(NodeSize(0), Val)
            End If

        ElseIf ComputationalNode(1) Is f.ComputationalNode(0) Then
            If IsOrthogonalTo(f, 0.1F) Then

                Dim V1 As Vector3F = New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F).Normalize()
                Dim V2 As Vector3F = New Vector3F(f.ComputationalNode(1).GetAsVector3F, f.ComputationalNode(0).GetAsVector3F).Normalize()

                Val = Sqrt(1.0 - (V1.ScalarProduct(V2)) ^ 2) * f.GetSection.GetH
                NodeSize(1) = Math.Max(NodeSize(1), Val)
            End If

        ElseIf ComputationalNode(1) Is f.ComputationalNode(1) Then
            If IsOrthogonalTo(f, 0.1F) Then

                Dim V1 As Vector3F = New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F).Normalize()
                Dim V2 As Vector3F = New Vector3F(f.ComputationalNode(1).GetAsVector3F, f.ComputationalNode(0).GetAsVector3F).Normalize()

                Val = Sqrt(1.0 - (V1.ScalarProduct(V2)) ^ 2) * f.GetSection.GetH
                NodeSize(1) = Math.Max(NodeSize(1), Val)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds unit direction vectors for both frames from their computational nodes, taken in the
    ''' same node order, and lets Vector3F.IsOrthogonal apply the tolerance.
    ''' </summary>
    Public Function IsOrthogonalTo(ByVal f As Frame, ByVal tol As Single) As Boolean
        Dim V1 As Vector3F = New Vector3F(ComputationalNode(1).GetAsVector3F, ComputationalNode(0).GetAsVector3F).Normalize()
        Dim V2 As Vector3F = New Vector3F(f.ComputationalNode(1).GetAsVector3F, f.ComputationalNode(0).GetAsVector3F).Normalize()

        Return V1.IsOrthogonal(V2, tol)
    End Function

    ''' <summary>
    ''' With block level None, the frame is drawn as one segment. In that case SegLenForDrawing
    ''' returns the full length and SegEndForDrawing returns 1.
    ''' </summary>
    Public Function GetNSegmentForDrawing() As Integer
        If model.BlockLevel = Model.BlockLevels.None Then Return 1

        Return nSegment
    End Function
    Public Function SegLenForDrawing(ByVal i As Integer) As Single
        If model.BlockLevel = Model.BlockLevels.None Then Return Len

        Return SegLen(i)
    End Function
    Public Function SegEndForDrawing(ByVal i As Integer) As Single
        If model.BlockLevel = Model.BlockLevels.None Then Return 1.0F

        Return SegEnd(i)
    End Function
    ''' <summary>
    ''' Converts a global point into this frame's reference system.
    ''' </summary>
    Public Function ConvertToLocal(ByVal GloX As Single, ByVal GloY As Single, ByVal GloZ As Single) As Vector3F
        ConvertToLocal = New Vector3F()
        ConvertToLocal.Assign(GetReferenceSystem.ConvertFromGlobal(New Vector3F(GloX, GloY, GloZ)))
    End Function

    ''' <summary>
    ''' Resets the stored envelope, whereas SetEnvelope below merges the current FrameResponse into
    ''' it.
    ''' </summary>
    Public Sub SetEnvelopeToZero()
        FrameResponseEvelope.SetToZero()
    End Sub

    Public Sub SetEnvelope()
        FrameResponseEvelope.SetEnvelope(FrameResponse)
    End Sub

    'CODICI DI UPGRADE 8.24
    ''' <summary>
    ''' Restituisce TRUE se: Il contaore nodi è < 2, uno dei nodi è NOTHING o un comando tra x y e z è NAN
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function SomeNodeIsNaN() As Boolean
        'Se manca almeno un nodo esce valore TRUE
        If Me.Node.Count < 2 Then Return True
        If Me.Node(0) Is Nothing Then Return True
        If Me.Node(1) Is Nothing Then Return True
        ' A NaN in any coordinate of either node counts as invalid. Or evaluates every test, and
        ' all the nodes involved have already been checked for Nothing.
        If Single.IsNaN(Me.Node(0).x) Or Single.IsNaN(Me.Node(0).y) Or Single.IsNaN(Me.Node(0).z) Then Return True
        If Single.IsNaN(Me.Node(1).x) Or Single.IsNaN(Me.Node(1).y) Or Single.IsNaN(Me.Node(1).z) Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Returns the midpoint of the two computational nodes.
    ''' </summary>
    Public Overrides Function GetComputationalGCentre() As Vector3F

        Return New Vector3F(0.5! * (Me.ComputationalNode(0).x + Me.ComputationalNode(1).x), 0.5! * (Me.ComputationalNode(0).y + Me.ComputationalNode(1).y), 0.5! * (Me.ComputationalNode(0).z + Me.ComputationalNode(1).z))

    End Function

    ''' <summary>
    ''' Works out the shear length Lv from the geometry frame length, when one exists, or else from
    ''' Len. Ratio mode gives LL·LvRatio. M_V mode gives |M/V|, capped at LL, and falls back to the
    ''' ratio when the value is below 0.001 or V is 0. For example, M = 5000 and V = 100 give 50.
    ''' Any other evaluation mode returns 0.
    ''' </summary>
    Public Function Lv(ByVal x As Single, ByVal M As Single, ByVal V As Single) As Single

        Dim LL As Single
        If GeometryFrame IsNot Nothing Then
            LL = GeometryFrame.GetLength
        Else
            LL = Len
        End If
        'CALCOLO DI LV - Lunghezza di applicazione dell'azione tagliante
        Dim LLv As Single = 0
        If model.ShearChecksOptions.LvEvaluation = LvEvaluationEnum.Ratio Then
            LLv = LL * model.ShearChecksOptions.LvRatio
        ElseIf model.ShearChecksOptions.LvEvaluation = LvEvaluationEnum.M_V Then
            LLv = Abs(M / V)
            If LLv > LL Then LLv = LL
            ' When V is 0, M/V in Single is infinite or NaN. This test replaces that result with
            ' the ratio-based length.
            If (LLv < 0.001) OrElse (V = 0) Then LLv = LL * model.ShearChecksOptions.LvRatio
        End If
        Return LLv

    End Function

End Class
