' Writes the model's general settings as a bracketed block of tagged binary records and loads a
' model either from its native file or from imported analysis files. SerializeGeneralData walks
' the model's scalar options, per-level data, regulation data, post-processor settings and a
' version history in a fixed order, delegating nested objects to their own Serialize methods. The
' loaders reset or fill the shared model, suspend the tree view while they work and then push UI
' state such as block orders, window title and analysis states. UpdateResponseAfterRun rebuilds
' the response from solver output and relays progress text through the ShowLog event.
Imports System.Collections.ObjectModel
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports BaseLyr.UtilBase
Imports lang3dm
Imports ThemeManagementUI.ShowMessage

Partial Public Class ModelSerializer
    Inherits ModelElementSpec

#Region "Properties"

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Every record is written through BinaryWrite with a BFILE_ tag and a value, between
    ''' BDataFileBracketAdd and BDataFileBracketClose, so the whole block stays one unit in the
    ''' file; enum values are converted with CInt so they are stored as integers.
    ''' </summary>
    Private Sub SerializeGeneralData(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, BFILE_NAME, model.Name)
        BinaryWrite(nfile, BFILE_FILEFORMAT, model.FileFormat)
        BinaryWrite(nfile, BFILE_PROGRAMVERSION, model.ProgramVersion)
        BinaryWrite(nfile, BFILE_PROGRAMSTEP, model.ProgramStep)
        BinaryWrite(nfile, BFILE_AUTHOR, model.Author)
        BinaryWrite(nfile, BFILE_COMPANY, model.Company)
        BinaryWrite(nfile, BFILE_COMMENT, model.Comment)
        BinaryWrite(nfile, BFILE_LOCATION, model.Location)
        BinaryWrite(nfile, BFILE_ADDRESS, model.Address)

        ' A tag written with 0 acts as a marker, and the LocationData object then writes its own
        ' data straight after it; the same marker-then-payload pattern is used for level comments,
        ' seismic flags and post-processor data below.
        BinaryWrite(nfile, BFILE_LOCATIONDATA, 0) ' LocationData

        model.LocationData.Serialize(nfile)
        BinaryWrite(nfile, BFILE_BUILDINGEXISTING, model.ExistingBuilding)
        BinaryWrite(nfile, BFILE_DEFAULTKNOWLEDGELEVEL, model.DefaultKnowledgeLevel)
        BinaryWrite(nfile, BFILE_BUILDINGSTRUCTURE, model.BuildingStructure)
        BinaryWrite(nfile, BFILE_BUILDINGPOSITIONING, model.BuildingPositioning)
        BinaryWrite(nfile, BFILE_BEHAVIOUR, CInt(model.Behaviour))
        BinaryWrite(nfile, BFILE_GENERATETHICKFRAMESALWAYS, model.NewGenerationThickFrames)
        BinaryWrite(nfile, BFILE_SAVEWALLSHEAR, model.SaveWallShear)
        BinaryWrite(nfile, BFILE_VERTICALDIRECTION, CInt(model.VerticalDirection))
        BinaryWrite(nfile, BFILE_MASSPROPDAMPING, model.MassProp)
        BinaryWrite(nfile, BFILE_STIFFPROPDAMPING, model.StiffProp)
        BinaryWrite(nfile, BFILE_DAMPT1, model.DampT1)
        BinaryWrite(nfile, BFILE_DAMPZ1, model.DampZ1)
        BinaryWrite(nfile, BFILE_DAMPT2, model.DampT2)
        BinaryWrite(nfile, BFILE_DAMPZ2, model.DampZ2)
        BinaryWrite(nfile, BFILE_DAMPVALID, model.DampValid)
        ' With no Drawer the four extent records are left out entirely rather than written with
        ' default values.
        If (Not model.Drawer Is Nothing) Then
            BinaryWrite(nfile, BFILE_XMIN, model.Drawer.XMin)
            BinaryWrite(nfile, BFILE_XMAX, model.Drawer.XMax)
            BinaryWrite(nfile, BFILE_YMIN, model.Drawer.YMin)
            BinaryWrite(nfile, BFILE_YMAX, model.Drawer.YMax)
        End If
        BinaryWrite(nfile, BFILE_BLOCKLEVEL, CInt(model.BlockLevel))
        BinaryWrite(nfile, BFILE_NGDL, model.NGdl)
        BinaryWrite(nfile, BFILE_SOLVERDETAILEDOUTPUT, model.SolverDetailedOutput)
        BinaryWrite(nfile, BFILE_SOLVERSEARCHLABILITY, model.SearchLability)
        BinaryWrite(nfile, BFILE_IMAX, model.iMax)
        BinaryWrite(nfile, BFILE_IMAX2, model.iMax2)
        BinaryWrite(nfile, BFILE_IMAX_AUTO, model.iMaxAuto)
        BinaryWrite(nfile, BFILE_MESHARATIOCHECK, model.MeshRatioCheck)
        BinaryWrite(nfile, BFILE_MAXMESHARATIO, model.maxMeshRatio)
        BinaryWrite(nfile, BFILE_MESHLENCHECK, model.MeshLenCheck)
        BinaryWrite(nfile, BFILE_MAXMESHLEN, model.maxMeshLen)
        BinaryWrite(nfile, BFILE_MESHBREAKATFLOORS, model.MeshBreakAtFloors)
        BinaryWrite(nfile, BFILE_AMMORSSTRATEGY, CInt(model.AmmorsStrategy))
        BinaryWrite(nfile, BFILE_ONSHEARRUPTURE, model.OnShearRupture)
        BinaryWrite(nfile, BFILE_ONFLEXURALRUPTURE, model.OnFlexuralRupture)
        BinaryWrite(nfile, BFILE_CHECKFRAMEDIVISION, model.CheckFrameDivision)
        BinaryWrite(nfile, BFILE_MAXFRAMEDIVISION, model.MaxFrameDivision)
        BinaryWrite(nfile, BFILE_AUTOCORNEREFFECTIVE, model.AutoCornerEffective)
        BinaryWrite(nfile, BFILE_USEFRAMEDATAFORINTERACTINGSPRINGS, model.UseFrameDataForInteractingSprings)
        BinaryWrite(nfile, BFILE_TDB_LASTOFFSET, model.LastOffset)
        BinaryWrite(nfile, BFILE_TDB_SHOWGUIDELINES, model.ShowGuideLines)
        BinaryWrite(nfile, BFILE_TDB_SHOWREFLINES, model.ShowRefLines)
        BinaryWrite(nfile, BFILE_TDB_LOCKREFLINES, model.LockRefLines)
        BinaryWrite(nfile, BFILE_TDB_REFLINESONTOP, model.RefLinesOnTop)
        BinaryWrite(nfile, BFILE_TDB_SHOWFLOORUSERPOINTS, model.ShowFloorID)
        BinaryWrite(nfile, BFILE_TDB_SHOWLINESINWALLEDITINGWARNINGS, model.ShowLinesInWallEditingWarnings)
        BinaryWrite(nfile, BFILE_TDB_SHOWCORRESPONDINGLINESEDITINGWARNINGS, model.ShowCorrespondingLinesEditingWarnings)
        BinaryWrite(nfile, BFILE_TDB_ADDGUIDELINESOPENINGS, model.AddGuidelinesOpenings)
        BinaryWrite(nfile, BFILE_TRIMCURVES, model.TrimCurves)
        BinaryWrite(nfile, BFILE_TRIMVALUE, model.TrimValue)
        BinaryWrite(nfile, BFILE_BASELEVEL, model.BaseLevel)
        BinaryWrite(nfile, BFILE_NLEVELS, model.Levels.Count)
        ' VB array bounds make these arrays one element longer than Levels.Count, but only Count
        ' values are passed to BinaryWrite; the cutter flags are written as False for every level.
        Dim bll(model.Levels.Count) As Single
        Dim bpl(model.Levels.Count) As Boolean
        Dim i As Integer
        For i = 0 To model.Levels.Count - 1
            bll(i) = model.Levels(i).Level
            bpl(i) = False
        Next
        BinaryWrite(nfile, BFILE_LEVELS, model.Levels.Count, bll)
        BinaryWrite(nfile, BFILE_LEVELCUTTERS, model.Levels.Count, bpl)
        BinaryWrite(nfile, BFILE_LEVELCOMMENTS, 0)
        ' Comments are written as untagged values right after the marker, one per level in Levels
        ' order, so their position alone ties each one to its level.
        For i = 0 To model.Levels.Count - 1
            BinaryWrite(nfile, model.Levels(i).Comment)
        Next
        BinaryWrite(nfile, BFILE_LEVELSEISMIC, 0)
        For i = 0 To model.Levels.Count - 1
            BinaryWrite(nfile, model.Levels(i).Seismic)
        Next
        ' For each level the tag carries the number of reference lines, then the level index
        ' follows, then each line serializes itself; a level with no lines still gets its tag, a
        ' zero count and its index.
        For i = 0 To model.Levels.Count - 1
            BinaryWrite(nfile, BFILE_LEVELREFERENCELINES, model.Levels(i).ReferenceLines.Count) 'RefLines
            BinaryWrite(nfile, i)
            For Each refline As TDBReferenceLine In model.Levels(i).ReferenceLines
                refline.Serialize(nfile)
            Next
        Next
        BinaryWrite(nfile, BFILE_REGULATION, model.CurrentRegulation)
        ' Only the building data of the regulation selected by CurrentRegulation is saved, looked
        ' up in RegulationCollection with that value as the key.
        model.Regulations.RegulationCollection(model.CurrentRegulation).SerializeBuildingData(nfile)
        BinaryWrite(nfile, BFILE_SERVICE_PUSHSET, 0) ' Post processors

        model.PostProcessor.SerializeGeneralData(nfile)
        BinaryWrite(nfile, BFILE_AUTOMANAGECOLORS, model.AutoManageColors)
        BinaryWrite(nfile, BFILE_LIMITSTATESLOCKED, model.LimitStatesLocked)
        BinaryWrite(nfile, BFILE_REPORTIMAGESRESOLUTION, model.ReportImagesResolution)
        BinaryWrite(nfile, BFILE_OUTOFPLANEBLOCKDIM, model.MaxOutOfPlaneBlock)
        BinaryWrite(nfile, BFILE_OUTOFPLANEQFACTOR, model.OutOfPlaneQFactor)
        BinaryWrite(nfile, BFILE_OUTOFPLANET1, CInt(model.OutOfPlaneT1))
        BinaryWrite(nfile, BFILE_OUTOFPLANET1ASSIGNED, model.OutOfPlaneT1Assigned)
        BinaryWrite(nfile, BFILE_OUTOFPLANESLVSTATEGY, CInt(model.OutOfPlaneSLVStrategy))
        BinaryWrite(nfile, BFILE_LOADSDEFAULTUNITS, CInt(model.LoadsDefaultUnits))
        BinaryWrite(nfile, BFILE_TOLERANCECS, model.ToleranceCS)
        BinaryWrite(nfile, BFILE_TDBTOLERANCE, model.TDBTolerance)
        BinaryWrite(nfile, BFILE_MAXSECTIONCUTDISTANCE, model.MaxSectioncutDistance)
        BinaryWrite(nfile, BFILE_OFFSETMODELLINE, model.OffsetModelLine)

        ' A version record is built from fixed strings and the solver version reported by the
        ' model, and is appended to the history only when it differs from the last entry, so
        ' saving repeatedly with the same version adds nothing.
        Dim vv As New CurrentVersion("26062401", model.GetSolverVersion(""), "4.13.1")
        If model.CurrentVersList.Count > 0 Then
            ' CurrentVersList is indexed from 1, so Item(Count) is the newest entry and the write
            ' loop runs from 1 to Count.
            If vv.CurrentVersion <> CType(model.CurrentVersList.Item(model.CurrentVersList.Count), CurrentVersion).CurrentVersion Then
                model.CurrentVersList.Add(vv, Nothing, Nothing, Nothing)
            End If
        Else
            model.CurrentVersList.Add(vv, Nothing, Nothing, Nothing)
        End If

        ' The count precedes the entries so the whole history, not just the newest record, is
        ' written on each save.
        BinaryWrite(nfile, BFILE_CURRENTVERSION, model.CurrentVersList.Count)
        For i = 1 To model.CurrentVersList.Count
            CType(model.CurrentVersList.Item(i), CurrentVersion).Serialize(nfile)
        Next
        BinaryWrite(nfile, BFILE_PHITYPEDEFAULT, model.PhiTypeDefault)
        BinaryWrite(nfile, BFILE_AUTOMATICGROUPS, model.AutomaticGroups)
        BinaryWrite(nfile, BFILE_ONLYSEISMICLEVELTOPIERS, model.OnlySeismicLevelToPiers)
        BinaryWrite(nfile, BFILE_OutOfPlaneBeta, model.OutOfPlaneBeta)
        BinaryWrite(nfile, BFILE_OutOfPlaneNumModi, model.OutOfPlaneNumModi)
        BinaryWrite(nfile, BFILE_OutOfPlaneNTC18, CInt(model.OutOfPlaneNTC18))
        BinaryWrite(nfile, BFILE_SolverEsclusivo, model.SolverExclusiveMode)
        BinaryWrite(nfile, BFILE_IsParallel, model.IsParallel)
        BinaryWrite(nfile, BFILE_MinNumItemsParallel, model.MinNumItemsParallel)
        BinaryWrite(nfile, BFILE_IsSimpleMode, model.IsSimpleMode)
        BinaryWrite(nfile, BFILE_IgnorePGALimit, model.IgnoreTrLimit)
        BinaryWrite(nfile, BFILE_SolverType, CInt(model.SolverType))
        BinaryWrite(nfile, BFILE_tolPivot, model.tolPivot)
        BinaryWrite(nfile, BFILE_tolPivotSym, model.tolPivotSym)
        BinaryWrite(nfile, BFILE_GlobalNodeCheckWay, model.GlobalNodeCheckWay)
        BinaryWrite(nfile, BFILE_CheckCompressionNodeCheck, model.CheckCompressionNodeCheck)
        BinaryWrite(nfile, BFILE_Assigned_T1, model.Assigned_T1)
        BinaryWrite(nfile, BFILE_NumOfWorkPath, model.NumOfWorkPath)
        BinaryWrite(nfile, BFILE_AutoCuttingElement, model.AutoCuttingElement)
        BDataFileBracketClose(nfile)
    End Sub


#End Region

#Region "Methods"

    Public Sub LoadModelFromDataFile(FilePath As String, FileName As String)
    End Sub

    ''' <summary>
    ''' Resets the model to defaults, then imports it through ppdfile; when Only3DP is True the
    ''' geometry processing, extra generation, PPA info and analyses summary are skipped, leaving
    ''' only the base model data and post-load calculations.
    ''' </summary>
    Public Sub LoadModelFrom3DPFile(ByVal frmUI As System.Windows.Forms.Form, ByVal CompleteFileName As String, Optional ByVal Only3DP As Boolean = False)
        model.DefaultModel()
        model.TreeView1.BeginUpdate()
        ' The Finally block ends the tree view update even if an import step throws, so the tree
        ' is not left suspended.
        Try
        If (ppdfile.GetModelFromPPD(model, CompleteFileName, Nothing)) Then
            model.SetBlockResults()
            model.ModelSource.SetLoadedFromPPDFile(model.Name, FilePathOnly(CompleteFileName), FileNameWithExt(CompleteFileName))
            If (Not Only3DP) Then
                ppdfile.Process3DG(model, FilePathOnly(CompleteFileName), Nothing)
                model.DoExtraGeneration(True)
                ppdfile.GetAllPPAInfo(model)
                _3DOutFile.AnalysesSummary(model, False, True)
            End If
            model.UI.UpdateFormTitle(frmUI)
            model.PostLoadCalculations()
        Else
            CustomBoxMsgs("ModelSerializer_err1", MsgBoxStyle.Critical, Language.GetString("ModelSerializer_errtitle"))
        End If
        Finally
        model.TreeView1.EndUpdate()
        End Try
        ' This yes/no question is asked after every call, whether the import succeeded or failed.
        Dim ris As MsgBoxResult = ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg002"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro - Debug", False, False, -1)
        If ris = MsgBoxResult.Yes Then
            For Each an As Analysis In model.Elements.Analyses
                ' Analyses with type 1 are cast to StaticAnalysis, so the cast relies on each of
                ' them being a StaticAnalysis instance.
                If an.type = 1 Then
                    CType(an, StaticAnalysis).DebugSetPurpose()
                End If
            Next
        End If
    End Sub
