' Writes the frame, corner, nonlinear-link, restraint and interface sections of the analysis data
' file through FileUtilities, which opens bracketed records, assigns keyed values and closes them.
' write_frame emits one frame record and then its AddSection, AddJoint and AddAfferenceWall
' sub-records. ThickFramesBlock, NLinksBlock, RestraintsBlock and InterfacesBlock each start a
' named block and loop over the model. A wall whose ModelIndex is zero is treated as having no
' owning surface, so it is written as "None" and gets extra reference data. Frames whose two
' computational nodes are the same object are written against the module identifiers UnwantedNode1
' and UnwantedNode2, and RestraintsBlock always ends with a restraint on UnwantedNode1.
Imports BaseLyr
Imports ThemeManagementUI

Partial Public Module DataFile

    ''' <summary>
    ''' Writes one frame as an Add record, then its section records, its two joint records and its
    ''' afference-wall records, in that order. The wall w passed by the caller controls the Wall
    ''' key, the Dir2 key and the behaviour warning.
    ''' </summary>
    Private Sub write_frame(ByVal nfile As System.IO.StreamWriter, ByVal model As Model, ByVal f As Frame, ByVal w As Wall)

        'Scrive l'intestazione: ID, Attach, inizio e divide
        Dim coincident As Boolean = False
        ' format_beh stays 0 for foundation beams because their branch never sets it, so neither
        ' case of the behaviour check below matches them.
        Dim format_beh As Integer
        ' fmt falls back to the model's default frame template. It drives the plastic-hinge and
        ' frame-type checks, while the Format/Interact/Behaviour branch tests f.Format and the
        ' default template separately.
        Dim fmt = If(f.Format, model.Elements.DefaultFrameTemplate)
        ' Is compares object references, so two distinct node objects count as different ends even
        ' if they share a position.
        If f.ComputationalNode(0) Is f.ComputationalNode(1) Then coincident = True

        'scrittura del frame
        FileUtilities.DataFileBracketOpen(nfile, "Add")
        FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(f.Id), False, False)
        FileUtilities.DataFileAssign(nfile, "Incr", "1", False, False)

        ' A coincident frame has no length to split, so it always gets one division; any other
        ' frame uses its own nSegment.
        If coincident Then
            FileUtilities.DataFileAssign(nfile, "Divide", "1", False, False)
        Else
            FileUtilities.DataFileAssign(nfile, "Divide", f.nSegment)
        End If

        If w.ModelIndex = 0 Then 'se il muro non esiste, anche la spalla deve essere esclusa
            FileUtilities.DataFileAssign(nfile, "Wall", "None", False, False)
        Else
            FileUtilities.DataFileAssign(nfile, "Wall", w.Id)
        End If

        ' The Corner key links the frame to its thick frame and is omitted when there is none.
        If f.ThickFrame IsNot Nothing Then
            FileUtilities.DataFileAssign(nfile, "Corner", f.ThickFrame.Id)
        End If

        ' SetNodeSize is called right before both end sizes are read, so NodeSize holds values
        ' computed for this frame at export time.
        f.SetNodeSize()
        FileUtilities.DataFileAssign(nfile, "NodeSize1", f.NodeSize(0))
        FileUtilities.DataFileAssign(nfile, "NodeSize2", f.NodeSize(1))

        'Cerca le sezioni generatesd
        Dim SectionsGenerated As String = ""
        ' When ret is True, SectionsGenerated holds ready-made text that is printed after the Add
        ' record closes, and no Section key is written inside the record.
        Dim ret As Boolean = f.FindSegmentGeneratedSections(SectionsGenerated)

        'Imposta la sezione
        If Not ret Then
            ' The single Section key is written only when there are no generated sections and the
            ' frame's template carries no section node. The section-node case is written later as
            ' AddSection records instead.
            If f.Format Is Nothing OrElse f.Format.SectionNode Is Nothing Then
                Dim sez = f.GetSection()
                Dim section_name = f.GetSectionSpecificName(sez)
                FileUtilities.DataFileAssign(nfile, "Section", section_name, False, False)
            End If
        End If

        'imposta il formato
        If f.FoundationBeam Then
            FileUtilities.DataFileAssign(nfile, "Interact", "Yes", False, False)
            FileUtilities.DataFileAssign(nfile, "Behaviour", "2D", False, False)
        Else
            ' Three-way choice. With no template at all, interaction and behaviour come from the
            ' frame and no Format key is written. With only the model default, its name and values
            ' are used. Otherwise the frame's own template is used. Behaviour is written as a
            ' number followed by "D", for example 3 becomes "3D".
            If f.Format Is Nothing And model.Elements.DefaultFrameTemplate Is Nothing Then
                FileUtilities.DataFileAssign(nfile, "Interact", UtilBase.YesOrNoString(f.GetInteraction), False, False)
                FileUtilities.DataFileAssign(nfile, "Behaviour", ConvertToString(f.GetBehaviour) & "D", False, False)
                format_beh = f.GetBehaviour
            ElseIf f.Format Is Nothing Then
                FileUtilities.DataFileAssign(nfile, "Format", model.Elements.DefaultFrameTemplate.Name, False, False)
                FileUtilities.DataFileAssign(nfile, "Interact", UtilBase.YesOrNoString(model.Elements.DefaultFrameTemplate.Interaction), False, False)
                FileUtilities.DataFileAssign(nfile, "Behaviour", ConvertToString(model.Elements.DefaultFrameTemplate.Behaviour) & "D", False, False)
                format_beh = model.Elements.DefaultFrameTemplate.Behaviour
            Else
                FileUtilities.DataFileAssign(nfile, "Format", f.Format.Name, False, False)
                FileUtilities.DataFileAssign(nfile, "Interact", UtilBase.YesOrNoString(f.Format.Interaction), False, False)
                FileUtilities.DataFileAssign(nfile, "Behaviour", ConvertToString(f.Format.Behaviour) & "D", False, False)
                format_beh = f.Format.Behaviour
            End If
        End If

        ' Only the second case raises a warning: a 3D template on a frame that belongs to a wall
        ' (ModelIndex above zero), unless the template's frame type is Beam3D.
        If format_beh = 2 And w.ModelIndex = 0 And Not f.Modeler3D Then
            'modello 3d e formato 2d senza muro
        ElseIf format_beh = 3 And w.ModelIndex > 0 _
               AndAlso Not fmt.FrameType = FrameTemplate.FrameTypeEnum.Beam3D Then
            'modello 2d e formato 3d e il formato non è travatura 
            ShowMessage.CustomBoxMsgs("DataFile_3dnoglobalframe", MsgBoxStyle.Exclamation, "3DMacro", w.Id)
        End If

        'scrive la cerniera plastica
        If f.FoundationBeam Then
            'travatura di fondazione
            FileUtilities.DataFileAssign(nfile, "Lp", ConvertToString(0.5 * f.FoundationFormat.GetSection.GetMaxH), False, False)
        Else
            ' Lp is derived from the template criterion. FixedLp with CustomPlasticLen 0.4 and
            ' GammaE 2 gives 0.2. FixedLpFactor with factor 0.5, a section max height of 0.6 and
            ' GammaE 1 gives 0.3. Regulation writes the max height only for non-RC sections, so RC
            ' frames get no Lp key. Foundation beams take half the foundation section height, so
            ' 0.8 gives 0.4.
            Select Case fmt.PlasticRotationCriterion
                Case FrameTemplate.PlasticRotationCriteria.FixedLp 'fixed value
                    FileUtilities.DataFileAssign(nfile, "Lp", ConvertToString(fmt.CustomPlasticLen / fmt.GammaE), False, False)
                Case FrameTemplate.PlasticRotationCriteria.FixedLpFactor 'fixed value factor
                    FileUtilities.DataFileAssign(nfile, "Lp", ConvertToString(fmt.CustomPlasticLenFactor * fmt.GetSection.GetMaxH / fmt.GammaE), False, False)
                Case FrameTemplate.PlasticRotationCriteria.Regulation
                    If Not f.GetSection.IsRC Then
                        FileUtilities.DataFileAssign(nfile, "Lp", ConvertToString(fmt.GetSection.GetMaxH), False, False)
                    End If
            End Select
        End If

        'scrive la lunghezza libera e il riferimento locale al muro solo per il modello 3d
        FileUtilities.DataFileAssign(nfile, "Lv", ConvertToString(f.Lv(0, 0, 0)), False, False)
        ' Dir2 carries the frame's local Y axis as a string and is written only when the wall has
        ' ModelIndex zero.
        If w.ModelIndex = 0 Then
            FileUtilities.DataFileAssign(nfile, "Dir2", f.GetReferenceSystem.GlobalY.GetStringData, True, False)
        End If

        If Not f.FoundationBeam Then
            ' The hinge positioning enum is written as its integer value and IgnoreInteraction as
            ' "1" or "0". Foundation beams skip both keys.
            FileUtilities.DataFileAssign(nfile, "PHP", Convert.ToInt32(fmt.PlasticHingePositioning).ToString, False, False)
            FileUtilities.DataFileAssign(nfile, "IgnoreInteraction", If(fmt.IgnoreInteraction, "1", "0"), False, False)
        End If
        ' Everything after this line goes out as separate records that follow the frame's Add
        ' record.
        FileUtilities.DataFileBracketClose(nfile)

        'scrive le sezioni generate automaticamente
        If ret And Not SectionsGenerated = "" Then
            ' The generated section text is copied verbatim into the file.
            FileUtilities.Print(nfile, SectionsGenerated)
        End If

        If Not ret And (f.Format IsNot Nothing AndAlso f.Format.SectionNode IsNot Nothing) Then
            'il formato è valido e contiene la sezione,
            'ed era specificata nel file di input una sezione.

            Dim ai1 As AbscissaInterval = Nothing, ai2 As AbscissaInterval = Nothing, ai As AbscissaInterval = Nothing
            ' GetSectionIntervals fills the three intervals through its arguments, and any of them
            ' may come back as Nothing.
            f.GetSectionIntervals(ai1, ai2, ai)

            ' When all three intervals exist and ai2 is shorter than 0.05, for example from 0.30
            ' to 0.33 with length 0.03, the template section covers the whole frame with a single
            ' record up to abscissa 1.
            If ai1 IsNot Nothing AndAlso ai IsNot Nothing AndAlso ai2 IsNot Nothing AndAlso ai2.x1 - ai2.x0 < 0.05 Then
                'cosi uso la sezione contenuta nel formato
                Dim section_name = f.GetSectionSpecificName(f.GetSectionNode)
                FileUtilities.DataFileBracketOpen(nfile, "AddSection")
                FileUtilities.DataFileAssign(nfile, "Section", section_name, False, False)
                FileUtilities.DataFileAssign(nfile, "Asc", "1", False, False)
                FileUtilities.DataFileBracketClose(nfile)
            Else
                ' General case: up to three AddSection records in increasing abscissa order, each
                ' Asc giving where that section ends. The node section ends at ai1.x1, the frame
                ' section ends at ai.x0 (or at 1), and the node section again runs up to 1.
                Dim section_name As String = f.GetSectionSpecificName(f.GetSectionNode)
                'caso generale
                'uso 2 sezioni speciali per quanto riguarda la sezione variabile e poi
                'aggiungo la sezione della trave corretta
                If ai1 IsNot Nothing Then
                    'aggiungo la sezione specificata dall'utente, fino a + delta
                    'gestisco l'errore di punta
                    FileUtilities.DataFileBracketOpen(nfile, "AddSection")
                    FileUtilities.DataFileAssign(nfile, "Section", section_name, False, False)
                    FileUtilities.DataFileAssign(nfile, "Asc", ai1.x1)
                    FileUtilities.DataFileBracketClose(nfile)
                End If

                If ai2 IsNot Nothing Then
                    ' The middle record uses GetSection rather than GetSectionNode, so it holds
                    ' the frame's own section between the two node-section stretches.
                    section_name = f.GetSectionSpecificName(f.GetSection)
                    'aggiungo la sezione del formato da 0 - delta
                    FileUtilities.DataFileBracketOpen(nfile, "AddSection")
                    FileUtilities.DataFileAssign(nfile, "Section", section_name, False, False)
                    ' Without ai, the frame section runs to the end of the frame (abscissa 1).
                    If ai IsNot Nothing Then
                        FileUtilities.DataFileAssign(nfile, "Asc", ai.x0)
                    Else
                        FileUtilities.DataFileAssign(nfile, "Asc", "1", False, False)
                    End If
                    FileUtilities.DataFileBracketClose(nfile)
                End If

                If ai IsNot Nothing Then
                    section_name = f.GetSectionSpecificName(f.GetSectionNode)
                    FileUtilities.DataFileBracketOpen(nfile, "AddSection")
                    FileUtilities.DataFileAssign(nfile, "Section", section_name, False, False)
                    FileUtilities.DataFileAssign(nfile, "Asc", "1", False, False)
                    FileUtilities.DataFileBracketClose(nfile)
                End If
            End If

        End If

        'Scrive i nodi computazionali

        If coincident Then
            ' A coincident frame is attached to the module identifiers UnwantedNode1 and
            ' UnwantedNode2 instead of its node IDs. Both joints are unattached with release 0.
            FileUtilities.DataFileBracketOpen(nfile, "AddJoint")
            FileUtilities.DataFileAssign(nfile, "Joint", UnwantedNode1, False, False)
            FileUtilities.DataFileAssign(nfile, "Attach", "None", False, False)
            FileUtilities.DataFileAssign(nfile, "Release", "0", False, False)
            FileUtilities.DataFileBracketClose(nfile)
            'aggiungo 1 elemento fittizzio tra i nodi aggiunti
            FileUtilities.DataFileBracketOpen(nfile, "AddJoint")
            FileUtilities.DataFileAssign(nfile, "Joint", UnwantedNode2, False, False)
            FileUtilities.DataFileAssign(nfile, "Attach", "None", False, False)
            FileUtilities.DataFileAssign(nfile, "Release", "0", False, False)
            FileUtilities.DataFileBracketClose(nfile)
        Else
            ' One AddJoint record per end, j = 0 for the first node and j = 1 for the second.
            For j As Integer = 0 To 1
                FileUtilities.DataFileBracketOpen(nfile, "AddJoint")
                FileUtilities.DataFileAssign(nfile, "Joint", ConvertToString(f.ComputationalNode(j).Id), False, False)
                Dim elem As FaceElement = f.Elem(j)
                ' Attachment rules: with no face element the joint is free; if the element's wall
                ' is included in the calculation, the joint is attached to that panel by wall and
                ' element ID; otherwise it is written as free.
                If elem Is Nothing Then
                    FileUtilities.DataFileAssign(nfile, "Attach", "None", False, False)
                ElseIf elem.Wall.IncludeInCalculation Then
                    FileUtilities.DataFileAssign(nfile, "Attach", "Panel", False, False)
                    FileUtilities.DataFileAssign(nfile, "EWall", elem.Wall.Id)
                    FileUtilities.DataFileAssign(nfile, "EID", elem.Id)
                Else
                    'sto gestendo una fondazione superficiale per cui non scrivo le info, 
                    'perchè non esiste un elemento finito del muro (=> lo metto come spostamento imposto secondo la regola scelta)
                    FileUtilities.DataFileAssign(nfile, "Attach", "None", False, False)
                End If
                ' The release setting of each end is written as its integer code.
                FileUtilities.DataFileAssign(nfile, "Release", CInt(f.Releases(j)))
                FileUtilities.DataFileBracketClose(nfile)
            Next
        End If

        If Not f.FoundationBeam Then
            ' Each afference wall gets its own record that repeats the total count. Three walls
            ' give three records, each with NumAff 3.
            If f.GeometryFrame.AfferenceWalls.Count > 0 Then
                For j As Integer = 0 To f.GeometryFrame.AfferenceWalls.Count - 1
                    FileUtilities.DataFileBracketOpen(nfile, "AddAfferenceWall")
                    FileUtilities.DataFileAssign(nfile, "NumAff", f.GeometryFrame.AfferenceWalls.Count)
                    FileUtilities.DataFileAssign(nfile, "AffWall", f.GeometryFrame.AfferenceWalls.WallCollection(j).Id)
                    FileUtilities.DataFileBracketClose(nfile)
                Next
            End If
        Else
            'altrimenti è la travatura di fondazione, metto come unico muro affluente quello di appartenenza
            If f.Wall IsNot Nothing Then
                ' A foundation beam gets a single afference record with a count of one and its own
                ' wall, and gets none when f.Wall is not set.
                FileUtilities.DataFileBracketOpen(nfile, "AddAfferenceWall")
                FileUtilities.DataFileAssign(nfile, "NumAff", 1.0F)
                FileUtilities.DataFileAssign(nfile, "AffWall", f.Wall.Id)
                FileUtilities.DataFileBracketClose(nfile)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the Corners block. Each thick frame whose two node IDs differ becomes an Add record
    ''' with both nodes and its perimetral-line count, followed by one AddLine record per perimetral
    ''' line. Thick frames with equal node IDs are skipped entirely. Unlike write_frame, this check
    ''' compares IDs rather than object references.
    ''' </summary>
    Private Sub ThickFramesBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model)
        FileUtilities.DataFileStartBlock(nfile, "Corners")
        For Each tframe As ThickFrame In model.Elements.ThickFrames
            If tframe.ComputationalNode(0).Id <> tframe.ComputationalNode(1).Id Then
                'scrittura del frame
                FileUtilities.DataFileBracketOpen(nfile, "Add")
                FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(tframe.Id), False, False)
                FileUtilities.DataFileAssign(nfile, "Node1", ConvertToString(tframe.ComputationalNode(0).Id), False, False)
                FileUtilities.DataFileAssign(nfile, "Node2", ConvertToString(tframe.ComputationalNode(1).Id), False, False)
                FileUtilities.DataFileAssign(nfile, "NumEdge", ConvertToString(tframe.PerimetralLines.Count), False, False)
                ' This assigns InnerFrame on the thick frame itself as a side effect of exporting.
                ' The InnerFrame key is written only when a frame between the two nodes is found.
                tframe.InnerFrame = model.Finder.FindFrame(tframe.ComputationalNode(0), tframe.ComputationalNode(1), False, True)
                If tframe.InnerFrame IsNot Nothing Then
                    FileUtilities.DataFileAssign(nfile, "InnerFrame", tframe.InnerFrame.Id)
                End If
                FileUtilities.DataFileBracketClose(nfile)

                For Each pl As PerimetralLine In tframe.PerimetralLines
                    FileUtilities.DataFileBracketOpen(nfile, "AddLine")
                    FileUtilities.DataFileAssign(nfile, "Joint1", ConvertToString(pl.Node1.Id), False, False)
                    FileUtilities.DataFileAssign(nfile, "Joint2", ConvertToString(pl.Node2.Id), False, False)

                    'stampo i valori di campaggine della cornice
                    Dim QEff As TDBIntersectionInfo.AmmorsEnum = tframe.CornerQuality.Ammors

                    'caso della qualità avanzata per cui il profilo ha qualche spigolo con affidabilità
                    'diversa
                    If tframe.CornerQuality.Advanced IsNot Nothing AndAlso tframe.CornerQuality.Advanced.Count > 0 Then
                        ' The advanced entry is looked up by the first node's 2D position together
                        ' with the line. If an entry is found, its Ammors flag decides: True
                        ' writes the frame-level code plus any custom qualities, False writes 0.
                        Dim av As CornerAdvancedQuality = tframe.CornerQuality.Advanced.Find(tframe.Node(0).GetAsVector3F.GetAsVector2F, pl)

                        If av IsNot Nothing Then
                            If av.Ammors Then
                                FileUtilities.DataFileAssign(nfile, "Effective", CInt(QEff))
                                If QEff = TDBIntersectionInfo.AmmorsEnum.Custom Then
                                    FileUtilities.DataFileAssign(nfile, "CompQuality", tframe.CornerQuality.QualityCompression)
                                    FileUtilities.DataFileAssign(nfile, "TrazQuality", tframe.CornerQuality.QualityTraction)
                                    FileUtilities.DataFileAssign(nfile, "AssQuality", tframe.CornerQuality.QualitySliding)
                                    If tframe.CornerQuality.MasonryMaterial IsNot Nothing Then
                                        FileUtilities.DataFileAssign(nfile, "Bending", tframe.CornerQuality.MasonryMaterial.Bending.GetName(), False, False)
                                        FileUtilities.DataFileAssign(nfile, "Sliding", tframe.CornerQuality.MasonryMaterial.Sliding.GetName(), False, False)
                                    End If
                                End If
                            Else
                                FileUtilities.DataFileAssign(nfile, "Effective", 0.0F)
                            End If
                            FileUtilities.DataFileBracketClose(nfile)
                            ' Continue For skips the standard path below, so a line never gets two
                            ' Effective keys.
                            Continue For
                        End If

                    End If

                    'Caso della cornice standard, oppure caso che ho riscontrato che ci sono casi in cui
                    'la qualità avnzata non è definita per uno dei nodi, e allora vuol dire che la cantonale
                    'deve essere esclusa
                    FileUtilities.DataFileAssign(nfile, "Effective", CInt(QEff))
                    ' Only the Custom code adds the three quality values, plus the bending and
                    ' sliding law names when a masonry material is set.
                    If QEff = TDBIntersectionInfo.AmmorsEnum.Custom Then
                        FileUtilities.DataFileAssign(nfile, "CompQuality", tframe.CornerQuality.QualityCompression)
                        FileUtilities.DataFileAssign(nfile, "TrazQuality", tframe.CornerQuality.QualityTraction)
                        FileUtilities.DataFileAssign(nfile, "AssQuality", tframe.CornerQuality.QualitySliding)
                        If tframe.CornerQuality.MasonryMaterial IsNot Nothing Then
                            FileUtilities.DataFileAssign(nfile, "Bending", tframe.CornerQuality.MasonryMaterial.Bending.GetName(), False, False)
                            FileUtilities.DataFileAssign(nfile, "Sliding", tframe.CornerQuality.MasonryMaterial.Sliding.GetName(), False, False)
                        End If
                    End If
                    FileUtilities.DataFileBracketClose(nfile)
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the NLinks block using the walls in ExportWalls, or all model walls when ExportWalls
    ''' is Nothing. Each link produces an Add record with six law strings and six damping values,
    ''' three translational and three rotational. Two AddJoint records follow it.
    ''' </summary>
    Private Sub NLinksBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)
        FileUtilities.DataFileStartBlock(nfile, "NLinks")

        Dim w As Surface, j As Integer, nl As NLink, e As FaceElement

        Dim MyWalls As WallCollection
        If ExportWalls Is Nothing Then
            MyWalls = model.Elements.Walls
        Else
            MyWalls = ExportWalls
        End If

        For Each w In MyWalls
            For Each nl In w.Elements.NLinks
                FileUtilities.DataFileBracketOpen(nfile, "Add")
                FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(nl.Id), False, False)
                If w.ModelIndex = 0 Then
                    FileUtilities.DataFileAssign(nfile, "Surface", "None", False, False)
                Else
                    FileUtilities.DataFileAssign(nfile, "Surface", w.Id)
                End If
                FileUtilities.DataFileAssign(nfile, "Mat_U1", nl.GetXLawString, False, False)
                FileUtilities.DataFileAssign(nfile, "Mat_U2", nl.GetYLawString, False, False)
                FileUtilities.DataFileAssign(nfile, "Mat_U3", nl.GetZLawString, False, False)

                FileUtilities.DataFileAssign(nfile, "Mat_R1", nl.GetRXLawString, False, False)
                FileUtilities.DataFileAssign(nfile, "Mat_R2", nl.GetRYLawString, False, False)
                FileUtilities.DataFileAssign(nfile, "Mat_R3", nl.GetRZLawString, False, False)

                FileUtilities.DataFileAssign(nfile, "Damp_U1", ConvertToString(nl.GetDampingX), False, False)
                FileUtilities.DataFileAssign(nfile, "Damp_U2", ConvertToString(nl.GetDampingY), False, False)
                FileUtilities.DataFileAssign(nfile, "Damp_U3", ConvertToString(nl.GetDampingZ), False, False)

                FileUtilities.DataFileAssign(nfile, "Damp_R1", ConvertToString(nl.GetDampingRX), False, False)
                FileUtilities.DataFileAssign(nfile, "Damp_R2", ConvertToString(nl.GetDampingRY), False, False)
                FileUtilities.DataFileAssign(nfile, "Damp_R3", ConvertToString(nl.GetDampingRZ), False, False)
                If w.ModelIndex = 0 Then
                    FileUtilities.DataFileAssign(nfile, "RefJoint", nl.RefNode.Id)
                End If

                FileUtilities.DataFileBracketClose(nfile)

                For j = 0 To 1
                    FileUtilities.DataFileBracketOpen(nfile, "AddJoint")
                    FileUtilities.DataFileAssign(nfile, "Joint", ConvertToString(nl.Node(j).Id), False, False)
                    e = nl.Elem(j)
                    ' A link end is attached to the panel whenever it has an element. Unlike frame
                    ' ends, the wall's IncludeInCalculation flag is not checked here.
                    If e Is Nothing Then
                        FileUtilities.DataFileAssign(nfile, "Attach", "None", False, False)
                    Else
                        FileUtilities.DataFileAssign(nfile, "Attach", "Panel", False, False)
                        FileUtilities.DataFileAssign(nfile, "EWall", e.Wall.Id)
                        FileUtilities.DataFileAssign(nfile, "EID", e.Id)
                    End If
                    FileUtilities.DataFileBracketClose(nfile)
                Next
            Next
        Next
    End Sub

    Private Sub RestraintsBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)
        FileUtilities.DataFileStartBlock(nfile, "Restraints")
        Dim w As Surface, b As Restraint, ret As Boolean

        Dim MyWalls As WallCollection
        If ExportWalls Is Nothing Then
            MyWalls = model.Elements.Walls
        Else
            MyWalls = ExportWalls
        End If

        For Each w In MyWalls
            For Each b In w.Elements.Restraints
                ret = False
                If b.nNodes = 1 Then
                    If b.Format IsNot Nothing Then
                        ret = True
                        FileUtilities.DataFileBracketOpen(nfile, "Add")
                        FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(b.Id), False, False)
                        ' A single-node restraint lists its node with 0 as the second joint.
                        FileUtilities.DataFileAssign(nfile, "Joints", ConvertToString(b.Node(0).Id) & ",0", True, False)
                    End If
                Else
                    ret = True
                    FileUtilities.DataFileBracketOpen(nfile, "Add")
                    FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(b.Id), False, False)
                    FileUtilities.DataFileAssign(nfile, "Joints", ConvertToString(b.Node(0).Id) & "," & ConvertToString(b.Node(1).Id), True, False)
                End If

                If b.Format IsNot Nothing Then
                    ' A rigid restraint delegates each of the six degrees of freedom, indices 0 to
                    ' 5, to write_restraint_DOF.
                    If b.Format.FoundationType = FoundationTemplate.FoundationTypeEnum.RigidRestraint Then
                        'modello classico in worksheet
                        For i As Integer = 0 To 5
                            write_restraint_DOF(nfile, i, b.Format, b)
                        Next
                    ElseIf b.Format.FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
                        ' A line-shaped foundation is fully fixed when neither end has a point
                        ' load. Otherwise Y and RZ get a stiffness of 1E+20 instead of Fix.
                        If b.PointLoad(0) Is Nothing AndAlso b.PointLoad(1) Is Nothing Then
                            FileUtilities.DataFileAssign(nfile, "X", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "Y", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "Z", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "RX", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "RY", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "RZ", "Fix", False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "X", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "Y", "1E+20", False, False)
                            FileUtilities.DataFileAssign(nfile, "Z", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "RX", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "RY", "Fix", False, False)
                            FileUtilities.DataFileAssign(nfile, "RZ", "1E+20", False, False)
                        End If

                        If b.Format IsNot Nothing Then
                            FileUtilities.DataFileAssign(nfile, "Ground", b.Format.Name, False, False)
                        End If

                        If b.Format IsNot Nothing Then
                            FileUtilities.DataFileAssign(nfile, "B_contact", b.Format.GetBContact)
                        End If
                    Else
                        'modello di suolo definito nelle proprietà della restraint
                        FileUtilities.DataFileAssign(nfile, "X", "Fix", False, False)
                        FileUtilities.DataFileAssign(nfile, "Y", "Fix", False, False)
                        ' Spring values come from the subgrade constant and footprint. With SoilK
                        ' 10, width 2 and length 3, Z is 60, RX is 2/3·60·3 = 120 and RY is
                        ' 2/3·60·2 = 80.
                        FileUtilities.DataFileAssign(nfile, "Z", b.Format.SoilK * b.Format.SubFoundationWidth * b.Format.SubFoundationLength)
                        FileUtilities.DataFileAssign(nfile, "RX", 2.0F / 3.0F * b.Format.SoilK * b.Format.SubFoundationWidth * b.Format.SubFoundationLength *
                                         b.Format.SubFoundationLength)
                        FileUtilities.DataFileAssign(nfile, "RY", 2.0F / 3.0F * b.Format.SoilK * b.Format.SubFoundationWidth * b.Format.SubFoundationLength *
                                         b.Format.SubFoundationWidth)
                        FileUtilities.DataFileAssign(nfile, "RZ", "Fix", False, False)
                    End If

                    'aggiunge i materiali dell'ancoraggio
                    If b.SpecificMaterialCC_Anchor IsNot Nothing Then
                        ' Anchor bending and sliding law names are written only for restraints
                        ' with a format, and "NONE" is written when no anchor material is set.
                        FileUtilities.DataFileAssign(nfile, "Bending", b.SpecificMaterialCC_Anchor.Bending.GetName(), False, False)
                        FileUtilities.DataFileAssign(nfile, "Sliding", b.SpecificMaterialCC_Anchor.Sliding.GetName(), False, False)
                    Else
                        FileUtilities.DataFileAssign(nfile, "Bending", "NONE", False, False)
                        FileUtilities.DataFileAssign(nfile, "Sliding", "NONE", False, False)
                    End If
                End If

                If ret Then
                    FileUtilities.DataFileBracketClose(nfile)
                End If

            Next
        Next

        ' This restraint holds UnwantedNode1, the joint written for frames whose nodes coincide,
        ' and takes its ID, as the Coords block does.
        FileUtilities.DataFileBracketOpen(nfile, "Add")
        ' This record is written on every export, whether or not any coincident frame was emitted.
        FileUtilities.DataFileAssign(nfile, "ID", UnwantedNode1, False, False)
        FileUtilities.DataFileAssign(nfile, "Joints", UnwantedNode1 & ",0", True, False)
        FileUtilities.DataFileBracketClose(nfile)

    End Sub

    ''' <summary>
    ''' Writes a single Set record that applies to all interfaces. IMax pairs model.iMax with 15, or
    ''' with model.iMax2 for Rect3D models, so iMax 20 on another behaviour gives "20,15".
    ''' </summary>
    Private Sub InterfacesBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model)

        FileUtilities.DataFileStartBlock(nfile, "Interfaces")
        FileUtilities.DataFileBracketOpen(nfile, "Set")
        FileUtilities.DataFileAssign(nfile, "Int", "All", False, False)
        Dim tmp As String = "15"

        If model.Behaviour = Model.BehaviourType.Rect3D Then
            tmp = ConvertToString(model.iMax2)
        End If

        FileUtilities.DataFileAssign(nfile, "IMax", ConvertToString(model.iMax) & "," & tmp, True, False)
        ' The interface material is taken from the elements.
        FileUtilities.DataFileAssign(nfile, "Mat", "Elements", False, False)
        FileUtilities.DataFileBracketClose(nfile)
    End Sub

End Module
