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
    ''' Writes the general model data as byte-tagged values between an opening and closing bracket.
    ''' The reader relies on these tags, so a new field needs a tag number not used elsewhere in
    ''' this block.
    ''' </summary>
    Private Sub SerializeGeneralData(ByVal nfile As System.IO.FileStream)
        BDataFileBracketAdd(nfile)
        BinaryWrite(nfile, CByte(1), model.Name)
        BinaryWrite(nfile, CByte(2), model.FileFormat)
        BinaryWrite(nfile, CByte(3), model.ProgramVersion)
        BinaryWrite(nfile, CByte(4), model.ProgramStep)
        BinaryWrite(nfile, CByte(5), model.Author)
        BinaryWrite(nfile, CByte(6), model.Company)
        BinaryWrite(nfile, CByte(7), model.Comment)
        BinaryWrite(nfile, CByte(59), model.Location)
        BinaryWrite(nfile, CByte(60), model.Address)

        ' Tag 95 carries 0 and only marks the start of the location data that LocationData writes
        ' itself right after it.
        BinaryWrite(nfile, CByte(95), 0) ' LocationData

        model.LocationData.Serialize(nfile)
        BinaryWrite(nfile, CByte(64), model.ExistingBuilding)
        BinaryWrite(nfile, CByte(65), model.DefaultKnowledgeLevel)
        BinaryWrite(nfile, CByte(66), model.BuildingStructure)
        BinaryWrite(nfile, CByte(67), model.BuildingPositioning)
        BinaryWrite(nfile, CByte(8), CInt(model.Behaviour))
        BinaryWrite(nfile, CByte(79), model.NewGenerationThickFrames)
        BinaryWrite(nfile, CByte(81), model.SaveWallShear)
        BinaryWrite(nfile, CByte(25), CInt(model.VerticalDirection))
        BinaryWrite(nfile, CByte(9), model.MassProp)
        BinaryWrite(nfile, CByte(10), model.StiffProp)
        BinaryWrite(nfile, CByte(11), model.DampT1)
        BinaryWrite(nfile, CByte(12), model.DampZ1)
        BinaryWrite(nfile, CByte(13), model.DampT2)
        BinaryWrite(nfile, CByte(14), model.DampZ2)
        BinaryWrite(nfile, CByte(15), model.DampValid)
        ' Tags 16 to 19 are written only when a Drawer exists, so a file may lack the view
        ' extents.
        If (Not model.Drawer Is Nothing) Then
            BinaryWrite(nfile, CByte(16), model.Drawer.XMin)
            BinaryWrite(nfile, CByte(17), model.Drawer.XMax)
            BinaryWrite(nfile, CByte(18), model.Drawer.YMin)
            BinaryWrite(nfile, CByte(19), model.Drawer.YMax)
        End If
        BinaryWrite(nfile, CByte(22), CInt(model.BlockLevel))
        BinaryWrite(nfile, CByte(23), model.NGdl)
        BinaryWrite(nfile, CByte(76), model.SolverDetailedOutput)
        BinaryWrite(nfile, CByte(92), model.SearchLability)
        BinaryWrite(nfile, CByte(26), model.iMax)
        BinaryWrite(nfile, CByte(36), model.iMax2)
        BinaryWrite(nfile, CByte(53), model.iMaxAuto)
        BinaryWrite(nfile, CByte(54), model.MeshRatioCheck)
        BinaryWrite(nfile, CByte(55), model.maxMeshRatio)
        BinaryWrite(nfile, CByte(56), model.MeshLenCheck)
        BinaryWrite(nfile, CByte(57), model.maxMeshLen)
        BinaryWrite(nfile, CByte(63), model.MeshBreakAtFloors)
        BinaryWrite(nfile, CByte(96), CInt(model.AmmorsStrategy))
        BinaryWrite(nfile, CByte(97), model.OnShearRupture)
        BinaryWrite(nfile, CByte(98), model.OnFlexuralRupture)
        BinaryWrite(nfile, CByte(104), model.CheckFrameDivision)
        BinaryWrite(nfile, CByte(105), model.MaxFrameDivision)
        BinaryWrite(nfile, CByte(106), model.AutoCornerEffective)
        BinaryWrite(nfile, CByte(24), model.UseFrameDataForInteractingSprings)
        BinaryWrite(nfile, CByte(69), model.LastOffset)
        BinaryWrite(nfile, CByte(70), model.ShowGuideLines)
        BinaryWrite(nfile, CByte(71), model.ShowRefLines)
        BinaryWrite(nfile, CByte(72), model.LockRefLines)
        BinaryWrite(nfile, CByte(94), model.RefLinesOnTop)
        BinaryWrite(nfile, CByte(73), model.ShowFloorID)
        BinaryWrite(nfile, CByte(74), model.ShowLinesInWallEditingWarnings)
        BinaryWrite(nfile, CByte(82), model.ShowCorrespondingLinesEditingWarnings)
        BinaryWrite(nfile, CByte(75), model.AddGuidelinesOpenings)
        BinaryWrite(nfile, CByte(77), model.TrimCurves)
        BinaryWrite(nfile, CByte(78), model.TrimValue)
        BinaryWrite(nfile, CByte(30), model.BaseLevel)
        BinaryWrite(nfile, CByte(27), model.Levels.Count)
        ' A VB array bound is the last index, so these arrays hold Count+1 elements. Only the
        ' first Count are written.
        Dim bll(model.Levels.Count) As Single
        Dim bpl(model.Levels.Count) As Boolean
        Dim i As Integer
        For i = 0 To model.Levels.Count - 1
            bll(i) = model.Levels(i).Level
            ' Every flag in this array is written as False, whatever the level holds.
            bpl(i) = False
        Next
        BinaryWrite(nfile, CByte(28), model.Levels.Count, bll)
        BinaryWrite(nfile, CByte(29), model.Levels.Count, bpl)
        ' Tag 58 with 0 is followed by one untagged comment per level, in level order. The reader
        ' must take exactly Levels.Count strings here.
        BinaryWrite(nfile, CByte(58), 0)
        For i = 0 To model.Levels.Count - 1
            BinaryWrite(nfile, model.Levels(i).Comment)
        Next
        ' Same layout as the comments: one untagged Seismic value per level follows tag 62.
        BinaryWrite(nfile, CByte(62), 0)
        For i = 0 To model.Levels.Count - 1
            BinaryWrite(nfile, model.Levels(i).Seismic)
        Next
        For i = 0 To model.Levels.Count - 1
            ' Each level gets its own tag 68 record: the reference line count, then the level
            ' index, then each line's data.
            BinaryWrite(nfile, CByte(68), model.Levels(i).ReferenceLines.Count) 'RefLines
            BinaryWrite(nfile, i)
            For Each refline As TDBReferenceLine In model.Levels(i).ReferenceLines
                refline.Serialize(nfile)
            Next
        Next
        BinaryWrite(nfile, CByte(35), model.CurrentRegulation)
        ' Only the building data of the current regulation is saved. The index written just above
        ' selects it again on load.
        model.Regulations.RegulationCollection(model.CurrentRegulation).SerializeBuildingData(nfile)
        BinaryWrite(nfile, CByte(93), 0) ' Post processors

        model.PostProcessor.SerializeGeneralData(nfile)
        BinaryWrite(nfile, CByte(61), model.AutoManageColors)
        BinaryWrite(nfile, CByte(80), model.LimitStatesLocked)
        BinaryWrite(nfile, CByte(85), model.ReportImagesResolution)
        BinaryWrite(nfile, CByte(83), model.MaxOutOfPlaneBlock)
        BinaryWrite(nfile, CByte(84), model.OutOfPlaneQFactor)
        BinaryWrite(nfile, CByte(88), CInt(model.OutOfPlaneT1))
        BinaryWrite(nfile, CByte(89), model.OutOfPlaneT1Assigned)
        BinaryWrite(nfile, CByte(90), CInt(model.OutOfPlaneSLVStrategy))
        BinaryWrite(nfile, CByte(91), CInt(model.LoadsDefaultUnits))
        BinaryWrite(nfile, CByte(100), model.ToleranceCS)
        BinaryWrite(nfile, CByte(99), model.TDBTolerance)
        BinaryWrite(nfile, CByte(101), model.MaxSectioncutDistance)
        BinaryWrite(nfile, CByte(102), model.OffsetModelLine)

        ' The history gets a new entry only when this version differs from the last stored one, so
        ' saving again with the same version does not grow it. Saving therefore also changes the
        ' model.
        Dim vv As New CurrentVersion("26062401", model.GetSolverVersion(""), "4.13.1")
        If model.CurrentVersList.Count > 0 Then
            ' The version list is 1-based: Item(Count) is the last entry, and the loop below runs
            ' from 1 to Count.
            If vv.CurrentVersion <> CType(model.CurrentVersList.Item(model.CurrentVersList.Count), CurrentVersion).CurrentVersion Then
                model.CurrentVersList.Add(vv, Nothing, Nothing, Nothing)
            End If
        Else
            model.CurrentVersList.Add(vv, Nothing, Nothing, Nothing)
        End If

        BinaryWrite(nfile, CByte(103), model.CurrentVersList.Count)
        For i = 1 To model.CurrentVersList.Count
            CType(model.CurrentVersList.Item(i), CurrentVersion).Serialize(nfile)
        Next
        BinaryWrite(nfile, CByte(107), model.PhiTypeDefault)
        BinaryWrite(nfile, CByte(108), model.AutomaticGroups)
        BinaryWrite(nfile, CByte(119), model.OnlySeismicLevelToPiers)
        BinaryWrite(nfile, CByte(109), model.OutOfPlaneBeta)
        BinaryWrite(nfile, CByte(110), model.OutOfPlaneNumModi)
        BinaryWrite(nfile, CByte(111), CInt(model.OutOfPlaneNTC18))
        BinaryWrite(nfile, CByte(112), model.SolverExclusiveMode)
        BinaryWrite(nfile, CByte(113), model.IsParallel)
        BinaryWrite(nfile, CByte(114), model.MinNumItemsParallel)
        BinaryWrite(nfile, CByte(115), model.IsSimpleMode)
        BinaryWrite(nfile, CByte(116), model.IgnoreTrLimit)
        BinaryWrite(nfile, CByte(117), CInt(model.SolverType))
        BinaryWrite(nfile, CByte(120), model.tolPivot)
        BinaryWrite(nfile, CByte(121), model.tolPivotSym)
        BinaryWrite(nfile, CByte(122), model.GlobalNodeCheckWay)
        BinaryWrite(nfile, CByte(123), model.CheckCompressionNodeCheck)
        BinaryWrite(nfile, CByte(124), model.Assigned_T1)
        BinaryWrite(nfile, CByte(125), model.NumOfWorkPath)
        BinaryWrite(nfile, CByte(118), model.AutoCuttingElement)
        BDataFileBracketClose(nfile)
    End Sub


