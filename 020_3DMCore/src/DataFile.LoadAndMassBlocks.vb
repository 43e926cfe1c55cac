' Writes the Loads and Mass blocks of the analysis data file through the shared DataFile writer
' helpers, and also holds a geometric test for overlapping quadrilateral panels in a wall.
' LoadsBlock and MassBlock both return without writing when the model runs a geometry-only partial
' execution; otherwise each opens its block, adds one default entry and then emits bracketed
' groups (Add, CopyLoad, Reshape, AddMassElement) in a fixed sequence. The order of the writer
' calls therefore decides the layout of the file. MassBlock stores each panel and body mass in
' SelfMass during its first pass and reads it back in the Quad3D compound-body pass, so those
' passes must stay in that order.
Imports System.IO
Imports Modello
Imports XfrmOB


Imports BaseLyr
Imports BaseLyr.FileUtilities
Partial Public Module DataFile


#Region "PRIVATE SUPPORT FUNCTIONS"

    ''' <summary>
    ''' Emits the Loads block: a GRAVITY entry, every model load combination, the load entries of
    ''' each relevant AUStatic analysis, and finally the modal load path when it is not borrowed
    ''' from an AUStatic.
    ''' </summary>
    Private Sub LoadsBlock(ByVal nfile As StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)

        ' A geometry-only partial execution leaves the file with no Loads block at all, not even
        ' the GRAVITY entry.
        If model.PartialExecution = Model.PartialExecutionType.Geometry Then Exit Sub

        ' The GRAVITY entry is always written first once the block is opened, ahead of any
        ' combination or analysis load.
        DataFileStartBlock(nfile, "Loads")
        DataFileBracketOpen(nfile, "Add")
        DataFileAssign(nfile, "ID", "GRAVITY", False, False)
        DataFileBracketClose(nfile)

        ' Model load combinations are written before any analysis-specific loads, so analysis
        ' entries come later in the block.
        For Each LC As LoadCombo In model.Elements.LoadCombos
            write_load_combo1(LC, nfile, ExportWalls)
        Next

        For Each s As AUStatic In model.Elements.AUStatics

            If s.ForceAnalysis Is Nothing Then Continue For
            ' An analysis is exported when it is executed itself, when it starts another analysis
            ' that is executed, or when it is the one the modal analysis takes its load from;
            ' otherwise no load is written for it.
            If Not (s.ForceAnalysis.ToBeExecuted OrElse model.Elements.AUStatics.IsStarterForSomeToBeExecuted(s) OrElse model.Elements.AUModal.LoadFromAUS Is s) Then Continue For

            If s.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                If s.ForceLoad IsNot Nothing Then
                ' For a seismic or dynamic analysis the force combination is written and then a
                ' separate Force load named after it with the suffix "_wall" is added; the
                ' CopyLoad and Reshape groups that follow are written right after this Add.
                write_load_combo1(s.ForceLoad, nfile, ExportWalls)
                DataFileBracketOpen(nfile, "Add")
                DataFileAssign(nfile, "ID", s.ForceLoad.Name & "_wall", False, False)
                DataFileAssign(nfile, "LoadType", "Force", False, False)
                DataFileBracketClose(nfile)
                If s.Initial IsNot Nothing Then
                    ' One CopyLoad group holds a Source, Redirect, DeltaInfo and Eccentricity set
                    ' for every load of the initial analysis, each redirected along this
                    ' analysis's direction vector.
                    DataFileBracketOpen(nfile, "CopyLoad")
                    For Each l As StaticLoadData In s.Initial.ForceAnalysis.Loads
                        ' When the initial analysis is a displacement analysis, every copied entry
                        ' uses the fixed source "__f__Vert" instead of the individual load name,
                        ' so the number of Source lines still equals the number of initial loads.
                        If s.Initial.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                            DataFileAssign(nfile, "Source", "__f__Vert", False, False)
                        Else
                            DataFileAssign(nfile, "Source", l.load.Name, False, False)
                        End If
                        DataFileAssign(nfile, "Redirect", s.DirectionVector.GetStringDataNoFormat(), True, False)
                        DataFileAssign(nfile, "DeltaInfo", s.GetDeltaType, False, False)
                        DataFileAssign(nfile, "Eccentricity", s.GetEccentricity)
                    Next
                    DataFileBracketClose(nfile)
                End If
                ' Only the three Group1 shape variants get a Reshape group with style "H"; every
                ' other shape is written without one.
                If s.Shape = AUStatic.ShapeType.Group1 Or s.Shape = AUStatic.ShapeType.Group1NegativeE Or s.Shape = AUStatic.ShapeType.Group1PositiveE Then
                    DataFileBracketOpen(nfile, "Reshape")
                    DataFileAssign(nfile, "Style", "H", False, False)
                    DataFileBracketClose(nfile)
                End If
                End If
            Else
                If s.ForceLoad IsNot Nothing Then
                    ' Non-seismic analyses that have a force load use write_load_combo2 for
                    ' displacement analyses and write_load_combo1 otherwise, the same split used
                    ' for masses in MassBlock.
                    If s.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                        write_load_combo2(s, nfile, ExportWalls)
                    Else
                        write_load_combo1(s.ForceLoad, nfile, ExportWalls)
                    End If
                End If
            End If


            If s.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then

                If s.HasGravity Then

                    ' One Force load per gravity stage is added, each copying the matching
                    ' "Gravity_i" load along the direction vector; for example Stage = 3 yields
                    ' "<name>_gravity_1" to "<name>_gravity_3", and a Stage below 1 writes none.
                    For i As Integer = 1 To s.Initial.Stage
                        DataFileBracketOpen(nfile, "Add")
                        DataFileAssign(nfile, "ID", s.ForceLoad.Name & "_gravity_" & i.ToString, False, False)
                        DataFileAssign(nfile, "LoadType", "Force", False, False)
                        DataFileBracketClose(nfile)
                        DataFileBracketOpen(nfile, "CopyLoad")
                        DataFileAssign(nfile, "Source", "Gravity_" & i.ToString, False, False)
                        DataFileAssign(nfile, "Redirect", s.DirectionVector.GetStringDataNoFormat(), True, False)
                        DataFileBracketClose(nfile)
                    Next

                    ' The Reshape group is repeated here so that it follows the gravity-stage
                    ' copies as well as the "_wall" load.
                    If s.Shape = AUStatic.ShapeType.Group1 Or s.Shape = AUStatic.ShapeType.Group1NegativeE Or s.Shape = AUStatic.ShapeType.Group1PositiveE Then
                        DataFileBracketOpen(nfile, "Reshape")
                        DataFileAssign(nfile, "Style", "H", False, False)
                        DataFileBracketClose(nfile)
                    End If

                End If


            End If


        Next


        ' Export modal load case path 
        With model.Elements.AUModal
            ' When the modal analysis takes its load from an AUStatic, that load was already
            ' written in the loop above, so only a modal analysis with its own force load is
            ' written here.
            If .LoadFromAUS Is Nothing AndAlso .ForceLoad IsNot Nothing Then
                write_load_combo1(.ForceLoad, nfile, ExportWalls)
            End If
        End With


    End Sub

    ''' <summary>
    ''' Returns True when the quadrilateral given by the first four nodes of pts overlaps any panel
    ''' already in wall w, comparing them in the wall's local 2D coordinates; a wall with no panels
    ''' always gives False.
    ''' </summary>
    Private Function IsPanelSuperposition(pts() As Node, w As Wall) As Boolean


        Dim zoomLoc As Vector2F(), locpts() As Vector2F
        ReDim zoomLoc(3)
        ReDim locpts(3)

        ' Only indices 0 to 3 are read, so pts must hold at least four nodes in perimeter order
        ' for the edge midpoints and centroid below to be meaningful.
        For i = 0 To 3
            locpts(i) = w.ConvertDispToLocal(pts(i).GetAsVector3F).getasvector2f
        Next


        ' get mid locpoint
        Dim mid_lpts As New List(Of Vector2F)
        ' get mid edge point
        For j As Integer = 0 To locpts.Count() - 1
            ' Each corner is paired with the next one and the last corner wraps around to corner
            ' 0, giving four edge midpoints in the order 0-1, 1-2, 2-3, 3-0.
            If j < locpts.Count() - 1 Then
                mid_lpts.Add(Midpoint(locpts(j), locpts(j + 1)))
            End If
            If j = locpts.Count() - 1 Then
                mid_lpts.Add(Midpoint(locpts(j), locpts(0)))
            End If
        Next


        ' center/centroid
        Dim locpc As Vector2F = GCentre(locpts(0), locpts(1), locpts(2), locpts(3))

        For Each p As Panel In w.Elements.Panels

            Dim id As Integer = p.Id
            For i = 0 To 3
                ' Each existing panel's computational nodes are projected into the same local
                ' frame as the candidate, so both quadrilaterals are compared in one 2D system.
                zoomLoc(i) = w.ConvertDispToLocal(p.ComputationalNode(i).GetAsVector3F).GetAsVector2F
            Next

            Dim pc As Vector2F = UtilBase.GCentre(zoomLoc(0), zoomLoc(1), zoomLoc(2), zoomLoc(3))

            ' case 1 overlap vertice
            For Each lp As Vector2F In locpts
                ' A candidate corner strictly inside a panel means overlap; corners lying on a
                ' panel border do not count, so panels that only touch are not reported here.
                If IsInteriorExcludeBorder(zoomLoc, zoomLoc.Count, lp) Then
                    Return True
                End If
            Next


            ' case 3 smaller panel inside the other panel
            If UtilBase.IsInteriorIncludeBorder(zoomLoc, zoomLoc.Count, locpc) Then Return True

            ' case 2 intersection side with interior vertices
            If IsInteriorIncludeBorder(locpts, locpts.Count, pc) Then Return True

            ' case 4
            ' vertices in the middle
            For Each p_mid As Vector2F In mid_lpts
                ' The edge-midpoint test catches overlaps where no corner and neither centroid
                ' falls inside the other shape, as long as a candidate edge midpoint lies strictly
                ' inside the panel.
                If IsInteriorExcludeBorder(zoomLoc.ToArray, zoomLoc.Count, p_mid) Then Return True
            Next

        Next


        ' For example, a candidate spanning 0..1 next to a panel spanning 1..2 only shares border
        ' points: its corners and the edge midpoint (1, 0.5) lie on the border, and neither
        ' centroid is inside the other shape, so the result is False.
        Return False

    End Function

    ''' <summary>
    ''' Emits the Mass block: the MassSource1 entry, then element masses when the modal analysis
    ''' enables them, then load masses from selected AUStatic analyses when those are enabled; the
    ''' two sources are independent and both can be written.
    ''' </summary>
    Private Sub MassBlock(ByVal nfile As StreamWriter, ByVal model As Model, ByVal ExportWalls As WallCollection)

        If model.PartialExecution = Model.PartialExecutionType.Geometry Then Exit Sub

        ' These keys tag each compound-body mass entry with the element and wall it was derived
        ' from, so the reader can trace it back to its parent.
        Dim keyGroup As String
        Dim keyElement As String
        Dim keyWall As String
        keyGroup = "ParentType"
        keyElement = "ParentElem"
        keyWall = "ParentWall"

        DataFileStartBlock(nfile, "Mass")
        DataFileBracketOpen(nfile, "Add")
        DataFileAssign(nfile, "ID", "MassSource1", False, False)
        DataFileBracketClose(nfile)

        Dim dir As Vector3F
        Dim mass As Single
        mass = 0

        ' masses from elements
        If model.Elements.AUModal.EnableElementMasses = True Then
            ' The coefficient scales every element mass written below, including frame masses,
            ' which use only this coefficient without the division by 9807.
            Dim coeffMass As Single = model.Elements.AUModal.ElementMassesCoefficient

            For Each w As Wall In model.Elements.Walls
                ' For panels and bodies the horizontal split uses the wall's local X axis, so the
                ' in-plane share of the mass goes to Mx and My.
                dir = w.GetReferenceSystem.DirX
                For Each p As Panel In w.Elements.Panels
                    ' Weight is divided by 9807, scaled by 100 and by the coefficient; for example
                    ' a weight of 98070 with coefficient 1 gives 1000, and this value is kept in
                    ' SelfMass for the compound-body pass below.
                    mass = p.GetWeight / 9807 * 100 * coeffMass
                    p.SelfMass = mass
                    ' In Quad3D a wall along global X (DirX = (1,0,0)) gets Mx = mass, My = 0 and
                    ' Mz = mass; other behaviours put the full SelfMass on all three axes.
                    If model.Behaviour = Model.BehaviourType.Quad3D Then
                        DataFileBracketOpen(nfile, "AddMassElement")
                        DataFileAssign(nfile, "Type", p.ElementTypeName(True), False, False)
                        DataFileAssign(nfile, "Elem", p.ElementIdString, False, False)
                        DataFileAssign(nfile, "Mx", ConvertToString(mass * Math.Abs(dir.x)), False, False)
                        DataFileAssign(nfile, "My", ConvertToString(mass * Math.Abs(dir.y)), False, False)
                        DataFileAssign(nfile, "Mz", ConvertToString(mass), False, False)
                        DataFileAssign(nfile, "Reference", "Global", False, False)
                        DataFileAssign(nfile, keyWall, w.ElementIdString, False, False)
                        DataFileBracketClose(nfile)
                    Else
                        DataFileBracketOpen(nfile, "AddMassElement")
                        DataFileAssign(nfile, "Type", p.ElementTypeName(True), False, False)
                        DataFileAssign(nfile, "Elem", p.ElementIdString, False, False)
                        DataFileAssign(nfile, "Mx", ConvertToString(p.SelfMass), False, False)
                        DataFileAssign(nfile, "My", ConvertToString(p.SelfMass), False, False)
                        DataFileAssign(nfile, "Mz", ConvertToString(p.SelfMass), False, False)
                        DataFileAssign(nfile, "Reference", "Global", False, False)
                        DataFileAssign(nfile, keyWall, w.ElementIdString, False, False)
                        DataFileBracketClose(nfile)
                    End If
                Next

                ' Body entries always carry Mx = 0; in Quad3D My is scaled by the wall's DirX y
                ' component, which is still the direction set for the panels of this wall.
                For Each b As Body In w.Elements.Bodies
                    mass = b.GetWeight / 9807 * 100 * coeffMass
                    b.SelfMass = mass
                    If model.Behaviour = Model.BehaviourType.Quad3D Then
                        DataFileBracketOpen(nfile, "AddMassElement")
                        DataFileAssign(nfile, "Type", b.ElementTypeName(True), False, False)
                        DataFileAssign(nfile, "Elem", b.ElementIdString, False, False)
                        DataFileAssign(nfile, "Mx", "0", False, False)
                        DataFileAssign(nfile, "My", ConvertToString(mass * Math.Abs(dir.y)), False, False)
                        DataFileAssign(nfile, "Mz", ConvertToString(mass), False, False)
                        DataFileAssign(nfile, "Reference", "Global", False, False)
                        DataFileAssign(nfile, keyWall, w.ElementIdString, False, False)
                        DataFileBracketClose(nfile)
                    Else
                        DataFileBracketOpen(nfile, "AddMassElement")
                        DataFileAssign(nfile, "Type", b.ElementTypeName(True), False, False)
                        DataFileAssign(nfile, "Elem", b.ElementIdString, False, False)
                        DataFileAssign(nfile, "Mx", "0", False, False)
                        DataFileAssign(nfile, "My", ConvertToString(mass), False, False)
                        DataFileAssign(nfile, "Mz", ConvertToString(mass), False, False)
                        DataFileAssign(nfile, "Reference", "Global", False, False)
                        DataFileAssign(nfile, keyWall, w.ElementIdString, False, False)
                        DataFileBracketClose(nfile)
                    End If
                Next

            Next

            If model.Behaviour = Model.BehaviourType.Quad3D Then
                For Each w As Wall In model.Elements.Walls
                    ' The second Quad3D pass uses the wall's local Z axis, so it distributes the
                    ' out-of-plane share of each mass that the first pass did not place on Mx and
                    ' My.
                    dir = w.GetReferenceSystem.DirZ
                    For Each p As Panel In w.Elements.Panels
                        ' The element's SelfMass is split evenly over the compound bodies found at
                        ' its computational centroid; when none are found, nothing is written, and
                        ' the division is never reached.
                        For Each cb As CompoundBody In GetCB(p.model, p.GetComputationalGCentre)
                            DataFileBracketOpen(nfile, "AddMassElement")
                            DataFileAssign(nfile, "Type", cb.ElementTypeName(True), False, False)
                            DataFileAssign(nfile, "Elem", cb.ElementIdString, False, False)
                            ' For example SelfMass = 10, two compound bodies and DirZ = (0,1,0)
                            ' give each body Mx = 0 and My = 5, with Mz always 0.
                            DataFileAssign(nfile, "Mx", ConvertToString(p.SelfMass / GetCB(p.model, p.GetComputationalGCentre).Count * Math.Abs(dir.x)), False, False)
                            DataFileAssign(nfile, "My", ConvertToString(p.SelfMass / GetCB(p.model, p.GetComputationalGCentre).Count * Math.Abs(dir.y)), False, False)
                            DataFileAssign(nfile, "Mz", "0", False, False)
                            DataFileAssign(nfile, "Reference", "Global", False, False)

                            DataFileAssign(nfile, keyGroup, p.ElementTypeName(True), False, False)
                            DataFileAssign(nfile, keyElement, p.ElementIdString, False, False)
                            If p.Wall IsNot Nothing Then DataFileAssign(nfile, keyWall, p.Wall.ElementIdString, False, False)
                            DataFileBracketClose(nfile)
                        Next
                    Next
                    For Each b As Body In w.Elements.Bodies
                        For Each cb As CompoundBody In GetCB(b.model, b.GetComputationalGCentre)
                            DataFileBracketOpen(nfile, "AddMassElement")
                            DataFileAssign(nfile, "Type", cb.ElementTypeName(True), False, False)
                            DataFileAssign(nfile, "Elem", cb.ElementIdString, False, False)
                            DataFileAssign(nfile, "Mx", ConvertToString(b.SelfMass / GetCB(b.model, b.GetComputationalGCentre).Count * Math.Abs(dir.x)), False, False)
                            DataFileAssign(nfile, "My", ConvertToString(b.SelfMass / GetCB(b.model, b.GetComputationalGCentre).Count * Math.Abs(dir.y)), False, False)
                            DataFileAssign(nfile, "Mz", "0", False, False)
                            DataFileAssign(nfile, "Reference", "Global", False, False)

                            DataFileAssign(nfile, keyGroup, b.ElementTypeName(True), False, False)
                            DataFileAssign(nfile, keyElement, b.ElementIdString, False, False)
                            If b.Wall IsNot Nothing Then DataFileAssign(nfile, keyWall, b.Wall.ElementIdString, False, False)
                            DataFileBracketClose(nfile)
                        Next
                    Next
                    ' Frame elements in walls (if placed in parallel direction (shearwall -> in other case their masses are assigned in another phase by WallCollection frame beams and columns))
                    Dim wfs As FrameCollection = w.GetFrames(False)
                    For Each f As Frame In wfs
                        ' Only frames whose GetBehaviour value is below 3 receive masses here; the
                        ' others are skipped in this pass.
                        If f.GetBehaviour < 3 Then
                            ' Frame.GetWeight is already a mass, since Section.Mass divides by g, so
                            ' only the coefficient is applied here.
                            mass = f.GetWeight * coeffMass
                            ' The frame's own Z axis replaces the wall direction for its split,
                            ' and the next wall resets dir before its own panels are processed.
                            dir = f.GetReferenceSystem.DirZ
                            For Each cb As CompoundBody In GetCB(f.model, f.GetComputationalGCentre)
                                DataFileBracketOpen(nfile, "AddMassElement")
                                DataFileAssign(nfile, "Type", cb.ElementTypeName(True), False, False)
                                DataFileAssign(nfile, "Elem", cb.ElementIdString, False, False)
                                DataFileAssign(nfile, "Mx", ConvertToString(mass / GetCB(f.model, f.GetComputationalGCentre).Count * Math.Abs(dir.x)), False, False)
                                DataFileAssign(nfile, "My", ConvertToString(mass / GetCB(f.model, f.GetComputationalGCentre).Count * Math.Abs(dir.y)), False, False)
                                DataFileAssign(nfile, "Mz", "0", False, False)
                                DataFileAssign(nfile, "Reference", "Global", False, False)

                                DataFileAssign(nfile, keyGroup, f.ElementTypeName(True), False, False)
                                DataFileAssign(nfile, keyElement, f.ElementIdString, False, False)

                                ' The wall key is written only for non-column frames whose
                                ' geometry frame lists a first afferent wall with a positive Id.
                                If (Not f.Column) AndAlso (f.GeometryFrame IsNot Nothing) Then
                                    If (f.GeometryFrame.AfferenceWalls.Count > 0) AndAlso (f.GeometryFrame.AfferenceWalls(0).Id > 0) Then DataFileAssign(nfile, keyWall, f.GeometryFrame.AfferenceWalls(0).Id.ToString, False, False)
                                End If

                                DataFileBracketClose(nfile)
                            Next
                        End If
                    Next
                Next
            End If

        End If

        ' masses from static analyses (modal-dynamic analyses + block Mass MassFromGroup)
        If model.Elements.AUModal.EnableLoadMasses Then
            For Each s As AUStatic In model.Elements.AUStatics
                ' Only analyses with Index 0 or 6 add load masses, and a mass is written only when
                ' the analysis has a force load.
                If s.Index = 0 OrElse s.Index = 6 Then
                    ' The choice of writer mirrors LoadsBlock: seismic or dynamic and plain force
                    ' analyses use write_mass_combo1 with the force load, and displacement
                    ' analyses use write_mass_combo2.
                    If s.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                        If (s.ForceLoad IsNot Nothing) Then write_mass_combo1(s, s.ForceLoad, nfile, ExportWalls)
                    Else
                        If (s.ForceLoad IsNot Nothing) Then
                            If s.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement Then
                                write_mass_combo2(s, nfile, ExportWalls)
                            Else
                                write_mass_combo1(s, s.ForceLoad, nfile, ExportWalls)
                            End If
                        End If
                    End If
                End If
            Next
        End If


    End Sub


#End Region

End Module