#End Region

#Region "Event"
    ''' <summary>
    ''' Raises ShowLog with this serializer as sender so listeners get progress text from here and
    ''' from relayed sources alike.
    ''' </summary>
    Private Sub OnShowLog(ByVal e As String)
        RaiseEvent ShowLog(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' Progress goes from 41% to 47% while a new ModelResponse replaces the old one and the solver
    ''' output files are processed in the order: results after execution, 3DJ, events, then 3DE.
    ''' </summary>
    Public Sub UpdateResponseAfterRun()
        OnShowLog("41%")
        model.Response = New ModelResponse(model, model.IsSimpleMode)
        OnShowLog("42%")
        _3DOutFile.ProcessAllAnalysesAfterExecution(model)
        OnShowLog("43%")
        _3DOutFile.ProcessAllAnalyses3DJ(model, True, False)
        ' The relay handler is attached only around event setup and 3DE processing, and the
        ' Finally removes it even on failure, so a later call does not attach a second handler and
        ' report each message twice.
        AddHandler _3DOutFile.ShowLog, AddressOf ShowLog_Handler
        Try
            OnShowLog("44%")
            EventOperations.SetEvents(model)
            OnShowLog("45%")
            _3DOutFile.ProcessAllAnalyses3DE(model, True, True)
        Finally
            RemoveHandler _3DOutFile.ShowLog, AddressOf ShowLog_Handler
        End Try
        OnShowLog("46%")
        ' The current analysis is reset before PostLoadCalculations runs on the refreshed
        ' response.
        model.CurrentAn.SetToZero()
        OnShowLog("47%")

        model.PostLoadCalculations()
    End Sub
    Private Sub ShowLog_Handler(sender As Object, e As String)
        OnShowLog(e)
    End Sub

    ''' <summary>
    ''' Carica un modello da file nativo
    ''' </summary>
    ''' <param name="path">Percorso</param>
    ''' <param name="fname">Nome del file</param>
    ''' <returns>vero se il caricamento è avvenuto correttamente</returns>
    ''' <remarks></remarks>
    Public Function LoadModelFromNativeFile(path As String, fname As String) As Boolean
        If model.Software = BaseMain.SoftwareEnum.Macro3D Then
            model.TreeView1.BeginUpdate()
        End If
        Dim nfile As System.IO.FileStream = Nothing
        Try
            ' Adds a backslash only when the path lacks one, e.g. "Models" and "a.bin" give
            ' "Models\a.bin", and "Models\" gives the same.
            Dim NomeCompleto As String = path + If(Right(path, 1) = "\", "", "\") + fname
            Dim fl As Long
            Try
                ' FileLen serves both as an existence check and as the maximum of the wait form's
                ' progress range; when it fails the file is removed from the recent models list
                ' and False is returned.
                fl = FileLen(NomeCompleto)
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Catastrophic, False)
                CustomBoxMsgs("ModelSerializer_err2", MsgBoxStyle.Exclamation, "3DMacro", NomeCompleto)
                model.UI.MainUISettings.RemoveFromRecentModels(NomeCompleto)
                Return False
            End Try
            model.GeometryFillet = True
            If model.Software = BaseMain.SoftwareEnum.Macro3D Then
                FormWait.frmWait.SetString(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg003") & Chr(34) & NomeCompleto + Chr(34), 0, CInt(fl))
            End If
            nfile = BDataFileOpenRead(NomeCompleto)
            If (Not nfile Is Nothing) Then
                ' inSerialize fills the model from the stream and returns False when reading
                ' fails, leading to the failure path further down.
                If (inSerialize(nfile)) Then
                    ' The model is renamed after the file name with spaces turned into
                    ' underscores, so a file renamed on disk overrides the name stored inside it.
                    Dim nomemodello As String = SubSpacesWithUnderscore(FileNameOnly(fname))
                    If (model.Name <> nomemodello) Then model.Name = nomemodello
                    model.ModelSource.SetLoadedFromNativeFile(model.Name, path, fname)
                    Dim lstnwp As New List(Of String)
                    model.CurrentWorkPath = ""
                    lstnwp.Add(model.GetWorkPath)
                    ' When the file records no work paths, sibling folders are scanned instead;
                    ' e.g. for model "A", a folder ending in "Risultati di A_002" matches the
                    ' "Risultati di A_0" test, sets CurrentWorkPath to its last three characters
                    ' "002" and is added to the list.
                    If (model.NumOfWorkPath = 0) Then
                        Dim cc As ReadOnlyCollection(Of String) = FileIO.FileSystem.GetDirectories(Slashed(model.ModelSource.SourcePath))
                        For Each cps As String In cc
                            If (cps.Contains("Risultati di " & SubSpacesWithUnderscore(model.Name) & "_0")) Then
                                model.CurrentWorkPath = cps.Substring(cps.Length - 3)
                                model.NumOfWorkPath += 1
                                lstnwp.Add(cps)
                            End If
                        Next
                    End If
                    ' The list always starts with the default work path, and the chooser is shown
                    ' only if Prepare accepts the list.
                    If (model.NumOfWorkPath > 0) Then
                        Dim xx As New frmWorkPath
                        If xx.Prepare(model, lstnwp, False, False) Then
                            xx.ShowDialog()
                            xx.Dispose()
                        End If
                    End If

                    System.Windows.Forms.Application.DoEvents()
                    nfile.Close()
                    If model.Software = BaseMain.SoftwareEnum.Macro3D Then
                        ' Maps the loaded block level to a UI order: Results blocks everything,
                        ' Generated blocks geometry, None unblocks; any other value adds no order.
                        Select Case (model.BlockLevel)
                            Case Model.BlockLevels.Results
                                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.BlockAll)
                            Case Model.BlockLevels.Generated
                                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.BlockGeometry)
                            Case Model.BlockLevels.None
                                model.UI.MainUISettings.UIOrders.AddOrder(UIOrders.UIOrdersEnum.BlockNone)
                        End Select
                    End If
                    If model.Software = BaseMain.SoftwareEnum.Macro3D Then
                        model.TreeView1.EndUpdate()
                    End If
                    UnlockModelFrom3d()

                    ' When the modal analysis exists but its output file is not found, it is
                    ' marked as not executed so its results are not offered as available.
                    If Not model.Elements Is Nothing AndAlso Not model.Elements.AUModal Is Nothing AndAlso Not FileExists(_3DOutFile.GetFileName(model.Elements.AUModal, "ModP", -1)) Then
                        model.Elements.AUModal.CurrentState = Analysis.anNotExec
                    End If
                    Return True
                Else
                    nfile.Close()
                End If
            End If
            ' Reached when the file could not be opened or inSerialize returned False; the stream
            ' has already been closed in the second case.
            If model.Software = BaseMain.SoftwareEnum.Macro3D Then
                model.TreeView1.EndUpdate()
            End If
            UnlockModelFrom3d()
            Return False
        Catch ex As Exception
            ' On any exception the stream is closed if it was opened, the tree view update is
            ' ended regardless of software type, the model is unlocked and False is returned.
            Logger.Log(ex, "", DebugLevel.Catastrophic, False)
            If (Not nfile Is Nothing) Then nfile.Close()
            model.TreeView1.EndUpdate()
            ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg004") & Chr(34) + Slashed(path) + fname + Chr(34), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            UnlockModelFrom3d()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Runs the same inSerialize reader on the file without the rename, work path and UI steps of
    ''' LoadModelFromNativeFile; its result is ignored, nothing happens if the file cannot be
    ''' opened, and the stream is closed even if reading throws.
    ''' </summary>
    Public Sub LoadGroupsFromNativeFile(path As String, fname As String)
        Dim nfile As System.IO.FileStream = BDataFileOpenRead(path + If(Right(path, 1) = "\", "", "\") + fname)
        If (Not nfile Is Nothing) Then
            Try
                inSerialize(nfile)
            Finally
                nfile.Close()
            End Try
        End If
    End Sub
End Class