#End Region

#Region "Methods"

    Public Sub LoadModelFromDataFile(FilePath As String, FileName As String)
    End Sub

    Public Sub LoadModelFrom3DPFile(ByVal frmUI As System.Windows.Forms.Form, ByVal CompleteFileName As String, Optional ByVal Only3DP As Boolean = False)
        ' The model is reset before import, so a failed read leaves defaults rather than the
        ' previous model.
        model.DefaultModel()
        model.TreeView1.BeginUpdate()
        Try
        If (ppdfile.GetModelFromPPD(model, CompleteFileName, Nothing)) Then
            model.SetBlockResults()
            model.ModelSource.SetLoadedFromPPDFile(model.Name, FilePathOnly(CompleteFileName), FileNameWithExt(CompleteFileName))
            ' With Only3DP the geometry, extra generation and analysis results are skipped, and
            ' only the model definition is loaded.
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
        ' EndUpdate runs on both the success and failure paths to match the BeginUpdate above.
        model.TreeView1.EndUpdate()
        End Try
        ' This prompt appears after every import attempt, even a failed one. Answering Yes calls
        ' DebugSetPurpose on each analysis of type 1.
        Dim ris As MsgBoxResult = ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg002"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro - Debug", False, False, -1)
        If ris = MsgBoxResult.Yes Then
            For Each an As Analysis In model.Elements.Analyses
                If an.type = 1 Then
                    CType(an, StaticAnalysis).DebugSetPurpose()
                End If
            Next
        End If
    End Sub
