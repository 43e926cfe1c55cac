' Writes a model out in two ways: xSaveToFile and SaveToFileGroups pass a binary FileStream to the
' model's Serializer, while CreateDataFile prepares the model and writes a keyed text data file
' one block at a time through FileUtilities. CreateDataFile fixes the block order: model settings,
' materials, sections and reinforcements, nodes, then walls, panels, frames, links, restraints,
' limit states, groups, loads, masses, modes, ground motion and static analyses. Each block helper
' opens a named block and writes bracketed Set or Add records of name/value assignments.
' MaterialsBlock uses the WrittenInDataFile flag on material objects, clearing and then setting it
' within one call, so a material shared by many elements is written once.
Imports System.IO
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports lang3dm.Language
Imports ThemeManagementUI

Partial Public Module DataFile

    Private Const SAVE_PPINFO As Boolean = True

    ''' <summary>
    ''' Numeric format codes 1 to 8, public for use outside this module; none of the code below
    ''' reads them.
    ''' </summary>
    Public Const PANEL_FORMAT = 1
    Public Const FRAME_FORMAT = 2
    Public Const RESTRAINT_FORMAT = 3
    Public Const FLOOR_FORMAT = 4
    Public Const MASONRY_FORMAT = 5
    Public Const SECTION_FORMAT = 6
    Public Const AREALOAD_FORMAT = 7
    Public Const NLINK_FORMAT = 8

    ''' <summary>
    ''' Numeric property codes; the sequence runs 1 to 22 and then jumps to 27 to 30. Nothing below
    ''' reads them.
    ''' </summary>
    Public Const FPROP_THICKNESS = 1
    Public Const FPROP_MATERIAL = 2
    Public Const FPROP_BEHAVIOUR = 3
    Public Const FPROP_INTERACTION = 4
    Public Const FPROP_SECTION = 5
    Public Const FPROP_RESTR_X = 6
    Public Const FPROP_RESTR_Y = 7
    Public Const FPROP_RESTR_Z = 8
    Public Const FPROP_RESTR_RX = 9
    Public Const FPROP_RESTR_RY = 10
    Public Const FPROP_RESTR_RZ = 11
    Public Const FPROP_RESTR_STIFF_X = 12
    Public Const FPROP_RESTR_STIFF_Y = 13
    Public Const FPROP_RESTR_STIFF_Z = 14
    Public Const FPROP_RESTR_STIFF_RX = 15
    Public Const FPROP_RESTR_STIFF_RY = 16
    Public Const FPROP_RESTR_STIFF_RZ = 17
    Public Const FPROP_LOAD = 18
    Public Const FPROP_MATERIALX = 19
    Public Const FPROP_MATERIALY = 20
    Public Const FPROP_MATERIALZ = 21
    Public Const FPROP_MATERIALRX = 22
    Public Const FPROP_DAMPINGZ = 27
    Public Const FPROP_DAMPINGRX = 28
    Public Const FPROP_DAMPINGRY = 29
    Public Const FPROP_DAMPINGRZ = 30

    ''' <summary>
    ''' Fixed IDs for the two extra nodes that NodesBlock appends after all computational nodes.
    ''' </summary>
    Private Const UnwantedNode1 As String = "99999"
    Private Const UnwantedNode2 As String = "99998"

    ''' <summary>
    ''' Returns True only when the file could be opened for writing. If the user declines the
    ''' path-length warning, or the open fails, it returns False and the model's name and source are
    ''' left unchanged.
    ''' </summary>
    Public Function xSaveToFile(ByVal model As Model, ByVal FileName As String, Optional ByVal Binary As Boolean = True, Optional ByVal DoNotSetSource As Boolean = False) As Boolean

        ' The length check adds the result folder text, the longest analysis name and nElems to
        ' the file name and compares the sum with readBufLen. Example: a 60-character FileName,
        ' model name "M1" ("\Risultati di M1\" is 17 characters), LenMax 20 and nElems 5 give 102,
        ' which is below 1000, so no prompt appears.
        Dim readBufLen As Integer = 1000
        Dim LenMax As Integer = 0
        Dim nElems As Integer
        'Se il programma da utilizzare è quello di default, alla fine il path/nomefile dovrà essere al massimo lungo: readBufLen-LenMax

        If model.Software = SoftwareEnum._3DMacro Then
            ' LenMax becomes the longest name among all AUStatic analyses and their force and
            ' displacement sub-analyses; any sub-analysis that is Nothing is skipped.
            If (model.Elements.AUStatics IsNot Nothing) Then
                For Each AUST As AUStatic In model.Elements.AUStatics
                    If Len(AUST.Name) > LenMax Then LenMax = Len(AUST.Name)
                    If Not AUST.ForceAnalysis Is Nothing Then
                        If Len(AUST.ForceAnalysis.Name) > LenMax Then LenMax = Len(AUST.ForceAnalysis.Name)
                    End If
                    If Not AUST.DisplacementAnalysis Is Nothing Then
                        If Len(AUST.DisplacementAnalysis.Name) > LenMax Then LenMax = Len(AUST.DisplacementAnalysis.Name)
                    End If
                Next
            End If
            nElems = 5
            ' This check runs only when model.Software equals the enum member tested above. Other
            ' software values always go straight to writing.
            If Len(FileName) + Len("\Risultati di " & model.Name & "\") + LenMax + nElems >= readBufLen Then
                Dim msg = GetFromDictionary("DataFile", "DataFile_Msg003") & vbCrLf & vbCrLf & GetFromDictionary("DataFile", "DataFile_Msg004")
                Dim dataType As MsgBoxStyle = MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation
                Dim header As String = "3DMacro"
                Dim dontAskAgain As Boolean = False
                ' Only an explicit No cancels the save; any other answer continues with the write.
                If ShowMessage.ShowMsg(msg, dataType, header, dontAskAgain, False, -1) = MsgBoxResult.No Then
                    Return False
                End If
            End If
        End If

        Dim nFile As FileStream

        nFile = FileUtilities.BDataFileOpenWrite(FileName)

        If Not nFile Is Nothing Then

            ' The name is set before Serialize runs, so the serializer sees the updated Name and
            ' ModelName. Spaces in the bare file name become underscores.
            If Not DoNotSetSource Then
                model.Name = UtilBase.SubSpacesWithUnderscore(UtilBase.FileNameOnly(FileName))
            End If
            model.ModelSource.ModelName = FileName

            ' All model content goes through the model's own Serializer; this module only supplies
            ' the open stream.
            model.Serializer.Serialize(nFile)

            nFile.Close()
            ' With DoNotSetSource set, the model still records FileName as ModelName. It is not
            ' marked as loaded from this native file, and the autosave timer is not started.
            If Not DoNotSetSource Then
                model.ModelSource.SetLoadedFromNativeFile(model.Name, UtilBase.FilePathOnly(FileName), UtilBase.FileNameWithExt(FileName))
                If Not model.UI.MainUISettings Is Nothing Then
                    If model.UI.MainUISettings.AutoSave Then
                        ' The autosave timer starts only after a successful save, and only if main
                        ' UI settings exist and AutoSave is on.
                        model.UI.tmrAutoSave.Start()
                    End If
                End If
            End If

            ' The result is returned by assigning to the function name, not through Return.
            xSaveToFile = True
        Else
            xSaveToFile = False
        End If
    End Function

    ''' <summary>
    ''' Writes only the group data through the serializer. If the file cannot be opened, it returns
    ''' silently and the caller gets no signal.
    ''' </summary>
    Public Sub SaveToFileGroups(ByVal model As Model, ByVal FileName As String)

        Dim nFile As FileStream = FileUtilities.BDataFileOpenWrite(FileName)
        If nFile Is Nothing Then Return

        model.Serializer.SerializeGroups(nFile)

        nFile.Close()

    End Sub

    ''' <summary>
    ''' PrepareModelForExecution runs before the file is opened. A failed open therefore returns
    ''' False with the model already prepared and the progress message already sent. When
    ''' ExportWalls is Nothing, every block works from the whole model.
    ''' </summary>
    Public Function CreateDataFile(ByVal frm As frmRun, ByVal filename As String, ByVal model As Model, ByVal ExportWalls As WallCollection) As Boolean

        Dim nFile As StreamWriter

        ' frm can be Nothing here; every output message below is guarded for that case.
        model.Elements.PrepareModelForExecution(frm)
        If frm IsNot Nothing Then frm.SendToOutput(GetFromDictionary("DataFile", "DataFile_Msg005"), 0.0F)

        nFile = FileUtilities.DataFileOpenWrite(filename)

        If nFile Is Nothing Then
            Return False
        End If

        ' These four blocks are always written, in this order, before any geometry.
        ModelBlock(nFile, model)
        MaterialsBlock(nFile, model)
        FrameSectionsBlock(nFile, model)
        ReinforcementsBlock(nFile, model)

        ' The guard tests Elements.Nodes, but NodesBlock writes ComputationalNodes and then its
        ' two fixed extra nodes.
        If model.Elements.Nodes.Count > 0 Then
            NodesBlock(nFile, model)
        End If

        If model.Elements.FoundationTemplates.Count > 0 Then
            GroundBlock(nFile, model)
        End If

        '8; GESTIONE DEI PANNELLI MURATURA, TAMPONATURA O CALCESTRUZZO ARMATO (L)
        WallsBlock(nFile, model, ExportWalls)

        ' Panels, quads and vertexes are written unconditionally and are filtered by the same
        ' ExportWalls argument as the walls.
        PanelsBlock(nFile, model, ExportWalls)

        QuadsBlock(nFile, model, ExportWalls)

        VertexesBlock(nFile, model, ExportWalls)
        '9; GESTIONE DEI TELAI IN CALCESTRUZZO ARMATO (L)

        If model.FramesCount(True) > 0 Then
            ' FramesCount(True) decides whether a frames block exists at all; the block is omitted
            ' rather than written empty.
            FramesBlock(nFile, model, ExportWalls)
        End If

        If model.Elements.ThickFrames.Count > 0 Then
            ThickFramesBlock(nFile, model)
        End If

        '10; GESTIONE DEI SOLAI
        If model.NLinksCount() > 0 Then
            ' Node links and restraints are each written only when their count methods report at
            ' least one element.
            NLinksBlock(nFile, model, ExportWalls)
        End If

        If model.RestraintsCount() > 0 Then
            RestraintsBlock(nFile, model, ExportWalls)
        End If

        InterfacesBlock(nFile, model)

        PPInfoTextureBlock(nFile, model, ExportWalls)

        '33; GESTIONE DELLE DEFINIZIONI DI STATO LIMITE (L)
        LimitStatesBlock(nFile, model)

        '__1; GESTIONE DEI GRUPPI FITTIZI PER L'ESECUZIONE DEI CALCOLI (L)
        If model.Elements.ElementGroups.Count > 0 Then
            GroupsBlock(nFile, model, ExportWalls)
        End If

        '6; GESTIONE DELLE CLAUSOLE DI CARICO (L)
        LoadsBlock(nFile, model, ExportWalls)

        ' Masses are needed whenever a modal analysis runs or any AUStatic derives from the modal
        ' one; otherwise the block is omitted.
        If model.Elements.AUModal.ToBeExecuted OrElse (model.Elements.AUStatics.SomeAustaticFromModal()) Then

            '_15; GESTIONE DELLE MASSE (L)
            MassBlock(nFile, model, ExportWalls)

        End If

        PPInfoFloorLoadsBlock(nFile, model, ExportWalls)


        ' ModesBlock is always called; its third argument is True when the modal analysis is to be
        ' executed, and otherwise it is whether some AUStatic derives from the modal one.
        If model.Elements.AUModal.ToBeExecuted Then
            '_16; GESTIONE DEI MODI PROPRI (L)
            ModesBlock(nFile, model, True)
        Else
            ModesBlock(nFile, model, model.Elements.AUStatics.SomeAustaticFromModal())
        End If

        GroundMotionBlock(nFile, model)

        StaticBlock(nFile, model)


        '_24; GESTIONE DEI METODI DI SOLUZIONE (L)
        FileUtilities.PrintLine(nFile, "")
        ' Two empty lines end the file after the last block.
        FileUtilities.PrintLine(nFile, "")


        FileUtilities.DataFileClose(nFile)

        If frm IsNot Nothing Then
            frm.SendToOutput(GetFromDictionary("DataFile", "DataFile_Msg006"), 0.0F)
        End If


        Return True

    End Function

    Private Sub ModelBlock(ByVal nfile As StreamWriter, model As Model)

        '_1; GESTIONE DEL MODELLO (L)

        FileUtilities.DataFileStartBlock(nfile, "Model")

        ' The model is written as a single Set record, so this block always holds exactly one
        ' record.
        FileUtilities.DataFileBracketOpen(nfile, "Set")
        FileUtilities.DataFileAssign(nfile, "ID", model.ModelSource.NativeFileName, False)
        FileUtilities.DataFileAssign(nfile, "Bvr", model.BehaviourCode(), False)
        FileUtilities.DataFileAssign(nfile, "Structure", model.GetBuildingStructureCode(), False)
        FileUtilities.DataFileAssign(nfile, "Author", model.Author, True)
        FileUtilities.DataFileAssign(nfile, "Company", model.Company, False)
        FileUtilities.DataFileAssign(nfile, "Comment", model.Comment, False)
        FileUtilities.DataFileAssign(nfile, "SourceString", "3DM-GUI", False)
        ' The source identification values are fixed literals, independent of the model.
        FileUtilities.DataFileAssign(nfile, "SourceVersion", "4.13.1", False)
        FileUtilities.DataFileAssign(nfile, "SourceStep", "0", False)
        FileUtilities.DataFileAssign(nfile, "SourceDate", "26062401", False)
        ' Date and time are written as D<day>_M<month>_Y<year> and H<hour>_M<minute>_S<second>,
        ' using the local clock at the moment of writing.
        FileUtilities.DataFileAssign(nfile, "GenerationDate", "D" & ConvertToString(Microsoft.VisualBasic.Day(Now)) & "_M" & ConvertToString(Microsoft.VisualBasic.Month(Now)) & "_Y" & ConvertToString(Microsoft.VisualBasic.Year(Now)), False)
        FileUtilities.DataFileAssign(nfile, "GenerationTime", "H" & ConvertToString(Microsoft.VisualBasic.Hour(Now)) & "_M" & ConvertToString(Microsoft.VisualBasic.Minute(Now)) & "_S" & ConvertToString(Microsoft.VisualBasic.Second(Now)), False)
        FileUtilities.DataFileAssign(nfile, "G", UtilBase.FormatStd(980.7F), False)
        FileUtilities.DataFileAssign(nfile, "Down", "0,0,-1", True)
        FileUtilities.DataFileAssign(nfile, "Base", ConvertToString(model.BaseLevel), False)

        FileUtilities.DataFileAssign(nfile, "SaveWallsShear", UtilBase.BoolToInt(model.SaveWallShear))

        ' Seismic lists the Level values of seismic floor levels, separated by commas. Example:
        ' levels 0, 300 and 600 with only the first two seismic give "0" after index 0, "0," then
        ' "0,300" at index 1, and "0,300," at index 2. A comma is added before each later level
        ' whenever the string is non-empty and does not already end in one.
        If model.Levels.Count > 0 Then
            Dim seismicStr As String = ""
            If model.Levels.TDBFloorLevelCollection(0).Seismic Then seismicStr = ConvertToString(model.Levels.TDBFloorLevelCollection(0).Level)
            Dim SeismicIntegerValue As Integer = 0
            For i As Integer = 1 To model.Levels.Count - 1
                If seismicStr.Length > 0 Then
                    ' GetChar is 1-based, so seismicStr.Length selects the last character.
                    If GetChar(seismicStr, seismicStr.Length) <> "," Then seismicStr &= ","
                End If
                If model.Levels.TDBFloorLevelCollection(i).Seismic Then
                    seismicStr &= ConvertToString(model.Levels.TDBFloorLevelCollection(i).Level)
                    ' SeismicIntegerValue is set only for levels from index 1 onward, so it is 1
                    ' exactly when some level after the first is seismic.
                    SeismicIntegerValue = 1
                End If
            Next
            FileUtilities.DataFileAssign(nfile, "Seismic", seismicStr, True)
            ' NumLevel is the full level count normally. When OnlySeismicLevelToPiers is set, it
            ' is 0 or 1 from SeismicIntegerValue. With no levels, NumLevel is not written at all.
            If Not model.OnlySeismicLevelToPiers Then
                FileUtilities.DataFileAssign(nfile, "NumLevel", model.Levels.Count.ToString, True)
            Else
                FileUtilities.DataFileAssign(nfile, "NumLevel", SeismicIntegerValue.ToString, True)
            End If

        Else
            FileUtilities.DataFileAssign(nfile, "Seismic", "0", True)
        End If

        ' The limit-state keys come from the highest-order definition of the current regulation;
        ' when that is Nothing, all seven LS keys are omitted.
        Dim LSRules As LimitStateDefinition = model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.GetHigherOrderAmongstAll
        If Not LSRules Is Nothing Then
            FileUtilities.DataFileAssign(nfile, "LSVbReduction", LSRules.GetVbReductionForDataFile)
            FileUtilities.DataFileAssign(nfile, "LSHingeRupture", LSRules.GetHingeRuptureForDataFile, False)
            FileUtilities.DataFileAssign(nfile, "LSPanelRotation", LSRules.GetPanelRotationForDataFile, False)
            FileUtilities.DataFileAssign(nfile, "LSMaschiRotation", LSRules.GetLSMaschiRotationForDataFile)
            FileUtilities.DataFileAssign(nfile, "LSPanelYielding", LSRules.GetPanelShearYieldingForDataFile)
            FileUtilities.DataFileAssign(nfile, "LSPanelRupture", LSRules.GetPanelShearRuptureForDataFile)
            FileUtilities.DataFileAssign(nfile, "LSShearRupture", LSRules.GetFrameShearRuptureForDataFile)
        End If


        'USE05 - Shear Check Options ------------

        FileUtilities.DataFileAssign(nfile, "ExcludeNodeDimension", If(model.ShearChecksOptions.ExcludeNodeDimension, "1", "0"), False)
        ' Each shear check option is written as "1" or "0".
        FileUtilities.DataFileAssign(nfile, "DoNotCheckUnstirrupSections", If(model.ShearChecksOptions.DoNotCheckUnstirrupSections, "1", "0"), False)
        FileUtilities.DataFileAssign(nfile, "DoNotCheckBeams", If(model.ShearChecksOptions.DoNotCheckBeams, "1", "0"), False)
        FileUtilities.DataFileAssign(nfile, "DoNotCheckInteractingFrames", If(model.ShearChecksOptions.DoNotCheckInteractingFrames, "1", "0"), False)
        FileUtilities.DataFileAssign(nfile, "CheckRegulationMinimum", If(model.ShearChecksOptions.CheckRegulationMinimum, "1", "0"), False)

        'USE05 - SearchLability option -----------------------
        If model.SearchLability Then
            ' Like the options above, SearchLability, LANGITA and LOG are written as "1" or "0"
            ' flags.
            FileUtilities.DataFileAssign(nfile, "SearchLability", "1", False)
        Else
            FileUtilities.DataFileAssign(nfile, "SearchLability", "0", False)
        End If

        'USE05 - Export Language ---------------
        If GetLanguage(model.UserInfo.EUAddOn).Equals("it") Then
            ' LANGITA is "1" only when GetLanguage for the user's add-on returns exactly "it".
            FileUtilities.DataFileAssign(nfile, "LANGITA", "1", False)
        Else
            FileUtilities.DataFileAssign(nfile, "LANGITA", "0", False)
        End If

        'USE05 - Solver Detailed Output ---------------
        If model.SolverDetailedOutput Then
            FileUtilities.DataFileAssign(nfile, "LOG", "1", False)
        Else
            FileUtilities.DataFileAssign(nfile, "LOG", "0", False)
        End If

        FileUtilities.DataFileAssign(nfile, "tolPivot", model.tolPivot)
        FileUtilities.DataFileAssign(nfile, "tolPivotSym", model.tolPivotSym)

        FileUtilities.DataFileBracketClose(nfile)

    End Sub


    Private Sub NodesBlock(ByVal nfile As StreamWriter, model As Model)

        '_4; GESTIONE DEI NODI (L)

        FileUtilities.DataFileStartBlock(nfile, "Coords")

        ' One Add record per computational node, with ID and X, Y, Z coordinates from
        ' ConvertToString.
        For Each nd As Node In model.Elements.ComputationalNodes

            FileUtilities.DataFileBracketOpen(nfile, "Add")
            FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(nd.Id), False)
            FileUtilities.DataFileAssign(nfile, "X", ConvertToString(nd.x), False)
            FileUtilities.DataFileAssign(nfile, "Y", ConvertToString(nd.y), False)
            FileUtilities.DataFileAssign(nfile, "Z", ConvertToString(nd.z), False)
            FileUtilities.DataFileBracketClose(nfile)

        Next

        ' The two extra nodes share X = 1e10 and Y = 0 and differ only in Z, 0 and 10. They are
        ' written for every model, after all real nodes.
        FileUtilities.DataFileBracketOpen(nfile, "Add")
        FileUtilities.DataFileAssign(nfile, "ID", UnwantedNode1, False)
        FileUtilities.DataFileAssign(nfile, "X", "1e10", False)
        FileUtilities.DataFileAssign(nfile, "Y", "0", False)
        FileUtilities.DataFileAssign(nfile, "Z", "0", False)
        FileUtilities.DataFileBracketClose(nfile)

        FileUtilities.DataFileBracketOpen(nfile, "Add")
        FileUtilities.DataFileAssign(nfile, "ID", UnwantedNode2, False)
        FileUtilities.DataFileAssign(nfile, "X", "1e10", False)
        FileUtilities.DataFileAssign(nfile, "Y", "0", False)
        FileUtilities.DataFileAssign(nfile, "Z", "10", False)
        FileUtilities.DataFileBracketClose(nfile)


    End Sub

    ''' <summary>
    ''' With ExportWalls Nothing, all model walls are candidates; otherwise only the given
    ''' collection is written. In both cases a wall needs ModelIndex &gt; 0, except in Quad3D mode
    ''' on the whole-model path.
    ''' </summary>
    Private Sub WallsBlock(ByVal nfile As StreamWriter, model As Model, ByVal ExportWalls As WallCollection)

        '8; GESTIONE DEI PANNELLI MURATURA, TAMPONATURA O CALCESTRUZZO ARMATO (L)

        If model.Behaviour = Model.BehaviourType.Quad3D Then
            ' Quad3D models write the same wall records under the "Vaults" block name.
            FileUtilities.DataFileStartBlock(nfile, "Vaults")
        Else
            FileUtilities.DataFileStartBlock(nfile, "Walls")
        End If

        If ExportWalls Is Nothing Then
            For Each wall As Surface In model.Elements.Walls
                ' In Quad3D mode every wall is written, including those with ModelIndex 0.
                If wall.ModelIndex > 0 Or model.Behaviour = Model.BehaviourType.Quad3D Then
                    FileUtilities.DataFileBracketOpen(nfile, "Add")
                    If model.Behaviour <> Model.BehaviourType.Quad3D Then
                        FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(wall.Id), False)
                        ' The whole-model path takes directions from GetReferenceSystem, while the
                        ' ExportWalls path below uses MainReferenceSystem.
                        FileUtilities.DataFileAssign(nfile, "DirX", wall.GetReferenceSystem.DirX.GetStringDataNoFormat, True)
                        FileUtilities.DataFileAssign(nfile, "DirY", wall.GetReferenceSystem.DirY.GetStringDataNoFormat, True)
                    Else
                        ' In Quad3D mode a wall with Id 0 is written with ID "500"; any other Id
                        ' is written as is.
                        If wall.Id = 0 Then
                            FileUtilities.DataFileAssign(nfile, "ID", "500", False)
                        Else
                            FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(wall.Id), False)
                        End If

                    End If

                    ' Ignore appears only for walls excluded from calculation, and only on the
                    ' whole-model path; the ExportWalls path never writes it.
                    If Not wall.IncludeInCalculation Then
                        FileUtilities.DataFileAssign(nfile, "Ignore", 1.0F)
                    End If

                    FileUtilities.DataFileBracketClose(nfile)
                End If
            Next
        Else
            For Each wall As Surface In ExportWalls
                ' The ExportWalls path always requires ModelIndex > 0, even in Quad3D mode, and
                ' always writes the wall's own Id.
                If wall.ModelIndex > 0 Then
                    FileUtilities.DataFileBracketOpen(nfile, "Add")
                    FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(wall.Id), False)
                    If model.Behaviour <> Model.BehaviourType.Quad3D Then
                        FileUtilities.DataFileAssign(nfile, "DirX", wall.MainReferenceSystem.DirX.GetStringDataNoFormat, True)
                        FileUtilities.DataFileAssign(nfile, "DirY", wall.MainReferenceSystem.DirY.GetStringDataNoFormat, True)
                    End If
                    FileUtilities.DataFileBracketClose(nfile)
                End If
            Next
        End If

    End Sub


    ''' <summary>
    ''' Works in two passes. The first clears WrittenInDataFile on every material reachable from
    ''' panels, bodies, quads and thick-frame corners. The second writes each material and sets its
    ''' flag, so a material shared by several elements is emitted once per data file. Without the
    ''' first pass, a material flagged during an earlier export would be skipped.
    ''' </summary>
    Private Sub MaterialsBlock(ByVal nfile As StreamWriter, model As Model)

        Dim GenericSimpleMaterial As SimpleMaterial

        FileUtilities.DataFileStartBlock(nfile, "Materials")
        ' A generic linear-elastic material with index 0 is always written first, before any
        ' element material.
        GenericSimpleMaterial = New SimpleMaterial(model, 0, "__dontcare__", model.MatTypeLinearElastic, Nothing)
        write_simple_material(nfile, GenericSimpleMaterial)


        Dim MM As MasonryMaterial
        Dim MM2 As MasonryMaterial
        Dim CM As ConcreteMaterial
        For Each wall As Surface In model.Elements.Walls

            For Each pnl As Panel In wall.Elements.Panels
                ' A masonry panel uses its specific material (and its optional anchor material)
                ' when present, and otherwise its standard masonry material. The reset mirrors the
                ' choice the write pass makes.
                If pnl.Format.FormatType = formatType.MasonryPanel Then
                    If Not pnl.SpecificMaterialCC Is Nothing Then
                        pnl.SpecificMaterialCC.WrittenInDataFile = False
                        If Not pnl.SpecificMaterialCC_Anchor Is Nothing Then
                            pnl.SpecificMaterialCC_Anchor.WrittenInDataFile = False
                        End If
                    Else
                        pnl.GetMasonryMaterial().WrittenInDataFile = False
                    End If
                Else
                    pnl.GetConcreteMaterial.WrittenInDataFile = False
                End If
            Next
            For Each bd As Body In wall.Elements.Bodies
                If bd.Format.FormatType = formatType.MasonryPanel Then
                    bd.GetMasonryMaterial().WrittenInDataFile = False
                Else
                    bd.GetConcreteMaterial.WrittenInDataFile = False
                End If
            Next
            For Each qd As Quad In wall.Elements.Quads
                If qd.Format.FormatType = formatType.MasonryPanel Then
                    If Not qd.SpecificMaterialCC Is Nothing Then
                        qd.SpecificMaterialCC.WrittenInDataFile = False
                    Else
                        qd.GetMasonryMaterial.WrittenInDataFile = False
                    End If
                Else
                    qd.GetConcreteMaterial.WrittenInDataFile = False
                End If
            Next
        Next
        ' Every non-null corner material is reset, although the write pass below emits it only for
        ' Custom anchoring.
        For Each TF As ThickFrame In model.Elements.ThickFrames
            If Not TF.CornerQuality.MasonryMaterial Is Nothing Then
                TF.CornerQuality.MasonryMaterial.WrittenInDataFile = False
            End If
        Next

        For Each wall As Surface In model.Elements.Walls

            For Each pnl As Panel In wall.Elements.Panels
                If pnl.Format.FormatType = formatType.MasonryPanel Then
                    If Not pnl.SpecificMaterialCC Is Nothing Then
                        If Not pnl.SpecificMaterialCC.WrittenInDataFile Then
                            MM = pnl.SpecificMaterialCC
                            MM.WrittenInDataFile = True
                            ' A masonry material is written as three simple materials (Bending,
                            ' Shearing, Sliding); a concrete material as two (Bending, Shear).
                            write_simple_material(nfile, MM.Bending)
                            write_simple_material(nfile, MM.Shearing)
                            write_simple_material(nfile, MM.Sliding)
                        End If
                        If Not pnl.SpecificMaterialCC_Anchor Is Nothing Then
                            If Not pnl.SpecificMaterialCC_Anchor.WrittenInDataFile Then
                                MM2 = pnl.SpecificMaterialCC_Anchor
                                MM2.WrittenInDataFile = True
                                write_simple_material(nfile, MM2.Bending)
                                write_simple_material(nfile, MM2.Shearing)
                                write_simple_material(nfile, MM2.Sliding)
                            End If
                        End If
                    Else
                        MM = pnl.GetMasonryMaterial
                        If Not MM.WrittenInDataFile Then
                            MM.WrittenInDataFile = True
                            write_simple_material(nfile, MM.Bending)
                            write_simple_material(nfile, MM.Shearing)
                            write_simple_material(nfile, MM.Sliding)
                        End If
                    End If
                Else
                    CM = pnl.GetConcreteMaterial()
                    If Not CM.WrittenInDataFile Then
                        CM.WrittenInDataFile = True
                        write_simple_material(nfile, CM.Bending)
                        write_simple_material(nfile, CM.Shear)
                    End If
                End If
            Next


            'USE05 ---------------------------
            For Each bd As Body In wall.Elements.Bodies
                ' Bodies follow the same masonry-or-concrete rule as panels, but have no specific
                ' or anchor material.
                If bd.Format.FormatType = formatType.MasonryPanel Then
                    MM = bd.GetMasonryMaterial
                    If Not MM.WrittenInDataFile Then
                        MM.WrittenInDataFile = True
                        write_simple_material(nfile, MM.Bending)
                        write_simple_material(nfile, MM.Shearing)
                        write_simple_material(nfile, MM.Sliding)
                    End If
                Else
                    CM = bd.GetConcreteMaterial()
                    If Not CM.WrittenInDataFile Then
                        CM.WrittenInDataFile = True
                        write_simple_material(nfile, CM.Bending)
                        write_simple_material(nfile, CM.Shear)
                    End If
                End If
            Next
            'END USE05 ------------------------

            For Each qd As Quad In wall.Elements.Quads

                ' Quads may have a specific masonry material but no anchor material.
                If qd.Format.FormatType = formatType.MasonryPanel Then


                    If Not qd.SpecificMaterialCC Is Nothing Then
                        If Not qd.SpecificMaterialCC.WrittenInDataFile Then
                            MM = qd.SpecificMaterialCC

                            MM.WrittenInDataFile = True
                            write_simple_material(nfile, MM.Bending)
                            write_simple_material(nfile, MM.Shearing)
                            write_simple_material(nfile, MM.Sliding)
                        End If

                    Else

                        MM = qd.GetMasonryMaterial

                        If Not MM.WrittenInDataFile Then

                            MM.WrittenInDataFile = True

                            write_simple_material(nfile, MM.Bending)
                            write_simple_material(nfile, MM.Shearing)
                            write_simple_material(nfile, MM.Sliding)

                        End If
                    End If


                Else
                    CM = qd.GetConcreteMaterial

                    If Not CM.WrittenInDataFile Then

                        CM.WrittenInDataFile = True

                        write_simple_material(nfile, CM.Bending)
                        write_simple_material(nfile, CM.Shear)

                    End If
                End If

            Next

        Next

        ' HLE materials, floor sections and the two FU kinds have no WrittenInDataFile check, so
        ' each entry is written every time.
        For Each hle As HLEMaterial In model.Elements.HLEMaterials
            write_simple_material(nfile, hle.AxialBending)
        Next

        For Each fs As FloorSection In model.Elements.FloorSections
            write_simple_material(nfile, fs.MaterialBending)
            write_simple_material(nfile, fs.MaterialShearing)
        Next

        For Each fu As FULinear In model.Elements.FULinears
            write_simple_material(nfile, fu.Material)
        Next

        For Each fep As FUElastoPlastic In model.Elements.FUElastoPlastics
            write_simple_material(nfile, fep.Material)
        Next

        '=========   Thick Frames  ================

        For Each TF As ThickFrame In model.Elements.ThickFrames

            ' A thick-frame corner material is written only for Custom anchoring, only when it
            ' exists, and only if no wall element has already written the same object.
            If TF.CornerQuality.Ammors = TDBIntersectionInfo.AmmorsEnum.Custom AndAlso Not TF.CornerQuality.MasonryMaterial Is Nothing AndAlso Not TF.CornerQuality.MasonryMaterial.WrittenInDataFile Then

                MM = TF.CornerQuality.MasonryMaterial
                MM.WrittenInDataFile = True
                write_simple_material(nfile, MM.Bending)
                write_simple_material(nfile, MM.Shearing)
                write_simple_material(nfile, MM.Sliding)
            End If
        Next

    End Sub

End Module
