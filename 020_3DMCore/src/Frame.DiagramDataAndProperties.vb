' Part of the Frame class that turns a frame's stored results into diagram data and fills a
' property grid with the frame's settings. PrepareDiagramData reads one step of a FrameHistory. It
' picks the abscissa/value pair for the requested diagram type, or falls back to zero-filled lists
' sized from nSegment, and then rebuilds the diagram points at the given scale. ShowProps clears
' the GBox and tags it with the frame. It then adds groups and rows in a fixed order: identity and
' model, format, floor areas, nodes and their attachments, section, plastic rotation, column data,
' orientation, and loads. Labels come from the lang3dm dictionary, and EditingCompleted closes the
' grid at the end.
Imports BaseLyr
Imports Res3dm
Imports lang3dm

Partial Public Class Frame
    Inherits WallElement

    ''' <summary>
    ''' Fills dia with one step of results. Each Case calls the same history getter twice for step
    ''' nStep, once with DataType.Abscissa for the positions and once with DataType.Data for the
    ''' values, so the two lists describe the same step. When FrameHistory is Nothing, only Abscissa
    ''' is cleared: Data keeps its previous content and UpdatePoints is not called.
    ''' </summary>
    Public Sub PrepareDiagramData(ByVal dia As Diagram, ByVal type As BaseLyr.BaseMain.FrameDiagramType, ByVal scale As Single, ByVal FrameHistory As FrameHistory, ByVal nStep As Integer)

        ' Cleared first so that the test after the Select sees Nothing when type matches no Case
        ' or when the getter returns Nothing, and the zero fallback runs instead of keeping a
        ' previous diagram's abscissa.
        dia.Abscissa = Nothing

        If FrameHistory Is Nothing = False Then

            ' Ten diagram types are handled: axial X and shear Y/Z displacements, Y/Z bending
            ' rotations, X/Y/Z forces, and Y/Z bending moments. Any other type value leaves
            ' Abscissa at Nothing.
            Select Case type
                Case BaseLyr.BaseMain.FrameDiagramType.tpSXAssiale
                    dia.Abscissa = FrameHistory.GetDisplacementXAxialAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetDisplacementXAxialAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSYTaglio
                    dia.Abscissa = FrameHistory.GetDisplacementYShearingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetDisplacementYShearingAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSZTaglio
                    dia.Abscissa = FrameHistory.GetDisplacementZShearingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetDisplacementZShearingAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSYMomento
                    dia.Abscissa = FrameHistory.GetRotationYBendingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetRotationYBendingAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSZMomento
                    dia.Abscissa = FrameHistory.GetRotationZBendingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetRotationZBendingAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSXForza
                    dia.Abscissa = FrameHistory.GetForceXAxialAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetForceXAxialAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSYForza
                    dia.Abscissa = FrameHistory.GetForceYShearingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetForceYShearingAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSZForza
                    dia.Abscissa = FrameHistory.GetForceZShearingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetForceZShearingAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSYMomentoForza
                    dia.Abscissa = FrameHistory.GetMomentYBendingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetMomentYBendingAtStep(nStep, FrameHistory.DataType.Data)

                Case BaseLyr.BaseMain.FrameDiagramType.tpSZMomentoForza
                    dia.Abscissa = FrameHistory.GetMomentZBendingAtStep(nStep, FrameHistory.DataType.Abscissa)
                    dia.Data = FrameHistory.GetMomentZBendingAtStep(nStep, FrameHistory.DataType.Data)

            End Select


            ' Fallback used when no list was obtained. It builds a flat diagram with nSegment + 1
            ' points, one per end of each discretisation segment. For example, nSegment = 4 gives
            ' indexes 0 to 4 with every abscissa and value set to 0.
            If dia.Abscissa Is Nothing Then

                dia.Abscissa = New NumericList(nSegment + 1, False)

                dia.Data = New NumericList(nSegment + 1, False)

                ' The upper bound is inclusive, so the loop writes exactly the nSegment + 1
                ' entries allocated above.
                For i = 0 To nSegment
                    dia.Abscissa.Data(i) = 0
                    dia.Data.Data(i) = 0
                Next

            End If


            ' Runs for both real and zero-filled data, so the drawn points always match the lists
            ' just assigned.
            dia.UpdatePoints(scale)

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the property grid for this frame. The grid is tagged and cleared first, then rows
    ''' are appended in display order. Both GoTo labels flow forward to the rest of the method, so
    ''' every path reaches EditingCompleted at the end.
    ''' </summary>
    Public Overrides Sub ShowProps(ByVal lst As Res3dm.GBox)

        Dim nElem As Integer


        lst.Tag = Me
        lst.Clear()

        Dim ss As String

        ' The first group is headed by the element's own name.
        lst.AddGroup(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg007"), ElementName())

        lst.AddItem("ID", Str(Me.Id), False)

        If Me.Column = True Then
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg008"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg009"), False)
        End If

        ' ModelIndex 0 shows the global-model row and then the walls attached to the geometry
        ' frame. Any other index shows only the owning wall's id.
        If Me.Wall.ModelIndex = 0 Then

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg010"), "Globale", False)
            If Not Trace Is Nothing Then

                ss = ""

                ' Each wall adds its id followed by " - ", so a non-empty list is at least four
                ' characters long and passes the Count > 3 test.
                For Each Wall As Wall In GeometryFrame.AfferenceWalls
                    ss += Wall.Id.ToString + " - "
                Next

                ' String.Count counts characters. Removing the last two drops "- " from the
                ' trailing separator, so walls 5 and 12 give "5 - 12 - ", which becomes "5 - 12 ".
                ' With no walls the value shown is "0".
                If ss.Count > 3 Then
                    ss = ss.Remove(ss.Count - 2, 2)
                Else
                    ss = "0"
                End If

                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg011"), ss, False)

            Else

                ' With no Trace, a fixed message pair replaces the wall list.
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg012"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg013"), False)

            End If

        Else

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg014"), Trim(Str(Me.Wall.Id)), False)

        End If

        ' Foundation beams show their FoundationFormat, or a placeholder row with an empty value
        ' when it is Nothing. The regular Format and ThickFrame rows are skipped for them.
        If Me.FoundationBeam = True Then

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg015"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg016"), False)

            'Formato
            If Me.FoundationFormat Is Nothing Then
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg017"), "", True)
            Else
                lst.AddItem(lang3dm.Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Me.FoundationFormat.Name, True)
            End If

        Else

            ' Without a Format, one row says so. With one, it shows the name, frame type,
            ' behaviour, interaction and NM interaction. The behaviour value is the trimmed number
            ' plus "D", so GetBehaviour() = 2 shows "2D".
            If Me.Format Is Nothing Then
                lst.AddItem(lang3dm.Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg018"), False)

            Else

                lst.AddItem(lang3dm.Language.GetFromDictionary("BaseMain", "BaseMain_Formato"), Me.Format.Name, False)
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg019"), Me.Format.GetFrameTypeString, False)
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg020"), Trim(Str(GetBehaviour())) + "D", True)
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg021"), UtilBase.SiONoStringa(GetInteraction), True)
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg022"), Me.Format.GetNMInteractionString(), True)

            End If

            ' The ThickFrame presence row is shown only for frames that are not foundation beams.
            If Me.ThickFrame Is Nothing = False Then
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg023"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg024"), True)
            End If

        End If

        'Aree di piano associate al paramento
        If Modeler3D = False Then

            ' Floor areas are shown only outside Modeler3D. The loop looks for this frame's
            ' GeometryFrame, by reference, among Trace.GFrames and jumps to Proseguo when it finds
            ' it.
            If Not Trace Is Nothing Then

                For Each geomFrame As TDBGeometryFrame In Trace.GFrames
                    If GeometryFrame Is geomFrame Then GoTo Proseguo
                Next

            End If

            ' Reached when Trace is Nothing or the geometry frame is not in the trace. One row
            ' with an empty value is added and the area listing is skipped.
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg025"), "", False)
            GoTo FineAree

Proseguo:

            ' Collects the ids of all frames in the same wall that share this GeometryFrame, this
            ' frame included, as a comma-separated list, and counts them in nElem. Frames 3 and 7
            ' give "3, 7" with nElem = 2.
            ss = ""
            nElem = 0
            For Each wallFrame As Frame In Me.Wall.Elements.Frames

                If wallFrame.GeometryFrame Is GeometryFrame Then

                    If ss <> "" Then
                        ss += ", "
                    End If
                    ss += Trim(Str(wallFrame.Id))
                    nElem += 1

                End If

            Next

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg026"), ss, False)

            'Elementi concentrati in corrispondenza dell'area di piano
            If GeometryFrame.Mesh.Count <> nElem Then

                ' Shown only when the geometry frame's mesh count differs from nElem. A header row
                ' is followed by one row per mesh element with the id of its frame.
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg027"), "", False)
                For Each mesh As TDBMeshFrame In GeometryFrame.Mesh
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg028"), mesh.Frame.Id, True)
                Next

            End If

        End If

' Both outcomes of the floor-area search, and the Modeler3D case that skips it, continue here.
FineAree:

        ' The Generated flag is shown as yes/no, and only in the PDP execution mode.
        If BaseMain.ExecutionMode = BaseMain.ExecutionModeType.PDP Then
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg029"), UtilBase.SiONoStringa(Generated), False)
        End If

        'Lunghezza
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg030"), UtilBase.FormatStd(Len), False)

        'N. Segmenti discretizzazione
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg031"), Trim(Str(Me.nSegment)), True)

        'Criterio di ricerca
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg032"), Me.GetSearchKeys(), False)

        'Nodi iniziale e finale
        lst.AddGroup(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg033"), Trim(Str(Me.Node(0).Id)) + " - " + Trim(Str(Me.Node(1).Id)))

        ' Start node block: name and coordinates, optional computational node, attach type,
        ' attached element, restraint, decoupling, then releases. The end node block below repeats
        ' this order with index 1.
        lst.AddItem(Me.Node(0).ElementName(), Me.Node(0).GetAsVector3F().GetString(False, False), False)

        'Eventuale nodo di calcolo associato al nodo iniziale
        If ComputationalNode Is Nothing = False AndAlso ComputationalNode(0) Is Nothing = False Then

            ' Both the array and its first entry are checked, so a frame without computational
            ' nodes, or with only an end node, adds no start row. The label carries the
            ' computational node id.
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg034") + Trim(Str(ComputationalNode(0).Id)), ComputationalNode(0).GetAsVector3F().GetString(False, False), True)

        End If


        'Elemento al quale è associato il nodo iniziale
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg035"), AttachTypeString(Me.SearchAttachType(0)), True)

        ' The attached element rows are shown only when the start node has an attach type other
        ' than None. A Nothing element still gets the Msg036 row with an empty value.
        If Me.SearchAttachType(0) <> AttachType.None Then

            If Me.Elem(0) Is Nothing Then
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg036"), "", True)
            Else
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg037"), Me.Elem(0).ElementName(), True)
            End If

        End If

        'Restraint associato al nodo inziale
        If Me.NodeRestrained(0) = True Then

            ' Adds one row with an empty value when the start node is restrained.
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg038"), "", True)

        End If

        'Disaccoppiamento del nodo 1 rispetto all'area di piano
        If (Me.NodeToGeometry And 1) > 0 Then

            ' NodeToGeometry is a bit field. Bits 1 and 2 belong to the start node, and bits 4 and
            ' 8 to the end node. Each node shows at most one row, and the lower bit wins when both
            ' are set. For example, a value of 6 shows Msg040 for the start node and Msg046 for
            ' the end node.
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg039"), "", True)

        ElseIf (Me.NodeToGeometry And 2) > 0 Then

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg040"), "", True)

        End If

        'Rilasci nodo 1
        Me.ShowRelease(lst, 0)

        ' End node block, mirroring the start node block with index 1 and labels Msg041 to Msg047.
        lst.AddItem(Me.Node(1).ElementName(), Me.Node(1).GetAsVector3F().GetString(False, False), False)

        'Eventuale nodo di calcolo associato al nodo finale
        If ComputationalNode Is Nothing = False AndAlso ComputationalNode(1) Is Nothing = False Then

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg041") + Trim(Str(ComputationalNode(1).Id)), ComputationalNode(1).GetAsVector3F().GetString(False, False), True)

        End If

        'Elemento al quale è associato il nodo finale
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg042"), AttachTypeString(Me.SearchAttachType(1)), True)

        ' Same rule as the start node: attached element rows appear only for an attach type other
        ' than None, and a Nothing element still gets a label row with an empty value.
        If Me.SearchAttachType(1) <> AttachType.None Then

            If Me.Elem(1) Is Nothing Then
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg043"), "", True)
            Else
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg044"), Me.Elem(1).ElementName(), True)
            End If

        End If

        'Restraint associato al nodo finale
        If Me.NodeRestrained(1) = True Then

            ' Restraint row for the end node, with an empty value.
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg045"), "", True)

        End If

        'Disaccoppiamento del nodo 2 rispetto all'area di piano
        If (Me.NodeToGeometry And 4) > 0 Then

            ' Bit 4 takes precedence over bit 8 for the end node, as bit 1 does over bit 2 for the
            ' start node.
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg046"), "", True)

        ElseIf (Me.NodeToGeometry And 8) > 0 Then

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg047"), "", True)

        End If

        'Rilasci nodo 2
        Me.ShowRelease(lst, 1)

        'Sezione associata al paramento
        Dim currentSection As Section
        ' The section group header and the first row both show the section name. The
        ' double-profile distance row appears only when DoubleProfile is set.
        currentSection = Me.GetSection

        lst.AddGroup(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg048"), currentSection.Name)

        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg049"), currentSection.Name, False)

        If GetSection.DoubleProfile = True Then
            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg050"), UtilBase.FormatStd(GetSection.DoubleProfileDistance), True)
        End If

        'Descrizione benestare/incidenza
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg051"), currentSection.GetDescription(0, False, "", "", True), True)
        ' GetDescription is called with different first arguments for each description row: 0 and
        ' 1 here, 2 for the geometry and 4 for the reinforcement.
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg052"), currentSection.GetDescription(1, False, "", "", True), True)


        'Descrizione geometrica
        lst.AddItem("", lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg053"), False)
        ' The geometric description is joined with vbNewLine, so it fills one multi-line row. The
        ' empty row after it separates it from the next block.
        lst.AddItem("", currentSection.GetDescription(2, False, vbNewLine, "", True), True)
        lst.AddItem("", "", True)

        'Descrizione dell'armatura
        lst.AddItem("", "Altro", False)
        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg054"), currentSection.GetDescription(4, False, "", "", True), True)

        ' GeometryFrame is tested for Nothing before its flag is read. A custom-reinforcement note
        ' takes precedence over the node section, so at most one of the two rows appears.
        If GeometryFrame IsNot Nothing AndAlso GeometryFrame.HasCustomReinforcement Then

            lst.AddItem("Note", "Armatura personalizzata", True)

        ElseIf Me.GetSectionNode Is Nothing = False Then

            lst.AddItem("Sezione ai nodi", GetSectionNode.Name, True)

        End If


        ' The plastic rotation group appears only for frames that are not foundation beams and
        ' have a Format. An RC section and any other section use separate label keys for the same
        ' three criteria.
        If Me.FoundationBeam = False AndAlso Format Is Nothing = False Then

            'Criterio di gestione della rotazione plastica e Lp
            lst.AddGroup(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg055"), "")

            ' Regulation adds one row. FixedLp adds Lp and Gamma.E, and FixedLpFactor adds Lp/H
            ' and Gamma.E. Any other criterion value leaves only the method row under the group
            ' header.
            If GetSection().IsRC Then

                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg056"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg057"), False)

                Select Case Format.PlasticRotationCriterion

                    Case FrameTemplate.PlasticRotationCriteria.Regulation

                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg058"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg059"), False)

                    Case FrameTemplate.PlasticRotationCriteria.FixedLp

                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg060"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg061"), False)
                        lst.AddItem("Lp", UtilBase.FormatStd(Format.CustomPlasticLen), False)
                        lst.AddItem("Gamma.E", UtilBase.FormatStd(Format.GammaE), False)

                    Case FrameTemplate.PlasticRotationCriteria.FixedLpFactor

                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg062"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg063"), False)
                        lst.AddItem("Lp/H", UtilBase.FormatStd(Format.CustomPlasticLenFactor), False)
                        lst.AddItem("Gamma.E", UtilBase.FormatStd(Format.GammaE), False)

                End Select

            Else

                ' Non-RC branch: same layout as the RC one, with label keys Msg064 to Msg071.
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg064"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg065"), False)

                Select Case Format.PlasticRotationCriterion

                    Case FrameTemplate.PlasticRotationCriteria.Regulation

                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg066"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg067"), False)

                    Case FrameTemplate.PlasticRotationCriteria.FixedLp

                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg068"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg069"), False)
                        lst.AddItem("Lp", UtilBase.FormatStd(Format.CustomPlasticLen), False)
                        lst.AddItem("Gamma.E", UtilBase.FormatStd(Format.GammaE), False)

                    Case FrameTemplate.PlasticRotationCriteria.FixedLpFactor

                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg070"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg071"), False)
                        lst.AddItem("Lp/H", UtilBase.FormatStd(Format.CustomPlasticLenFactor), False)
                        lst.AddItem("Gamma.E", UtilBase.FormatStd(Format.GammaE), False)

                End Select

            End If

        End If

        'Proprietà associate alla sezione di pilastro
        If Me.Column = True Then

            ' Column group. The header value and the Msg074 row both show AfferenceWalls.ToString.
            ' The rows that follow give plumbing and auto-positioning.
            lst.AddGroup(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg072"), Me.GeometryFrame.AfferenceWalls.ToString)

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg073"), Me.GetPlumbingString, False)

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg074"), Me.GeometryFrame.AfferenceWalls.ToString, False)

            lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg075"), UtilBase.SiONoStringa(Me.AutoPositioning), False)


            ' When the column has a ThickFrame, its id row is followed, if it has nodes, by each
            ' node's id and coordinates. Computational node rows appear when the ThickFrame has a
            ' ComputationalNode array.
            If Not Me.ThickFrame Is Nothing Then

                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg076") & Me.ThickFrame.Id, "", False)

                If Not ThickFrame.Node Is Nothing Then

                    lst.AddItem(Me.ThickFrame.Node(0).Id, Me.ThickFrame.Node(0).GetAsVector3F().GetString(False, False), False)

                    If Me.ThickFrame.ComputationalNode Is Nothing = False Then
                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg077") + Trim(Str(Me.ThickFrame.ComputationalNode(0).Id)), Me.ThickFrame.ComputationalNode(0).GetAsVector3F().GetString(False, False), True)
                    End If

                    lst.AddItem(Me.ThickFrame.Node(1).Id, Me.ThickFrame.Node(1).GetAsVector3F().GetString(False, False), False)

                    If Me.ThickFrame.ComputationalNode Is Nothing = False Then
                        lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg078") + Trim(Str(Me.ThickFrame.ComputationalNode(1).Id)), Me.ThickFrame.ComputationalNode(1).GetAsVector3F().GetString(False, False), True)
                    End If

                End If

            End If

        End If

        ' Orientation group. There are three branches, each with its own label keys: Modeler3D,
        ' columns outside Modeler3D, and all other frames. In each branch the Biased case shows "A
        ' " followed by the formatted SectionBiasAngle and a dictionary suffix.
        lst.AddGroup(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg079"), "")

        'Orientazioni spigoli
        If Me.Modeler3D = True Then

            Select Case SectionOrientation

                Case SectionOrientationEnum.Axis2
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg080"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg081"), False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg082"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg083"), False)

                Case SectionOrientationEnum.Axis3
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg084"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg085"), False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg086"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg087"), False)

                Case SectionOrientationEnum.Biased
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg088"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg089"), False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg090"), "A " + UtilBase.FormatStd(SectionBiasAngle) + lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg091"), False)

            End Select


            'Orientazioni spigoli
        ElseIf Me.Column = True Then

            Select Case SectionOrientation

                Case SectionOrientationEnum.Axis2
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg092"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg093"), False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg094"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg095"), False)

                Case SectionOrientationEnum.Axis3
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg096"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg097"), False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg098"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg099"), False)

                Case SectionOrientationEnum.Biased
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg100"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg101"), False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg102"), "A " + UtilBase.FormatStd(SectionBiasAngle) + lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg103"), False)

            End Select

        Else

            ' The reference wall id is appended to each orientation value in this branch, and "0"
            ' is used when there is no reference wall. GetReferenceWall is called again when the
            ' result is not Nothing.
            Dim wallStr As String = If(GetReferenceWall() Is Nothing, "0", Trim(Str(GetReferenceWall().Id)))

            Select Case Me.SectionOrientation

                Case SectionOrientationEnum.Axis2
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg104"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg105") + wallStr, False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg106"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg107") + wallStr, False)

                Case SectionOrientationEnum.Axis3
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg108"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg109") + wallStr, False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg110"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg111") + wallStr, False)

                Case SectionOrientationEnum.Biased
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg112"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg113"), False)
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg114"), "A " + UtilBase.FormatStd(SectionBiasAngle) + lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg115") + wallStr, False)

            End Select


        End If

        AddDirectionProps(lst, True)

        ' Loads are listed only for frames that are not foundation beams. The group header joins
        ' the distributed load name and the names of point-loaded nodes with ", ". For example,
        ' load Q1 with a point load at the end node only gives "Q1, " followed by the end node's
        ' name. With no loads at all, Msg116 is used.
        If Me.FoundationBeam = False Then

            Dim LoadName As String = ""

            If Not Load Is Nothing Then LoadName = Load.Name

            If Me.PointLoad(0) Is Nothing = False Then
                If LoadName = "" Then
                    LoadName = Node(0).ElementName()
                Else
                    LoadName += ", " + Node(0).ElementName()
                End If
            End If

            If Me.PointLoad(1) Is Nothing = False Then
                If LoadName = "" Then
                    LoadName = Node(1).ElementName()
                Else
                    LoadName += ", " + Node(1).ElementName()
                End If
            End If

            If LoadName = "" Then LoadName = lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg116")

            lst.AddGroup(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg117"), LoadName)

            'Carico distribuito lungo il paramento
            If Load Is Nothing = False Then

                ' The value is Load.Name only. The point-loaded nodes are listed in their own rows.
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg118"), Load.Name, False)

            Else

                ' With no distributed load, the row shows the Msg120 text as its value.
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg119"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg120"), False)

            End If

            'Carico concentrato all'estremità 1
            If Me.PointLoad(0) IsNot Nothing Then

                ' Start point load. A displacement load uses " cm" and shows no format row. A
                ' force load uses " kN" and also shows its Format name. The X, Y and Z values are
                ' then shown with that unit.
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg121"), Node(0).ElementName(), False)

                Dim UM As String

                If PointLoad(0).Displacement = True Then
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg122"), "", True)
                    UM = " cm"
                Else
                    UM = " kN"
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg123"), "", True)
                End If

                If Me.PointLoad(0).Displacement = False Then
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg124"), PointLoad(0).Format.Name, True)
                End If

                lst.AddItem("X", UtilBase.FormatStd(PointLoad(0).XValue) + UM, True)
                lst.AddItem("Y", UtilBase.FormatStd(PointLoad(0).YValue) + UM, True)
                lst.AddItem("Z", UtilBase.FormatStd(PointLoad(0).ZValue) + UM, True)

            End If

            'Carico concentrato all'estremità 2
            If Me.PointLoad(1) IsNot Nothing Then


                ' End point load, with the same layout and units as the start one, using labels
                ' Msg125 to Msg128.
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg125"), Node(1).ElementName(), False)

                Dim UM As String

                If PointLoad(1).Displacement = True Then
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg126"), "", True)
                    UM = " cm"
                Else
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg127"), "", True)
                    UM = " kN"
                End If

                If Me.PointLoad(1).Displacement = False Then
                    lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg128"), PointLoad(1).Format.Name, True)
                End If

                lst.AddItem("X", UtilBase.FormatStd(PointLoad(1).XValue) + UM, True)
                lst.AddItem("Y", UtilBase.FormatStd(PointLoad(1).YValue) + UM, True)
                lst.AddItem("Z", UtilBase.FormatStd(PointLoad(1).ZValue) + UM, True)

            End If

            ' When neither end has a point load, one row reuses the Msg121 label with the Msg120
            ' value.
            If Me.PointLoad(0) Is Nothing AndAlso Me.PointLoad(1) Is Nothing Then
                lst.AddItem(lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg121"), lang3dm.Language.GetFromDictionary("Frame", "Frame_Msg120"), False)
            End If

        End If

        ' Called once after all rows have been added, on every path through the method.
        lst.EditingCompleted()

    End Sub


End Class