#End Region

#Region "Event"
    Private Sub OnShowLog(ByVal e As String)
        RaiseEvent ShowLog(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' The steps run in a fixed order after a solver run. The response object is rebuilt before the
    ''' analyses are processed, and events are set before the 3DE pass. The strings 41% to 47% are
    ''' reported as progress.
    ''' </summary>
    Public Sub UpdateResponseAfterRun()
        OnShowLog("41%")
        model.Response = New ModelResponse(model, model.IsSimpleMode)
        OnShowLog("42%")
        _3DOutFile.ProcessAllAnalysesAfterExecution(model)
        OnShowLog("43%")
        _3DOutFile.ProcessAllAnalyses3DJ(model, True, False)
        ' The handler is attached only for the 3DE pass, so its log messages go out through this
        ' class's ShowLog. It is removed afterwards so that a later run does not add a second
        ' subscription.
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
        ' TreeView updates are suspended only for Macro3D. The EndUpdate calls on the normal paths
        ' check the same condition.
        If model.Software = BaseMain.SoftwareEnum.Macro3D Then
            model.TreeView1.BeginUpdate()
        End If
        Dim nfile As System.IO.FileStream = Nothing
        Try
            ' A backslash is added only when the path does not already end with one.
            Dim NomeCompleto As String = path + If(Right(path, 1) = "\", "", "\") + fname
            Dim fl As Long
            Try
                ' The file length serves both as an existence check and as the progress maximum
                ' for the wait form. When it cannot be read, the file is also dropped from the
                ' recent models list.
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
                If (inSerialize(nfile)) Then
                    ' The loaded model is renamed after the file name, with spaces replaced by
                    ' underscores. Renaming the file on disk therefore renames the model.
                    Dim nomemodello As String = SubSpacesWithUnderscore(FileNameOnly(fname))
                    If (model.Name <> nomemodello) Then model.Name = nomemodello
                    model.ModelSource.SetLoadedFromNativeFile(model.Name, path, fname)
                    Dim lstnwp As New List(Of String)
                    ' The first candidate in the list is the default work path, taken with
                    ' CurrentWorkPath cleared.
                    model.CurrentWorkPath = ""
                    lstnwp.Add(model.GetWorkPath)
                    ' When the file stores no work path count, the source folder is scanned for
                    ' result folders of this model. The last three characters of each match become
                    ' CurrentWorkPath, for example "001" for a folder ending in "_001".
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
                    ' The work path dialog appears only when at least one work path exists.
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
                        ' The stored block level decides which UI lock order is queued.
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

                    ' When the ModP output file of AUModal is absent from disk, its state is reset
                    ' to 0.
                    If Not model.Elements Is Nothing AndAlso Not model.Elements.AUModal Is Nothing AndAlso Not FileExists(_3DOutFile.GetFileName(model.Elements.AUModal, "ModP", -1)) Then
                        model.Elements.AUModal.CurrentState = 0
                    End If
                    Return True
                Else
                    nfile.Close()
                End If
            End If
            If model.Software = BaseMain.SoftwareEnum.Macro3D Then
                model.TreeView1.EndUpdate()
            End If
            UnlockModelFrom3d()
            Return False
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Catastrophic, False)
            If (Not nfile Is Nothing) Then nfile.Close()
            model.TreeView1.EndUpdate()
            ShowMsg(Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg004") & Chr(34) + Slashed(path) + fname + Chr(34), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            UnlockModelFrom3d()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Reads the file with the same parser, but the result of inSerialize is ignored. Nothing
    ''' happens when the file cannot be opened.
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
