' Computes the model's total mass per global axis and writes load combinations as bracketed blocks
' into a data file. GetMass first sums self-masses of the panels, bodies and frames in each wall.
' In in-plane models it then makes a second pass that adds out-of-plane shares, using GetCB to
' find the floor compound bodies under each element's computational centre. It finishes by adding
' load masses from the selected static analyses. That second pass reads the SelfMass values stored
' on panels and bodies by the first pass, so the passes must run in this order. write_load_combo1
' and write_load_combo2 each emit one header and one block per qualifying load element; they
' differ in how they pick force or displacement and in the Type and Redirectable values they
' write.
Imports System.IO
Imports ANDLART_ENG = lang3dm.Andlart_LangEng
Imports ANDLART_ITA = lang3dm.Andlart_LangIta
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Collections.Generic
Imports Microsoft.Win32
Imports BaseLyr
Imports FloorTemplate

Partial Public Module DataFile

    ''' <summary>
    ''' Returns the accumulated mass as a vector whose X, Y and Z components are summed separately.
    ''' Element masses are added only when the modal settings enable them, and load masses only when
    ''' those are enabled. If both are off the zero vector is returned. As a side effect it
    ''' overwrites SelfMass on every panel and body of every wall.
    ''' </summary>
    Public Function GetMass(ByVal model As _3DMCore.Model, ByVal ExportWalls As WallCollection) As Vector3F
        Dim coeff5 As Single
        Dim mass As New Vector3F
        Dim density As Single
        Dim masscombo As Vector3F
        If model.Elements.AUModal.EnableElementMasses Then
            ' Scale factor applied to every element mass contribution in both passes.
            coeff5 = model.Elements.AUModal.ElementMassesCoefficient
            '
            '   Panels - it is assumed that there are not auxiliary basement walls on slabs
            '
            For Each wall As Wall In model.Elements.Walls
                ' For panels and bodies, the wall's local X axis decides how their in-plane mass
                ' is split between global X and Y.
                masscombo = wall.GetReferenceSystem.DirX
                For Each panel As Panel In wall.Elements.Panels
                    ' Mass is weight divided by 980.7 and scaled by coeff5. It is stored on the
                    ' panel so the in-plane second pass can reuse it without recomputing.
                    density = panel.GetWeight / 980.7F * coeff5
                    panel.SelfMass = density
                    ' In-plane example: wall DirX = (0.6, 0.8, 0) and density 10 give X += 6, Y +=
                    ' 8, Z += 10. Any other behaviour adds the full mass to all three axes.
                    If model.Behaviour = Model.BehaviourType.InPlane Then
                        mass.X += density * Math.Abs(masscombo.X)
                        mass.Y += density * Math.Abs(masscombo.Y)
                        mass.Z += density
                    Else
                        mass.X += panel.SelfMass
                        mass.Y += panel.SelfMass
                        mass.Z += panel.SelfMass
                    End If
                Next
                For Each body As _3DMCore.Body In wall.Elements.Bodies
                    ' Bodies follow the same rule as panels, and their SelfMass is likewise kept
                    ' for the second pass.
                    density = body.GetWeight / 980.7F * coeff5
                    body.SelfMass = density
                    If model.Behaviour = Model.BehaviourType.InPlane Then
                        mass.X += density * Math.Abs(masscombo.X)
                        mass.Y += density * Math.Abs(masscombo.Y)
                        mass.Z += density
                    Else
                        mass.X += density
                        mass.Y += density
                        mass.Z += density
                    End If
                Next
                '
                '   Frames
                '
                For Each frame As Frame In wall.Elements.Frames
                    ' Frame mass is GetWeight scaled by coeff5 only, with no division by 980.7 as
                    ' is done for panels and bodies.
                    density = frame.GetWeight() * coeff5
                    ' The frame reference system read just below depends on this call. Walls with
                    ' Id 0 or less pass Nothing instead of themselves.
                    If wall.Id > 0 Then
                        frame.CalculateDirection(wall)
                    Else
                        frame.CalculateDirection(Nothing)
                    End If
                    masscombo = frame.GetReferenceSystem.DirX
                    Dim masscombo2 As Vector3F = frame.GetReferenceSystem.DirY
                    ' For behaviours ordered below F3D, each axis receives density times (1 −
                    ' |DirZ component|). Example: DirZ = (1, 0, 0) gives X += 0 while Y and Z each
                    ' get the full density. F3D and higher add the full density to every axis.
                    If frame.GetBehaviour < FrameTemplate.BehaviourType.F3D Then
                        mass.X += density * (1.0F - Math.Abs(frame.GetReferenceSystem.DirZ.X))
                        mass.Y += density * (1.0F - Math.Abs(frame.GetReferenceSystem.DirZ.Y))
                        mass.Z += density * (1.0F - Math.Abs(frame.GetReferenceSystem.DirZ.Z))
                    Else
                        mass.X += density
                        mass.Y += density
                        mass.Z += density
                    End If
                Next
            Next
            ' The second pass runs only for in-plane models. It adds mass along the wall's normal
            ' (DirZ) to X and Y, but never to Z.
            If model.Behaviour = Model.BehaviourType.InPlane Then
                For Each wall As Wall In model.Elements.Walls
                    masscombo = wall.GetReferenceSystem.DirZ
                    For Each panel As Panel In wall.Elements.Panels
                        ' The inner loop adds SelfMass/Count once per compound body, so the net
                        ' addition is SelfMass × |DirZ.X| (and the same for Y) whenever at least
                        ' one compound body is found. Nothing is added when none is found.
                        ' Example: SelfMass 10, DirZ = (0.8, −0.6, 0) with two bodies adds 4 + 4
                        ' to X and 3 + 3 to Y.
                        Dim CB As List(Of CompoundBody) = GetCB(panel.model, panel.GetComputationalGCentre)
                        For Each c As CompoundBody In CB
                            mass.X += panel.SelfMass / CB.Count * Math.Abs(masscombo.X)
                            mass.Y += panel.SelfMass / CB.Count * Math.Abs(masscombo.Y)
                        Next
                        CB = Nothing
                    Next
                    For Each body As _3DMCore.Body In wall.Elements.Bodies
                        Dim CB As List(Of CompoundBody) = GetCB(body.model, body.GetComputationalGCentre)
                        For Each c As CompoundBody In CB
                            mass.X += body.SelfMass / CB.Count * Math.Abs(masscombo.X)
                            mass.Y += body.SelfMass / CB.Count * Math.Abs(masscombo.Y)
                        Next
                        CB = Nothing
                    Next
                    '
                    '   Frames
                    '
                    For Each frame As Frame In wall.Elements.Frames
                        ' Only frames below F3D contribute here. Each uses its own DirZ rather
                        ' than the wall's, and recomputes density because frames have no stored
                        ' SelfMass.
                        If frame.GetBehaviour < FrameTemplate.BehaviourType.F3D Then
                            density = frame.GetWeight() * coeff5
                            masscombo = frame.GetReferenceSystem.DirZ
                            Dim CB As List(Of CompoundBody) = GetCB(frame.model, frame.GetComputationalGCentre)
                            For Each c As CompoundBody In CB
                                mass.X += density / CB.Count * Math.Abs(masscombo.X)
                                mass.Y += density / CB.Count * Math.Abs(masscombo.Y)
                            Next
                            CB = Nothing
                        End If
                    Next
                Next
            End If
        End If
        '
        '   Loads
        '
        If model.Elements.AUModal.EnableLoadMasses Then
            ' Only static analyses with Index 0 or 6 and a non-null ForceLoad contribute.
            ' get_mass_combo2 is used only for the Displacement analysis type, and get_mass_combo1
            ' for all others.
            For Each p As AUStatic In model.Elements.AUStatics
                If p.Index = 0 OrElse p.Index = 6 Then
                    If p.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                        If p.ForceLoad IsNot Nothing Then get_mass_combo1(p, p.ForceLoad, ExportWalls, mass)
                    Else
                        If p.ForceLoad IsNot Nothing Then
                            If p.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                                get_mass_combo2(p, ExportWalls, mass)
                            Else
                                get_mass_combo1(p, p.ForceLoad, ExportWalls, mass)
                            End If
                        End If
                    End If
                End If
            Next
        End If
        Return mass
    End Function

    ''' <summary>
    ''' Finds the compound bodies on pG's floor level whose structural simple bodies contain pG in
    ''' plan. The search stops after two hits, so the list holds at most two bodies and is empty
    ''' when pG lies inside none.
    ''' </summary>
    Private Function GetCB(ByVal model As _3DMCore.Model, ByVal pG As Vector3F) As List(Of CompoundBody)
        Dim CB As New List(Of CompoundBody)

        Dim count As Integer = 0
        Dim i As Integer = 0
        Dim CompBody As CompoundBody
        Dim pG2D As New PointF(pG.X, pG.Y)
        ' The level is found from the Z coordinate alone. The containment test below then uses
        ' only X and Y.
        Dim mLevel As Integer = model.Levels.FindLevel(pG.Z, False)
        Dim cbCollection As CompoundBodyCollection
        cbCollection = model.Levels.TDBFloorLevelCollection(mLevel).CompoundBodies
        ' Each outer iteration adds at most one compound body, and every addition raises count.
        ' Together these keep the result at two entries or fewer.
        While (count < 2 AndAlso i < cbCollection.Count())
            CompBody = cbCollection.CompoundBodyCollection(i)
            For Each s As SimpleBody In CompBody.Elements
                ' Simple bodies typed as load areas or undefined are ignored, so only structural
                ' floor parts can claim the point.
                If s.Format.StructuralBehaviour = FloorTemplate.StructuralType.LoadArea OrElse s.Format.StructuralBehaviour = FloorTemplate.StructuralType.Undefined Then Continue For
                Dim nodes As NodeCollection = s.AllComputationalNodes()
                ' With zero nodes this declares an empty array, because the upper bound becomes
                ' −1.
                Dim points(nodes.Count - 1) As PointF

                Dim ii As Integer = 0
                For Each node As Node In nodes
                    points(ii) = node.GetAsPointF()
                    ii += 1
                Next
                nodes = Nothing
                ' The point counts when it lies inside or on the border of the polygon built from
                ' the node positions. The third argument is passed as 1.0.
                If BaseLyr.UtilBase.IsInteriorIncludeBorder(points, pG2D, 1.0F) Then
                    count += 1
                    ' Once the compound body is added, the remaining simple bodies of the same
                    ' compound body are skipped.
                    If Not CB.Contains(CompBody) Then
                        CB.Add(CompBody)
                        points = Nothing
                        Exit For
                    End If
                End If
                points = Nothing
            Next
            i += 1
        End While
        cbCollection = Nothing
        Return CB
    End Function

    ''' <summary>
    ''' Writes one load combination. Gravity combinations produce nothing. A non-gravity combination
    ''' with no loads produces only a Force header. Otherwise it writes a header followed by one
    ''' AddLoadElement block for each qualifying load.
    ''' </summary>
    Private Sub write_load_combo1(ByVal load As LoadCombo, ByVal nfile As StreamWriter, ByVal ExportWalls As WallCollection)
        ' After 200 written elements the next one opens a new LOADS block. Example: elements 1–201
        ' raise the counter to 201, the 202nd sees 201 > 200, resets to 0 and counts itself as 1.
        ' Each block therefore holds 201 entries.
        Dim LOAD_BLOCK As Integer = 200
        Dim loadmine As LoadElement
        Dim write_elemload As Boolean
        Dim LoadCounter As Integer = 0
        If Not load.GravityLoad And load.Loads.Count > 0 Then
            Dim set_first As Boolean = False
            '
            '   Stream of displacements or forces
            '
            Dim key_displ As Boolean = False
            ' The first load that is non-null or is a displacement fixes the whole combination as
            ' either displacement or force. Example: [force, displacement] gives Force. If no load
            ' qualifies, key_displ stays False.
            For Each loadmine In load.Loads
                If Not loadmine.IsNull() Or loadmine.Displacement Then
                    If Not set_first Then
                        key_displ = loadmine.Displacement
                        set_first = True
                        Exit For
                    End If
                End If
            Next
            ' Becomes True when some exportable load is skipped because its kind differs from the
            ' chosen one. This triggers a single warning after the loop.
            Dim iswriting As Boolean = False
            Dim type As String
            If key_displ Then
                type = "Displacement"
            Else
                type = "Force"
            End If
            ' The header is written before any element lines and uses the trimmed combination name
            ' as its ID.
            FileUtilities.DataFileBracketOpen(nfile, "Add")
            FileUtilities.DataFileAssign(nfile, "ID", Trim(load.Name), False, False)
            FileUtilities.DataFileAssign(nfile, "LoadType", type, False, False)
            FileUtilities.DataFileBracketClose(nfile)
            ' A load is written only if it has an element whose wall is being exported (Nothing
            ' means all walls), that wall is included in calculation, the load is not a null
            ' force, and its kind matches key_displ.
            For Each loadmine In load.Loads
                If loadmine.Element Is Nothing Then
                    write_elemload = False
                Else
                    write_elemload = False
                    If ExportWalls Is Nothing Then
                        write_elemload = True
                    ElseIf ExportWalls.Contains(loadmine.Element.Wall) Then
                        write_elemload = True
                    End If
                    ' An ExportWalls match alone is not enough. The wall must also be included in
                    ' calculation, otherwise the flag is cleared.
                    If write_elemload AndAlso loadmine.Element.Wall.IncludeInCalculation Then
                        write_elemload = True
                    Else
                        write_elemload = False
                    End If
                End If
                ' Null loads are dropped unless they are displacements, so zero displacements are
                ' still written.
                If loadmine.IsNull() And Not loadmine.Displacement Then
                    write_elemload = False
                End If
                ' Mismatched loads are only skipped, not written under the other kind. iswriting
                ' records this for the warning.
                If write_elemload = True AndAlso loadmine.Displacement <> key_displ Then
                    write_elemload = False
                    iswriting = True
                End If
                If write_elemload Then
                    ' Block splitting happens before the counter is incremented. See the example
                    ' at LOAD_BLOCK.
                    If LoadCounter > LOAD_BLOCK Then
                        FileUtilities.DataFileStartBlock(nfile, "LOADS")
                        LoadCounter = 0
                    End If
                    LoadCounter += 1
                    FileUtilities.DataFileBracketOpen(nfile, "AddLoadElement")
                    FileUtilities.DataFileAssign(nfile, "Type", loadmine.Element.ElementTypeName(True), False, False)
                    ' Uniform distribution on an element other than a frame only shows a message.
                    ' The load is still written, with Distribution "Uniform".
                    If loadmine.Element.Type <> ElementType.Frame And loadmine.Distribution = Model.LoadDistributionType.Uniform Then
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("DataFile_uniforonlyforframe", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", loadmine.Element.ElementName(False))
                    End If
                    FileUtilities.DataFileAssign(nfile, "Elem", CType(loadmine.Element, StructuralElement).ElementIdString(), False, False)
                    ' Joint loads on foundation beams always write joint 0. Other elements write
                    ' the load's own joint index.
                    If loadmine.Distribution = Model.LoadDistributionType.Joint Then
                        If loadmine.Element.Type = ElementType.FoundationSimBeam Then
                            FileUtilities.DataFileAssign(nfile, "Distribution", "Joint", False, False)
                            FileUtilities.DataFileAssign(nfile, "ElemJoint", "0", False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Distribution", "Joint", False, False)
                            FileUtilities.DataFileAssign(nfile, "ElemJoint", ConvertToString(loadmine.Joint), False, False)
                        End If
                    Else
                        FileUtilities.DataFileAssign(nfile, "Distribution", "Uniform", False, False)
                    End If
                    ' Force-or-displacement loads write translational components (U or F). Every
                    ' other load type writes rotational components (R or M), all from the same X,
                    ' Y and Z values.
                    If loadmine.LoadType = LoadElement.LoadTypeEnum.ForceOrDisplacement Then
                        If loadmine.Displacement Then
                            FileUtilities.DataFileAssign(nfile, "Ux", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "Uy", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Uz", ConvertToString(loadmine.Z), False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Fx", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "Fy", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Fz", ConvertToString(loadmine.Z), False, False)
                        End If
                    Else
                        If loadmine.Displacement Then
                            FileUtilities.DataFileAssign(nfile, "Rx", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "Ry", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Rz", ConvertToString(loadmine.Z), False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Mx", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "My", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Mz", ConvertToString(loadmine.Z), False, False)
                        End If
                    End If
                    FileUtilities.DataFileAssign(nfile, "Reference", "Global", False, False)
                    ' Offsets are written only for loads coming from a simple body. They use the
                    ' shorter DataFileAssign overload.
                    If loadmine.SourceSimpleBody IsNot Nothing Then
                        FileUtilities.DataFileAssign(nfile, "DeltaX", loadmine.DeltaX)
                        FileUtilities.DataFileAssign(nfile, "DeltaY", loadmine.DeltaY)
                    End If
                    ' Encodes eccentricity as 2 when both are enabled, 1 when only eccentricity is
                    ' enabled, and 0 otherwise. EnableBoth takes precedence.
                    If loadmine.EnableBoth Then
                        FileUtilities.DataFileAssign(nfile, "EnableEccentricity", "2", False, False)
                    ElseIf loadmine.EnableEccentricity Then
                        FileUtilities.DataFileAssign(nfile, "EnableEccentricity", "1", False, False)
                    Else
                        FileUtilities.DataFileAssign(nfile, "EnableEccentricity", "0", False, False)
                    End If
                    ' For loads from plate simple bodies, Redirectable follows the IsSeismic flag
                    ' of the load's condition. Other simple-body sources write No.
                    If loadmine.SourceSimpleBody IsNot Nothing Then
                        If loadmine.SourceSimpleBody.CBody.GetCBType() = FloorTemplate.StructuralType.Plate Then
                            Dim IsSeismic As String = If(loadmine.model.Elements.LoadConditions.FindIndex(loadmine.ConditionInfo).IsSeismic, "Yes", "No")
                            FileUtilities.DataFileAssign(nfile, "Redirectable", IsSeismic, False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Redirectable", "No", False, False)
                        End If
                    Else
                        ' Loads placed directly on frames, panels or foundation beams are not
                        ' redirectable. All other element types write Yes.
                        If loadmine.Element.Type = ElementType.Frame Or loadmine.Element.Type = ElementType.Panel Or loadmine.Element.Type = ElementType.FoundationSimBeam Then
                            FileUtilities.DataFileAssign(nfile, "Redirectable", "No", False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Redirectable", "Yes", False, False)
                        End If
                    End If
                    FileUtilities.DataFileBracketClose(nfile)
                End If
            Next loadmine
            ' The warning combines dictionary fragments with the combination name and the name of
            ' the chosen kind. It is shown once per combination, however many loads were skipped.
            If iswriting Then
                Dim elem_type As String
                If key_displ Then
                    elem_type = lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg189")
                Else
                    elem_type = lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg190")
                End If
                Dim message As String
                message = lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg191") & load.Name & lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg192") & elem_type & lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg193")
                ThemeManagementUI.ShowMessage.ShowMsg(message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            End If

        ElseIf load.Loads.Count = 0 And Not load.GravityLoad Then
            ' With no loads, a Force header is still written so the combination ID exists in the
            ' file.
            Dim type As String
            type = "Force"
            FileUtilities.DataFileBracketOpen(nfile, "Add")
            FileUtilities.DataFileAssign(nfile, "ID", Trim(load.Name), False, False)
            FileUtilities.DataFileAssign(nfile, "LoadType", type, False, False)
            FileUtilities.DataFileBracketClose(nfile)
        End If
    End Sub

    ''' <summary>
    ''' Same output structure as write_load_combo1, but for an analysis's ForceLoad. p.ForceLoad is
    ''' dereferenced at once, so it must not be Nothing.
    ''' </summary>
    Private Sub write_load_combo2(ByVal p As AUStatic, ByVal nfile As StreamWriter, ByVal ExportWalls As WallCollection)
        Dim LOAD_BLOCK As Integer = 200
        Dim write_elemload As Boolean
        Dim loadmine As LoadElement
        Dim LoadCounter As Integer = 0
        ' Gravity loads produce no output, and an empty non-gravity ForceLoad produces only a
        ' Force header.
        If Not p.ForceLoad.GravityLoad And p.ForceLoad.Loads.Count > 0 Then
            Dim set_first As Boolean = False
            '
            '   Stream of displacements or forces
            '
            Dim key_displ As Boolean = False
            ' Unlike write_load_combo1, the key becomes Displacement as soon as any load is a
            ' displacement, null or not. Example: [force, displacement, force] gives Displacement,
            ' and both forces are skipped with a warning.
            For Each loadmine In p.ForceLoad.Loads
                If loadmine.Displacement Then
                    If Not set_first Then
                        key_displ = loadmine.Displacement
                        set_first = True
                        Exit For
                    End If
                End If
            Next
            Dim iswriting As Boolean = False
            Dim type As String
            If key_displ Then
                type = "Displacement"
            Else
                type = "Force"
            End If
            FileUtilities.DataFileBracketOpen(nfile, "Add")
            FileUtilities.DataFileAssign(nfile, "ID", Trim(p.ForceLoad.Name), False, False)
            FileUtilities.DataFileAssign(nfile, "LoadType", type, False, False)
            FileUtilities.DataFileBracketClose(nfile)
            For Each loadmine In p.ForceLoad.Loads
                If loadmine.Element Is Nothing Then
                    write_elemload = False
                Else
                    write_elemload = False
                    If ExportWalls Is Nothing Then
                        write_elemload = True
                    ElseIf ExportWalls.Contains(loadmine.Element.Wall) Then
                        write_elemload = True
                    End If
                    If write_elemload AndAlso loadmine.Element.Wall.IncludeInCalculation Then
                        write_elemload = True
                    Else
                        write_elemload = False
                    End If
                End If
                If loadmine.IsNull() And Not loadmine.Displacement Then
                    write_elemload = False
                End If
                If write_elemload = True AndAlso loadmine.Displacement <> key_displ Then
                    write_elemload = False
                    iswriting = True
                End If
                If write_elemload Then
                    If LoadCounter > LOAD_BLOCK Then
                        FileUtilities.DataFileStartBlock(nfile, "LOADS")
                        LoadCounter = 0
                    End If
                    LoadCounter += 1
                    FileUtilities.DataFileBracketOpen(nfile, "AddLoadElement")
                    ' Foundation beams and springs are written with Type "Panel". Other elements
                    ' use their own type name.
                    If loadmine.Element.Type = ElementType.FoundationSimBeam Or loadmine.Element.Type = ElementType.Spring Then
                        FileUtilities.DataFileAssign(nfile, "Type", "Panel", False, False)
                    Else
                        FileUtilities.DataFileAssign(nfile, "Type", loadmine.Element.ElementTypeName(True), False, False)
                    End If
                    If loadmine.Element.Type <> ElementType.Frame And loadmine.Distribution = Model.LoadDistributionType.Uniform Then
                        ThemeManagementUI.ShowMessage.CustomBoxMsgs("DataFile_uniforonlyforframe", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", loadmine.Element.ElementName(False))
                    End If
                    FileUtilities.DataFileAssign(nfile, "Elem", CType(loadmine.Element, StructuralElement).ElementIdString(), False, False)
                    ' Joint loads always write the load's own joint index, including on foundation
                    ' beams.
                    If loadmine.Distribution = Model.LoadDistributionType.Joint Then
                        FileUtilities.DataFileAssign(nfile, "Distribution", "Joint", False, False)
                        FileUtilities.DataFileAssign(nfile, "ElemJoint", ConvertToString(loadmine.Joint), False, False)
                    Else
                        FileUtilities.DataFileAssign(nfile, "Distribution", "Uniform", False, False)
                    End If
                    If loadmine.LoadType = LoadElement.LoadTypeEnum.ForceOrDisplacement Then
                        If loadmine.Displacement Then
                            FileUtilities.DataFileAssign(nfile, "Ux", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "Uy", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Uz", ConvertToString(loadmine.Z), False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Fx", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "Fy", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Fz", ConvertToString(loadmine.Z), False, False)
                        End If
                    Else
                        If loadmine.Displacement Then
                            FileUtilities.DataFileAssign(nfile, "Rx", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "Ry", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Rz", ConvertToString(loadmine.Z), False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Mx", ConvertToString(loadmine.X), False, False)
                            FileUtilities.DataFileAssign(nfile, "My", ConvertToString(loadmine.Y), False, False)
                            FileUtilities.DataFileAssign(nfile, "Mz", ConvertToString(loadmine.Z), False, False)
                        End If
                    End If
                    FileUtilities.DataFileAssign(nfile, "Reference", "Global", False, False)
                    If loadmine.SourceSimpleBody IsNot Nothing Then
                        FileUtilities.DataFileAssign(nfile, "DeltaX", loadmine.DeltaX)
                        FileUtilities.DataFileAssign(nfile, "DeltaY", loadmine.DeltaY)
                    End If
                    If loadmine.EnableBoth Then
                        FileUtilities.DataFileAssign(nfile, "EnableEccentricity", "2", False, False)
                    ElseIf loadmine.EnableEccentricity Then
                        FileUtilities.DataFileAssign(nfile, "EnableEccentricity", "1", False, False)
                    Else
                        FileUtilities.DataFileAssign(nfile, "EnableEccentricity", "0", False, False)
                    End If
                    ' Redirectable is Yes for plate simple-body sources and for loads with no
                    ' simple-body source. Other simple-body sources write No. The load condition
                    ' is not consulted.
                    If loadmine.SourceSimpleBody IsNot Nothing Then
                        If loadmine.SourceSimpleBody.CBody.GetCBType = FloorTemplate.StructuralType.Plate Then
                            FileUtilities.DataFileAssign(nfile, "Redirectable", "Yes", False, False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "Redirectable", "No", False, False)
                        End If
                    Else
                        FileUtilities.DataFileAssign(nfile, "Redirectable", "Yes", False, False)
                    End If
                    FileUtilities.DataFileBracketClose(nfile)
                End If
            Next loadmine
            If iswriting Then
                Dim elem_type As String
                If key_displ Then
                    elem_type = lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg189")
                Else
                    elem_type = lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg190")
                End If
                Dim message As String
                ' Same message as in write_load_combo1, except the pieces are separated by spaces
                ' and the element kind is quoted.
                message = lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg191") & " " & p.ForceLoad.Name & " " & lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg192") & " """ & elem_type & """ " & lang3dm.Language.GetFromDictionary("DataFile", "DataFile_Msg193")
                ThemeManagementUI.ShowMessage.ShowMsg(message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            End If

        ElseIf p.ForceLoad.Loads.Count = 0 And Not p.ForceLoad.GravityLoad Then
            ' With no loads, only the Force header is written, mirroring write_load_combo1.
            Dim type As String
            type = "Force"
            FileUtilities.DataFileBracketOpen(nfile, "Add")
            FileUtilities.DataFileAssign(nfile, "ID", Trim(p.ForceLoad.Name), False, False)
            FileUtilities.DataFileAssign(nfile, "LoadType", type, False, False)
            FileUtilities.DataFileBracketClose(nfile)
        End If
    End Sub

End Module
