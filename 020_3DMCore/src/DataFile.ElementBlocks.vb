' Writes the element sections of the solver data file. These are panels and bodies, 3D quads, 3D
' vertexes and frames, each written as a named block of bracketed "Add" entries that hold
' key/value assignments. Each routine takes the open StreamWriter, the model and an optional wall
' collection; when that collection is Nothing, the model's own walls are exported. The panel, quad
' and vertex routines skip walls whose ModelIndex is 0 and that are excluded from calculation,
' while the frame routine visits every wall. Entries are written through the FileUtilities
' helpers, and frames are passed to write_frame.
Imports System.IO
Imports BaseLyr
Imports CModel
Imports CSLVR
Partial Public Module DataFile
#Region "Read Datafile - Write Blocks"

    ''' <summary>
    ''' Emits the "Panels" block in three passes per wall: masonry or concrete panels (skipped in
    ''' Quad3D), then bodies, then compound bodies. Bodies with several elementary parts, and
    ''' compound bodies with several simple bodies, are written as one "Add" entry followed
    ''' immediately by one "AddElementary" entry per extra part.
    ''' </summary>
    Private Sub PanelsBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)

        'PANELS
        Dim k, i As Integer
        Dim jointstring As String
        ' Running sum of the elemnodes values gathered from every extra simple body. It starts at
        ' the Integer default of 0 and is never reset between compound bodies or walls, so its
        ' value carries across the whole export.
        Dim nodeoffset As Integer
        Dim currmasonrymaterial As MasonryMaterial


        ' Exits before opening the block when there is nothing to write. In Quad3D, panels are
        ' never exported, so only bodies and compound bodies count. Compound bodies are counted
        ' only from the first entry of the model's wall collection.
        If model.Behaviour = Model.BehaviourType.Quad3D Then
            If model.BodiesCount() + model.Elements.Walls.WallCollection(0).Elements.CBodies.Count = 0 Then Exit Sub
        ElseIf model.PanelsCount() + model.BodiesCount() + model.Elements.Walls.WallCollection(0).Elements.CBodies.Count = 0 Then
            'NOTE: THE COMPOUND BODIES PANELS ARE NOT CONSIDERED IN PANELSCOUNT 
            Exit Sub
        End If

        ' Opens the first block; further "Panels" headers may be started inside the panel loop
        ' below.
        FileUtilities.DataFileStartBlock(nfile, "Panels")

        Dim currwall As Surface
        Dim currpanel As Panel
        Dim currbody As Body
        Dim currbodyelem As BodyElementary
        Dim currcbody As CompoundBody
        Dim currsbody As SimpleBody

        Dim singlewall As WallCollection
        If ExportWalls Is Nothing Then singlewall = model.Elements.Walls Else singlewall = ExportWalls

        ' Chunk limit for panel entries. Because the check runs before the increment, a new header
        ' is written on the 102nd panel, when the counter reads 101. Each block therefore holds up
        ' to 101 panels; bodies do not advance the counter.
        Dim nMaxPanels As Integer = 100
        Dim iLocalPanels As Integer = 0

        For Each currwall In singlewall
            ' Walls with ModelIndex 0 that are marked as not included in calculation are skipped
            ' entirely. Every other wall, including ModelIndex 0 walls that are included, is
            ' exported.
            If Not (currwall.ModelIndex = 0 And currwall.IncludeInCalculation = False) Then

                If model.Behaviour <> Model.BehaviourType.Quad3D Then
                    For Each currpanel In currwall.Elements.Panels 'PANNELLI

                        If iLocalPanels > nMaxPanels Then
                            FileUtilities.DataFileStartBlock(nfile, "Panels")
                            iLocalPanels = 0
                        End If
                        iLocalPanels += 1

                        FileUtilities.DataFileBracketOpen(nfile, "Add")
                        FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(currpanel.Id))

                        ' Each panel is written with exactly four computational nodes, indexes 0
                        ' to 3, as a comma-separated list.
                        FileUtilities.DataFileAssign(nfile, "Joints", ConvertToString(currpanel.ComputationalNode(0).Id) & "," & ConvertToString(currpanel.ComputationalNode(1).Id) & "," & ConvertToString(currpanel.ComputationalNode(2).Id) & "," & ConvertToString(currpanel.ComputationalNode(3).Id), True)
                        FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(currpanel.GetThickness()))

                        ' Default masonry material. The SpecificMaterialCC branch below replaces
                        ' it; the other masonry branches use it as is.
                        currmasonrymaterial = currpanel.GetMasonryMaterial()

                        'Write the materials in the current panel
                        If currpanel.Format.FormatType = formatType.MasonryPanel Then
                            ' Material priority for masonry panels: an explicit SpecificMaterialCC
                            ' first, then the CAM override, then the fiber override, then the
                            ' default material. Only the CAM and fiber cases add a "Reinforcement"
                            ' key.
                            If Not currpanel.SpecificMaterialCC Is Nothing Then
                                currmasonrymaterial = currpanel.SpecificMaterialCC

                                FileUtilities.DataFileAssign(nfile, "Shearing", currmasonrymaterial.Shearing.GetName)
                                FileUtilities.DataFileAssign(nfile, "Bending", currmasonrymaterial.Bending.GetName)
                                FileUtilities.DataFileAssign(nfile, "Sliding", currmasonrymaterial.Sliding.GetName)
                            ElseIf currpanel.UseSpecificMaterialsCAM Then

                                FileUtilities.DataFileAssign(nfile, "Shearing", currmasonrymaterial.Shearing.GetName)
                                FileUtilities.DataFileAssign(nfile, "Bending", currmasonrymaterial.Bending.GetName)
                                FileUtilities.DataFileAssign(nfile, "Sliding", currmasonrymaterial.Sliding.GetName)
                                ' The reinforcement is referenced by the DataFileId of the
                                ' overriding CAM feature, written as a Single.
                                FileUtilities.DataFileAssign(nfile, "Reinforcement", CSng(currpanel.OverridingFeatures.CAM.DataFileId))
                            ElseIf currpanel.UseSpecificMaterialsFiber Then

                                FileUtilities.DataFileAssign(nfile, "Shearing", currmasonrymaterial.Shearing.GetName)
                                FileUtilities.DataFileAssign(nfile, "Bending", currmasonrymaterial.Bending.GetName)
                                FileUtilities.DataFileAssign(nfile, "Sliding", currmasonrymaterial.Sliding.GetName)
                                FileUtilities.DataFileAssign(nfile, "Reinforcement", CSng(currpanel.OverridingFeatures.Fibers.DataFileId))
                            Else


                                FileUtilities.DataFileAssign(nfile, "Shearing", currmasonrymaterial.Shearing.GetName)
                                FileUtilities.DataFileAssign(nfile, "Bending", currmasonrymaterial.Bending.GetName)
                                FileUtilities.DataFileAssign(nfile, "Sliding", currmasonrymaterial.Sliding.GetName)

                            End If
                        Else
                            'is a cla wall

                            Dim cmat As ConcreteMaterial = currpanel.GetConcreteMaterial

                            ' Concrete path: shearing and bending come from the concrete material,
                            ' and sliding is written as the "__dontcare__" placeholder.
                            FileUtilities.DataFileAssign(nfile, "Shearing", cmat.Shear.GetName)
                            FileUtilities.DataFileAssign(nfile, "Bending", cmat.Bending.GetName)
                            FileUtilities.DataFileAssign(nfile, "Sliding", "__dontcare__")
                            ' The panel's Format is cast to RCWallTemplate. A format of any other
                            ' type raises InvalidCastException here and stops the export.
                            FileUtilities.DataFileAssign(nfile, "Reinforcement", CSng(CType(currpanel.Format, RCWallTemplate).DataFileId))

                        End If

                        ' Panels on the ModelIndex 0 wall are tagged "RigidFloor"; all others
                        ' carry their wall's Id as a Single.
                        If currpanel.Wall.ModelIndex = 0 Then
                            FileUtilities.DataFileAssign(nfile, "Wall", "RigidFloor")
                        Else
                            FileUtilities.DataFileAssign(nfile, "Wall", CType(currpanel.Wall.Id, Single))
                        End If

                        FileUtilities.DataFileAssign(nfile, "Mass", ConvertToString(currpanel.ExplicitMass))
                        FileUtilities.DataFileAssign(nfile, "Stage", ConvertToString(currpanel.Format.Stage))

                        FileUtilities.DataFileBracketClose(nfile)

                    Next
                End If

                ' Bodies are exported in every behaviour, Quad3D included, and do not advance the
                ' panel chunk counter.
                For Each currbody In currwall.Elements.Bodies
                    FileUtilities.DataFileBracketOpen(nfile, "Add")
                    FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(currbody.Id))
                    ' "Dim" is the body's total node count, even when the joints listed below come
                    ' only from the first elementary part.
                    FileUtilities.DataFileAssign(nfile, "Dim", ConvertToString(currbody.nNodes))

                    Dim bodymaterial As PastableFormat
                    ' With a single elementary part, the joints are the body's own computational
                    ' nodes 0 to nNodes-1. Otherwise the first elementary part's nodes are written
                    ' here, and the remaining parts follow as "AddElementary" entries.
                    If currbody.nElementary = 1 Then
                        jointstring = ConvertToString(currbody.ComputationalNode(0).Id)
                        For k = 1 To currbody.nNodes - 1
                            jointstring = jointstring & "," & ConvertToString(currbody.ComputationalNode(k).Id)
                        Next
                        FileUtilities.DataFileAssign(nfile, "Joints", jointstring, True)
                    Else
                        currbodyelem = currbody.Elementary.BodyElementaryCollection(0)
                        jointstring = ConvertToString(currbodyelem.Node(0).Id)
                        For k = 1 To currbodyelem.nNodes - 1
                            jointstring = jointstring & "," & ConvertToString(currbodyelem.Node(k).Id)
                        Next
                        FileUtilities.DataFileAssign(nfile, "Joints", jointstring, True)
                    End If

                    FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(currbody.GetThickness()))
                    ' Body shearing is always written as "Rigid", whatever the material.
                    FileUtilities.DataFileAssign(nfile, "Shearing", "Rigid")

                    ' Material priority for bodies: SpecificMaterialCC, then the masonry material,
                    ' then the concrete material. The cast to MasonryMaterial assumes
                    ' SpecificMaterialCC is masonry.
                    If Not currbody.SpecificMaterialCC Is Nothing Then
                        bodymaterial = currbody.SpecificMaterialCC
                        FileUtilities.DataFileAssign(nfile, "Bending", CType(bodymaterial, MasonryMaterial).Bending.GetName)
                        FileUtilities.DataFileAssign(nfile, "Sliding", CType(bodymaterial, MasonryMaterial).Sliding.GetName)
                    ElseIf Not currbody.GetMasonryMaterial() Is Nothing Then
                        bodymaterial = currbody.GetMasonryMaterial()
                        FileUtilities.DataFileAssign(nfile, "Bending", CType(bodymaterial, MasonryMaterial).Bending.GetName)
                        FileUtilities.DataFileAssign(nfile, "Sliding", CType(bodymaterial, MasonryMaterial).Sliding.GetName)
                    Else
                        ' Concrete fallback writes only "Bending"; no "Sliding" key is emitted for
                        ' such bodies.
                        bodymaterial = currbody.GetConcreteMaterial()
                        FileUtilities.DataFileAssign(nfile, "Bending", CType(bodymaterial, ConcreteMaterial).Bending.GetName)
                    End If

                    ' On the ModelIndex 0 wall, only Floor and Diaphragm subtypes get a "Wall"
                    ' key. A body of any other subtype there is written without one.
                    If currwall.ModelIndex = 0 Then
                        Select Case currbody.SubType
                            Case Body.SubTypeConstant.Floor
                                FileUtilities.DataFileAssign(nfile, "Wall", "RigidFloor")
                            Case Body.SubTypeConstant.Diaphragm
                                FileUtilities.DataFileAssign(nfile, "Wall", "Diaphragm")
                        End Select
                    Else
                        FileUtilities.DataFileAssign(nfile, "Wall", CType(currwall.Id, Single))
                    End If

                    FileUtilities.DataFileAssign(nfile, "Mass", ConvertToString(currbody.MassX) & "," & ConvertToString(currbody.MassY) & "," & ConvertToString(currbody.MassZ), True)
                    FileUtilities.DataFileAssign(nfile, "Rotational", ConvertToString(currbody.MassX) & "," & ConvertToString(currbody.MassY) & "," & ConvertToString(currbody.MassZ), True)
                    FileUtilities.DataFileAssign(nfile, "Restraints", ConvertToString(currbody.RestraintX) & "," & ConvertToString(currbody.RestraintY) & "," & ConvertToString(currbody.RestraintZ), True)
                    FileUtilities.DataFileAssign(nfile, "Stage", ConvertToString(currbody.Format.Stage))

                    FileUtilities.DataFileBracketClose(nfile)

                    ' Extra elementary parts, indexes 1 to nElementary-1, are written after the
                    ' body's bracket is closed, each listing its own node Ids. Index 0 was already
                    ' used for the body's "Joints".
                    If currbody.nElementary > 1 Then
                        For i = 1 To currbody.nElementary - 1
                            currbodyelem = currbody.Elementary.BodyElementaryCollection(i)
                            FileUtilities.DataFileBracketOpen(nfile, "AddElementary")
                            jointstring = ConvertToString(currbodyelem.Node(0).Id)
                            For k = 1 To currbodyelem.nNodes - 1
                                jointstring = jointstring & "," & ConvertToString(currbodyelem.Node(k).Id)
                            Next
                            FileUtilities.DataFileAssign(nfile, "ElementaryJoints", jointstring, True)
                            FileUtilities.DataFileBracketClose(nfile)
                        Next
                    End If
                Next

                For Each currcbody In currwall.Elements.CBodies
                    ' Compound bodies with no simple bodies, or that are not structural, are
                    ' skipped entirely.
                    If currcbody.Elements.Count > 0 AndAlso currcbody.IsStructuralBody() Then
                        FileUtilities.DataFileBracketOpen(nfile, "Add")
                        FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(currcbody.Id))

                        Dim ndim As Integer
                        ' Rigid or format-less compound bodies count the nodes of the whole
                        ' compound body. Any other structural type counts only the first simple
                        ' body's nodes.
                        If currcbody.Elements.SimpleBodyCollection(0).Format Is Nothing OrElse currcbody.Elements.SimpleBodyCollection(0).Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                            FileUtilities.DataFileAssign(nfile, "Dim", ConvertToString(currcbody.TotalComputationalNodes()))
                            ndim = currcbody.TotalComputationalNodes()
                        Else
                            FileUtilities.DataFileAssign(nfile, "Dim", ConvertToString(currcbody.Elements.SimpleBodyCollection(0).AllComputationalNodes().Count))
                            ndim = currcbody.Elements.SimpleBodyCollection(0).AllComputationalNodes().Count
                        End If

                        currsbody = currcbody.Elements.SimpleBodyCollection(0)
                        ' The first simple body supplies the main "Joints" list, called with the
                        ' running nodeoffset.
                        FileUtilities.DataFileAssign(nfile, "Joints", currsbody.AllComputationalNodesId(nodeoffset), True)
                        FileUtilities.DataFileAssign(nfile, "CornerJoints", currcbody.CornerNodesId(), True)
                        FileUtilities.DataFileAssign(nfile, "ElementaryCornerJoints", currcbody.ElementaryCornerNodesIndexes(), True)

                        If Not currsbody.Format Is Nothing Then
                            FileUtilities.DataFileAssign(nfile, "Format", currsbody.Format.Name)
                        End If

                        ' Thickness and materials fall into four cases. No format and no default
                        ' floor template: the body's own thickness and materials. No format: the
                        ' default template's equivalent thickness. Rigid format: section thickness
                        ' with "__dontcare__" materials. Any other format: section materials plus
                        ' a local X direction.
                        If currsbody.Format Is Nothing And model.Elements.DefaultFloorTemplate Is Nothing Then
                            FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(currsbody.GetThickness()))
                            FileUtilities.DataFileAssign(nfile, "Shearing", "Rigid")
                            FileUtilities.DataFileAssign(nfile, "Bending", currsbody.matBending.GetName)
                            FileUtilities.DataFileAssign(nfile, "Sliding", currsbody.matSliding.GetName)
                        ElseIf currsbody.Format Is Nothing Then
                            ' The default floor template only supplies the thickness here; bending
                            ' and sliding still come from the simple body itself.
                            FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(model.Elements.DefaultFloorTemplate.Section.s_eq))
                            FileUtilities.DataFileAssign(nfile, "Shearing", "Rigid")
                            FileUtilities.DataFileAssign(nfile, "Bending", currsbody.matBending.GetName)
                            FileUtilities.DataFileAssign(nfile, "Sliding", currsbody.matSliding.GetName)
                        ElseIf currsbody.Format.StructuralBehaviour = FloorTemplate.StructuralType.Rigid Then
                            FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(currsbody.Format.Section.s_eq))
                            FileUtilities.DataFileAssign(nfile, "Shearing", "Rigid")
                            FileUtilities.DataFileAssign(nfile, "Bending", "__dontcare__")
                            FileUtilities.DataFileAssign(nfile, "Sliding", "__dontcare__")
                        Else
                            FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(currsbody.Format.Section.s_eq))
                            FileUtilities.DataFileAssign(nfile, "Shearing", currsbody.Format.Section.MaterialShearing.Name)
                            FileUtilities.DataFileAssign(nfile, "Bending", currsbody.Format.Section.MaterialBending.Name)
                            FileUtilities.DataFileAssign(nfile, "Sliding", "__dontcare__")
                            ' Non-rigid floors also export their local X direction as an x,y,z
                            ' triple in the "Dir" key.
                            Dim xdir As Vector3F = currsbody.GetXDirection()
                            FileUtilities.DataFileAssign(nfile, "Dir", ConvertToString(xdir.x) & "," & ConvertToString(xdir.y) & "," & ConvertToString(xdir.z), True)
                        End If

                        If currwall.ModelIndex = 0 Then
                            ' A missing format is treated as Rigid and becomes "Diaphragm". Plate
                            ' becomes "Plate", and any other structural type on the ModelIndex 0
                            ' wall gets no "Wall" key.
                            Select Case If(currsbody.Format Is Nothing, FloorTemplate.StructuralType.Rigid, currsbody.Format.StructuralBehaviour)
                                Case FloorTemplate.StructuralType.Rigid
                                    FileUtilities.DataFileAssign(nfile, "Wall", "Diaphragm")
                                Case FloorTemplate.StructuralType.Plate
                                    FileUtilities.DataFileAssign(nfile, "Wall", "Plate")
                            End Select
                        Else
                            FileUtilities.DataFileAssign(nfile, "Wall", CType(currwall.Id, Single))
                        End If

                        ' Mass and rotational inertia come from the compound body as a whole,
                        ' while restraints come from its first simple body.
                        FileUtilities.DataFileAssign(nfile, "Mass", ConvertToString(currcbody.Mass.x) & "," & ConvertToString(currcbody.Mass.y) & "," & ConvertToString(currcbody.Mass.z), True)
                        FileUtilities.DataFileAssign(nfile, "Rotational", ConvertToString(currcbody.Im.x) & "," & ConvertToString(currcbody.Im.y) & "," & ConvertToString(currcbody.Im.z), True)
                        FileUtilities.DataFileAssign(nfile, "Restraints", ConvertToString(currsbody.RestraintX) & "," & ConvertToString(currsbody.RestraintY) & "," & ConvertToString(currsbody.RestraintZ), True)
                        FileUtilities.DataFileAssign(nfile, "Area", currcbody.GetComputationalArea())
                        FileUtilities.DataFileAssign(nfile, "GCentre", ConvertToString(currcbody.ComputationalG.x) & "," & ConvertToString(currcbody.ComputationalG.y) & "," & ConvertToString(currcbody.ComputationalG.z), True)

                        FileUtilities.DataFileBracketClose(nfile)

                        For Each currsbody In currcbody.Elements
                            ' The first simple body is skipped by reference identity because its
                            ' nodes are already in the main entry. Every other simple body becomes
                            ' an "AddElementary" entry.
                            If currsbody IsNot currcbody.Elements.SimpleBodyCollection(0) Then
                                FileUtilities.DataFileBracketOpen(nfile, "AddElementary")
                                If Not currsbody.Format Is Nothing Then
                                    FileUtilities.DataFileAssign(nfile, "Format", currsbody.Format.Name)
                                End If
                                Dim elemnodes As Integer = 0
                                FileUtilities.DataFileAssign(nfile, "ElementaryJoints", currsbody.AllComputationalNodesId(elemnodes), True)
                                FileUtilities.DataFileBracketClose(nfile)
                                ' Whatever elemnodes holds after the call is added to nodeoffset,
                                ' and that running total is what the next compound body's main
                                ' "Joints" call receives.
                                nodeoffset += elemnodes
                            End If
                        Next
                    End If
                Next

            End If
        Next

    End Sub

    ''' <summary>
    ''' Emits the "Quads" block only in Quad3D behaviour and only when the model reports at least
    ''' one quad. Each quad becomes one "Add" entry.
    ''' </summary>
    Private Sub QuadsBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)

        'aggiunta gestione quads
        'QUADS Export
        Dim currwall As Surface
        Dim currquad As Quad

        'Quad 3D
        If model.Behaviour = Model.BehaviourType.Quad3D Then
            If model.QuadsCount <> 0 Then
                FileUtilities.DataFileStartBlock(nfile, "Quads")

                Dim singlewall As WallCollection
                If ExportWalls Is Nothing Then singlewall = model.Elements.Walls Else singlewall = ExportWalls

                For Each currwall In singlewall
                    If Not (currwall.ModelIndex = 0 And currwall.IncludeInCalculation = False) Then
                        If model.Behaviour = Model.BehaviourType.Quad3D Then
                            For Each currquad In currwall.Elements.Quads
                                FileUtilities.DataFileBracketOpen(nfile, "Add")
                                FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(currquad.Id))
                                FileUtilities.DataFileAssign(nfile, "Joints", ConvertToString(currquad.ComputationalNode(0).Id) & "," & ConvertToString(currquad.ComputationalNode(1).Id) & "," & ConvertToString(currquad.ComputationalNode(2).Id) & "," & ConvertToString(currquad.ComputationalNode(3).Id), True)
                                ' The thickness is repeated four times, one value per joint, so
                                ' the list lines up with the four joints above.
                                FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(currquad.GetThickness()) & "," & ConvertToString(currquad.GetThickness()) & "," & ConvertToString(currquad.GetThickness()) & "," & ConvertToString(currquad.GetThickness()), True)
                                ' The normals come from the quad's Node entries, not from its
                                ' ComputationalNode entries used for the joints.
                                FileUtilities.DataFileAssign(nfile, "n1", currquad.Node(0).Normal.GetStringData, True)
                                FileUtilities.DataFileAssign(nfile, "n2", currquad.Node(1).Normal.GetStringData, True)
                                FileUtilities.DataFileAssign(nfile, "n3", currquad.Node(2).Normal.GetStringData, True)
                                FileUtilities.DataFileAssign(nfile, "n4", currquad.Node(3).Normal.GetStringData, True)


                                ' Material keys are written only for masonry formats; a quad with
                                ' any other format gets no material keys at all.
                                If currquad.Format.FormatType = formatType.MasonryPanel Then 'Quad 3D
                                    'write materials
                                    Dim currentmasonry As MasonryMaterial = currquad.GetMasonryMaterial()

                                    FileUtilities.DataFileAssign(nfile, "Shearing", currentmasonry.Shearing.GetName)
                                    FileUtilities.DataFileAssign(nfile, "Bending", currentmasonry.Bending.GetName)
                                    FileUtilities.DataFileAssign(nfile, "Sliding", currentmasonry.Sliding.GetName)
                                End If
                                ' The test here is on the wall's Id rather than its ModelIndex. Id
                                ' 0 is written as the fixed "500" string, and any other Id as a
                                ' Single.
                                If currquad.Wall.Id = 0 Then
                                    FileUtilities.DataFileAssign(nfile, "Vault", "500")
                                Else
                                    FileUtilities.DataFileAssign(nfile, "Vault", CType(currquad.Wall.Id, Single))
                                End If
                                FileUtilities.DataFileAssign(nfile, "Mass", ConvertToString(currquad.ExplicitMass))
                                FileUtilities.DataFileBracketClose(nfile)
                            Next
                        End If
                    End If
                Next

            End If
        End If
    End Sub

    ''' <summary>
    ''' Emits the "Vertexes" block on the same conditions and with the same entry layout as quads,
    ''' but for three-node elements.
    ''' </summary>
    Private Sub VertexesBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)

        'aggiunta gestione Vertexes
        'Vertexes Export
        Dim currwall As Surface
        Dim currvertex As Vertex

        'Vertex 3D
        If model.Behaviour = Model.BehaviourType.Quad3D Then
            If model.VertexesCount <> 0 Then

                FileUtilities.DataFileStartBlock(nfile, "Vertexes")

                Dim singlewall As WallCollection
                If ExportWalls Is Nothing Then singlewall = model.Elements.Walls Else singlewall = ExportWalls

                For Each currwall In singlewall
                    If Not (currwall.ModelIndex = 0 And currwall.IncludeInCalculation = False) Then

                        If model.Behaviour = Model.BehaviourType.Quad3D Then
                            For Each currvertex In currwall.Elements.Vertexes
                                FileUtilities.DataFileBracketOpen(nfile, "Add")
                                FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(currvertex.Id))
                                ' A vertex has three joints, so the thickness and the normals n1
                                ' to n3 are each given three times, once per joint.
                                FileUtilities.DataFileAssign(nfile, "Joints", ConvertToString(currvertex.ComputationalNode(0).Id) & "," & ConvertToString(currvertex.ComputationalNode(1).Id) & "," & ConvertToString(currvertex.ComputationalNode(2).Id), True)
                                FileUtilities.DataFileAssign(nfile, "Th", ConvertToString(currvertex.GetThickness()) & "," & ConvertToString(currvertex.GetThickness()) & "," & ConvertToString(currvertex.GetThickness()), True)
                                FileUtilities.DataFileAssign(nfile, "n1", currvertex.Node(0).Normal.GetStringData, True)
                                FileUtilities.DataFileAssign(nfile, "n2", currvertex.Node(1).Normal.GetStringData, True)
                                FileUtilities.DataFileAssign(nfile, "n3", currvertex.Node(2).Normal.GetStringData, True)
                                If currvertex.Format.FormatType = formatType.MasonryPanel Then 'QuadVertex
                                    'write materials
                                    Dim currentmasonry As MasonryMaterial = currvertex.GetMasonryMaterial

                                    ' Unlike quads, masonry vertexes force shearing to "Rigid" and
                                    ' take only bending and sliding from the material.
                                    FileUtilities.DataFileAssign(nfile, "Shearing", "Rigid")
                                    FileUtilities.DataFileAssign(nfile, "Bending", currentmasonry.Bending.GetName)
                                    FileUtilities.DataFileAssign(nfile, "Sliding", currentmasonry.Sliding.GetName)
                                End If
                                ' Same "Vault" rule as quads: wall Id 0 is written as "500", and
                                ' any other Id as a Single.
                                If currvertex.Wall.Id = 0 Then
                                    FileUtilities.DataFileAssign(nfile, "Vault", "500")
                                Else
                                    FileUtilities.DataFileAssign(nfile, "Vault", CType(currvertex.Wall.Id, Single))
                                End If
                                FileUtilities.DataFileAssign(nfile, "Mass", ConvertToString(currvertex.ExplicitMass))
                                FileUtilities.DataFileBracketClose(nfile)
                            Next
                        End If
                    End If
                Next


            End If
        End If
    End Sub

    ''' <summary>
    ''' Always writes the "Frames" header, even when no frame is found. Unlike the other blocks, no
    ''' wall is filtered out by ModelIndex or IncludeInCalculation.
    ''' </summary>
    Private Sub FramesBlock(ByVal nfile As System.IO.StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)

        'Multi-Layer Frames Export
        FileUtilities.DataFileStartBlock(nfile, "Frames")
        Dim currwall As Surface
        Dim currframes As FrameCollection
        Dim currframe As Frame

        Dim singlewall As WallCollection
        If ExportWalls Is Nothing Then singlewall = model.Elements.Walls Else singlewall = ExportWalls

        For Each currwall In singlewall
            ' Each wall's frames are gathered with GetFrames(False), and each frame is written by
            ' write_frame.
            currframes = currwall.GetFrames(False)
            For Each currframe In currframes
                ' The Surface is cast to Wall. A surface of any other type raises
                ' InvalidCastException and stops the export.
                write_frame(nfile, model, currframe, CType(currwall, Wall))
            Next
        Next
    End Sub

#End Region

End Module
