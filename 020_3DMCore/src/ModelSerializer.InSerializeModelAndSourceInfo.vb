' Reads the model's general-settings block from a binary model file, records where a loaded model
' came from, and builds the fixed root nodes of the model tree view. In ModelSerializer,
' inSerializeModel loops over one-byte tag codes. For each tag it reads the matching typed value
' into the model, stops at a closing-bracket code, checks the start-block marker that must follow,
' and hands the next code back to its caller. Licence checks made while reading can end the
' application or set UnlockModel, which UnlockModelFrom3d acts on later. ModelSourceInfo derives
' the companion file names and the window title from the source kind, and ModelTree builds and
' re-translates the tree view's nodes.
Imports System.IO
Imports BaseLyr
Imports lang3dm
Imports res3dm
Imports ThemeManagementUI
Partial Public Class ModelSerializer
    Inherits ModelElementSpec

    ''' <summary>Messaggio di log per l'utente</summary>
    Public Delegate Sub ShowLogEventHandler(ByVal sender As Object, ByVal e As String)

    ''' <summary>
    ''' Walks every region of every trace of every wall and returns True if an opening region's
    ''' associated objects contain the frame. The scan does not stop at the first match, so it
    ''' always visits the whole wall list. A model with no walls, or regions with no associated
    ''' objects, gives False.
    ''' </summary>
    Private Function CheckGFrameOnOpening(ByVal model As Model, ByVal frame As TDBGeometryFrame) As Boolean
        Dim ret = False
        For Each wall As Wall In model.Elements.Walls
            For Each wallTrace As Trace In wall.Traces
                For Each r As TDBGeometryRegion In wallTrace.Regions
                    If r.IsOpening AndAlso Not r.AssociatedObjects Is Nothing AndAlso r.AssociatedObjects.Find(frame) Then
                        ret = True
                    End If
                Next
            Next
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Tagged-block reader: each loop pass reads a code, and the case for that code reads exactly
    ''' the value type written for it, so the stream stays aligned only if every case consumes its
    ''' bytes. Any code not listed falls to Case Else and raises error 200, which aborts the load.
    ''' UnlockModel is cleared first so a decision from an earlier load does not carry over. The
    ''' return value is the first code after the block's trailing start-block marker.
    ''' </summary>
    Private Function inSerializeModel(ByVal nfile As FileStream) As Byte
        UnlockModel = False
        FileUtilities.BFileCheckAdd(nfile)
        Dim code As Byte
        Dim nlevels As Integer
        While True
            code = BinRead.GetCode(nfile)
            Select Case code
                ' Codes 86 and 87 are rejected with error 200, the same as an unknown tag.
                Case 86 'model.comment_name
                    Error 200
                Case 87 'model.comment_author
                    Error 200
                ' The closing bracket is the only normal way out of the loop.
                Case FileUtilities.BDATAFILE_BRACKET_CLOSE
                    Exit While
                Case BFILE_NAME 'model.name
                    model.Name = BinRead.GetString(nfile)
                Case BFILE_AUTHOR 'Author
                    model.Author = BinRead.GetString(nfile)
                Case BFILE_COMPANY 'Company
                    model.Company = BinRead.GetString(nfile)
                Case BFILE_COMMENT 'Comment
                    model.Comment = BinRead.GetString(nfile)
                Case BFILE_LOCATIONDATA 'LocationData
                    ' A new LocationData replaces any previous one. The integer before it is read
                    ' and discarded, and then the object reads its own fields from the same
                    ' stream.
                    model.LocationData = New LocationData()
                    BinRead.GetInteger(nfile) 'apertura
                    model.LocationData.inSerialize(nfile)
                Case BFILE_LOCATION 'Indirizzo dell'edificio: Luogo
                    model.Location = BinRead.GetString(nfile)
                Case BFILE_ADDRESS 'Indirizzo dell'edificio: Via/piazza
                    model.Address = BinRead.GetString(nfile)
                Case BFILE_BUILDINGEXISTING
                    model.ExistingBuilding = BinRead.GetBoolean(nfile)
                Case BFILE_DEFAULTKNOWLEDGELEVEL
                    model.DefaultKnowledgeLevel = BinRead.GetInteger(nfile)
                Case BFILE_BUILDINGSTRUCTURE
                    model.BuildingStructure = BinRead.GetInteger(nfile)
                    ' Applies only when model.Software is 0. A mixed or reinforced-concrete
                    ' structure without MixedStructuresAddOn shows a message and requests exit.
                    ' QuitNoAsk is set first so closing does not prompt. Unlike the Behaviour
                    ' case, no Exit Function follows, so the loop goes on reading after the exit
                    ' request.
                    If model.Software = 0 Then
                        If (model.BuildingStructure = Model.BuildingStructureType.Mixed Or model.BuildingStructure = Model.BuildingStructureType.ReinforcedConcrete) And Not model.UserInfo.MixedStructuresAddOn Then
                            ThemeManagementUI.ShowMessage.CustomBoxMsgs("ModelSerializer_err4", MsgBoxStyle.Exclamation, "3DMacro")
                            model.UI.MainUISettings.QuitNoAsk = True
                            Application.Exit() 'chiudo safely
                        End If
                    End If
                Case BFILE_BUILDINGPOSITIONING
                    model.BuildingPositioning = BinRead.GetInteger(nfile)
                Case BFILE_FILEFORMAT 'model.fileformat
                    model.FileFormat = BinRead.GetString(nfile)
                Case BFILE_PROGRAMSTEP 'model.programstep
                    model.ProgramStep = BinRead.GetInteger(nfile)
                Case BFILE_PROGRAMVERSION 'model.programversion
                    model.ProgramVersion = BinRead.GetString(nfile)
                Case BFILE_NGDL
                    model.NGdl = BinRead.GetInteger(nfile)
                Case BFILE_SOLVERDETAILEDOUTPUT
                    model.SolverDetailedOutput = BinRead.GetBoolean(nfile)
                Case BFILE_SOLVERSEARCHLABILITY
                    model.SearchLability = BinRead.GetBoolean(nfile)
                Case BFILE_IMAX
                    model.iMax = BinRead.GetSingle(nfile)
                Case BFILE_IMAX2
                    model.iMax2 = BinRead.GetSingle(nfile)
                Case BFILE_IMAX_AUTO
                    model.iMaxAuto = BinRead.GetBoolean(nfile)
                Case BFILE_MESHARATIOCHECK
                    model.MeshRatioCheck = BinRead.GetBoolean(nfile)
                Case BFILE_MAXMESHARATIO
                    model.maxMeshRatio = BinRead.GetSingle(nfile)
                Case BFILE_MESHLENCHECK
                    model.MeshLenCheck = BinRead.GetBoolean(nfile)
                Case BFILE_MAXMESHLEN
                    model.maxMeshLen = BinRead.GetSingle(nfile)
                Case BFILE_MESHBREAKATFLOORS
                    model.MeshBreakAtFloors = BinRead.GetBoolean(nfile)
                Case BFILE_AMMORSSTRATEGY
                    ' The stored strategy value is read only to keep the stream aligned; the model
                    ' is set to Advanced whatever the file holds.
                    BinRead.GetInteger(nfile)
                    model.AmmorsStrategy = Model.AmmorsStrategyEnum.Advanced
                Case BFILE_ONSHEARRUPTURE
                    model.OnShearRupture = BinRead.GetBoolean(nfile)
                Case BFILE_ONFLEXURALRUPTURE
                    model.OnFlexuralRupture = BinRead.GetBoolean(nfile)
                Case BFILE_CHECKFRAMEDIVISION
                    model.CheckFrameDivision = BinRead.GetBoolean(nfile)
                Case BFILE_MAXFRAMEDIVISION
                    model.MaxFrameDivision = BinRead.GetInteger(nfile)
                Case BFILE_AUTOCORNEREFFECTIVE
                    model.AutoCornerEffective = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_LASTOFFSET 'lastoffset
                    model.LastOffset = BinRead.GetSingle(nfile)
                Case BFILE_TDB_SHOWGUIDELINES 'showguideline
                    model.ShowGuideLines = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_SHOWREFLINES 'showreferencelines
                    model.ShowRefLines = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_REFLINESONTOP
                    model.RefLinesOnTop = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_LOCKREFLINES 'lockreferencelines
                    model.LockRefLines = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_SHOWFLOORUSERPOINTS 'showlevelid
                    model.ShowFloorID = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_SHOWLINESINWALLEDITINGWARNINGS 'showlinesinwalleditingwarnings
                    model.ShowLinesInWallEditingWarnings = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_SHOWCORRESPONDINGLINESEDITINGWARNINGS 'showcorrespondinglinesEditingwarnings
                    model.ShowCorrespondingLinesEditingWarnings = BinRead.GetBoolean(nfile)
                Case BFILE_TDB_ADDGUIDELINESOPENINGS
                    model.AddGuidelinesOpenings = BinRead.GetBoolean(nfile)
                Case BFILE_BEHAVIOUR
                    model.Behaviour = BinRead.GetInteger(nfile)

                    ' For Rect3D or Quad3D behaviour without the 3D add-on, the user is warned and
                    ' then asked a Yes/No question. Yes sets UnlockModel, so UnlockModelFrom3d
                    ' will unblock the model after loading. No marks quit-without-asking, requests
                    ' exit and leaves the function at once, returning the Byte default of 0.
                    If (model.Behaviour = Model.BehaviourType.Rect3D Or model.Behaviour = Model.BehaviourType.Quad3D) And Not TherIs3DAddOn() Then
                        ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg034"), MsgBoxStyle.Critical, "3DMacro")
                        If ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("ModelSerializer", "ModelSerializer_Msg035"), MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
                            UnlockModel = True
                        Else
                            model.UI.MainUISettings.QuitNoAsk = True
                            Application.Exit() 'chiudo safely
                            Exit Function
                        End If
                    End If
                Case BFILE_GENERATETHICKFRAMESALWAYS
                    model.NewGenerationThickFrames = BinRead.GetBoolean(nfile)
                Case BFILE_SAVEWALLSHEAR
                    model.SaveWallShear = BinRead.GetBoolean(nfile)
                Case BFILE_VERTICALDIRECTION
                    model.VerticalDirection = BinRead.GetInteger(nfile)
                Case BFILE_BLOCKLEVEL
                    model.BlockLevel = BinRead.GetInteger(nfile)
                Case BFILE_MASSPROPDAMPING
                    model.MassProp = BinRead.GetSingle(nfile)
                Case BFILE_STIFFPROPDAMPING
                    model.StiffProp = BinRead.GetSingle(nfile)
                Case BFILE_DAMPT1
                    model.DampT1 = BinRead.GetSingle(nfile)
                Case BFILE_DAMPT2
                    model.DampT2 = BinRead.GetSingle(nfile)
                Case BFILE_DAMPZ1
                    model.DampZ1 = BinRead.GetSingle(nfile)
                Case BFILE_DAMPZ2
                    model.DampZ2 = BinRead.GetSingle(nfile)
                Case BFILE_DAMPVALID
                    model.DampValid = BinRead.GetInteger(nfile)
                Case BFILE_USEFRAMEDATAFORINTERACTINGSPRINGS
                    model.UseFrameDataForInteractingSprings = BinRead.GetBoolean(nfile)
                Case BFILE_XMAX
                    ' These six values set the drawer's bounds directly, not the model's.
                    model.Drawer.XMax = BinRead.GetSingle(nfile)
                Case BFILE_XMIN
                    model.Drawer.XMin = BinRead.GetSingle(nfile)
                Case BFILE_YMAX
                    model.Drawer.YMax = BinRead.GetSingle(nfile)
                Case BFILE_YMIN
                    model.Drawer.YMin = BinRead.GetSingle(nfile)
                Case BFILE_ZMAX
                    model.Drawer.ZMax = BinRead.GetSingle(nfile)
                Case BFILE_ZMIN
                    model.Drawer.ZMin = BinRead.GetSingle(nfile)
                Case BFILE_BASELEVEL
                    model.BaseLevel = BinRead.GetSingle(nfile)
                    'livello relativo
                Case BFILE_NLEVELS
                    ' The level count sizes the LEVELS, LEVELCUTTERS, LEVELCOMMENTS and
                    ' LEVELSEISMIC arrays and loops, so this tag must come before them; otherwise
                    ' nlevels is still 0 and they read no per-level data. The check rejects a
                    ' negative count, or one larger than the bytes left in the stream, with error
                    ' 200. For example, 12 levels with 40 bytes left passes, and 50 levels with 40
                    ' bytes left fails.
                    nlevels = BinRead.GetInteger(nfile)
                    If nlevels < 0 OrElse nlevels > nfile.Length - nfile.Position Then
                        Error 200
                    End If
                Case BFILE_LEVELS
                    ' VB array bounds give nlevels+1 slots, of which the first nlevels are filled
                    ' and used. Levels are cleared and rebuilt with empty names, so the later
                    ' comment, seismic and reference-line tags, which index model.Levels, depend
                    ' on this tag coming first.
                    Dim levelHeigth(nlevels) As Single
                    BinRead.GetSingleArray(nfile, nlevels, levelHeigth)
                    model.Levels.Clear()
                    Dim i As Integer
                    For i = 0 To nlevels - 1
                        model.Levels.Add(New TDBFloorLevel(model, levelHeigth(i), ""))
                    Next
                Case BFILE_LEVELCUTTERS
                    Dim levelVisible(nlevels) As Boolean
                    BinRead.GetBooleanArray(nfile, nlevels, levelVisible)
                    Dim i As Integer
                    For i = 0 To nlevels - 1
                    Next i
                Case BFILE_LEVELCOMMENTS
                    Dim f As Integer = BinRead.GetInteger(nfile)
                    ' One comment string per level, for indexes 0 to nlevels-1. The loop count
                    ' comes from nlevels, so model.Levels must already hold that many entries.
                    For i As Integer = 0 To nlevels - 1
                        model.Levels.TDBFloorLevelCollection(i).Comment = BinRead.GetString(nfile)
                    Next
                Case BFILE_LEVELSEISMIC
                    Dim f As Integer = BinRead.GetInteger(nfile)
                    ' Same layout as the comments: a leading integer, then one Boolean per level,
                    ' applied in level order.
                    For i As Integer = 0 To nlevels - 1
                        model.Levels.TDBFloorLevelCollection(i).Seismic = BinRead.GetBoolean(nfile)
                    Next
                Case BFILE_LEVELREFERENCELINES
                    ' g is the number of reference lines and IdOrder is the index of the level
                    ' that receives all of them. Each line deserializes itself from the stream and
                    ' is appended to that level's collection.
                    Dim g As Integer = BinRead.GetInteger(nfile)
                    Dim IdOrder As Integer = BinRead.GetInteger(nfile)
                    For i As Integer = 0 To g - 1
                        Dim refLine As New TDBReferenceLine(model)
                        refLine.inSerialize(nfile)
                        model.Levels.TDBFloorLevelCollection(IdOrder).ReferenceLines.Add(refLine)
                    Next
                Case BFILE_INCLUDEGRAVITYINPUSH 'maschera del primo livello
                    ' The tags from here to the regulation are read only to move the stream past
                    ' their values; removing a read would shift every later tag.
                    BinRead.GetBoolean(nfile)
                Case BFILE_WEIGHTMODE
                    BinRead.GetInteger(nfile)
                Case BFILE_WEIGHTASSIGNED
                    BinRead.GetSingle(nfile)
                Case BFILE_WEIGHTANALYSIS
                    BinRead.GetInteger(nfile)
                Case BFILE_REGULATION
                    ' The stored index both selects the current regulation and picks which entry
                    ' of the regulation collection reads its building data from the stream.
                    model.CurrentRegulation = BinRead.GetInteger(nfile)
                    model.Regulations.RegulationCollection(model.CurrentRegulation).inSerializeBuildingData(nfile)

                Case BFILE_SERVICE_PUSHSET
                    ' The leading integer is consumed before the post-processor reads its general
                    ' data from the stream.
                    Dim IdOrder As Integer = BinRead.GetInteger(nfile)
                    model.PostProcessor.inSerializeGeneralData(nfile)
                Case BFILE_VULN_DEFAULT_PHISHAPE
                    ' Vulnerability defaults, load display modes and load scales are read and
                    ' discarded to keep the stream aligned.
                    BinRead.GetInteger(nfile)
                Case BFILE_VULN_DEFAULT_BILINEARTANGENT
                    BinRead.GetBoolean(nfile)
                Case BFILE_VULN_DEFAULT_ESTIMATIONMETHOD
                    BinRead.GetInteger(nfile)
                Case BFILE_SHOWLOAD_AREA
                    BinRead.GetInteger(nfile)
                Case BFILE_SHOWLOAD_LINE
                    BinRead.GetInteger(nfile)
                Case BFILE_LOADSCALEFORCE_USER
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADSCALEDISP_USER
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADSCALELINE_USER
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADSCALEAREA_USER
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADSCALEFORCE_AUTO
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADSCALEDISP_AUTO
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADSCALELINE_AUTO
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADSCALEAREA_AUTO
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADMAX_ELEM
                    ' LOADMAX_ELEM is rejected with error 200, while the line and area maxima that
                    ' follow are read and skipped.
                    Error 200
                Case BFILE_LOADMAX_LINE
                    BinRead.GetSingle(nfile)
                Case BFILE_LOADMAX_AREA
                    BinRead.GetSingle(nfile)
                Case BFILE_AUTOMANAGECOLORS
                    model.AutoManageColors = BinRead.GetBoolean(nfile)
                Case BFILE_LIMITSTATESLOCKED
                    model.LimitStatesLocked = BinRead.GetBoolean(nfile)
                Case BFILE_TRIMCURVES
                    ' The stored flag is consumed; TrimCurves is always forced to False.
                    BinRead.GetBoolean(nfile)
                    model.TrimCurves = False 'Gli spigoli vengono sempre riportati ad angolo retto
                Case BFILE_TRIMVALUE
                    model.TrimValue = BinRead.GetSingle(nfile)
                Case BFILE_REPORTIMAGESRESOLUTION
                    model.ReportImagesResolution = BinRead.GetInteger(nfile)
                    '....Cantiere
                Case BFILE_OUTOFPLANEBLOCKDIM
                    model.MaxOutOfPlaneBlock = BinRead.GetSingle(nfile)
                Case BFILE_OUTOFPLANEQFACTOR
                    model.OutOfPlaneQFactor = BinRead.GetSingle(nfile)
                Case BFILE_OUTOFPLANET1
                    model.OutOfPlaneT1 = BinRead.GetInteger(nfile)
                Case BFILE_OUTOFPLANET1ASSIGNED
                    model.OutOfPlaneT1Assigned = BinRead.GetSingle(nfile)
                Case BFILE_OUTOFPLANESLVSTATEGY
                    model.OutOfPlaneSLVStrategy = BinRead.GetInteger(nfile)
                Case BFILE_LOADSDEFAULTUNITS
                    model.LoadsDefaultUnits = BinRead.GetInteger(nfile)
                Case BFILE_TOLERANCECS 'ToleranceCS
                    model.ToleranceCS = BinRead.GetSingle(nfile)
                    ' Finder may be Nothing during loading; when it exists, its tolerance is kept
                    ' equal to the model's.
                    If Not model.Finder Is Nothing Then model.Finder.ToleranceCS = model.ToleranceCS
                Case BFILE_TDBTOLERANCE 'TDBtolerance
                    model.TDBTolerance = BinRead.GetSingle(nfile)
                    If Not model.Finder Is Nothing Then model.Finder.TDBTolerance = model.TDBTolerance
                Case BFILE_MAXSECTIONCUTDISTANCE
                    model.MaxSectioncutDistance = BinRead.GetSingle(nfile)
                Case BFILE_OFFSETMODELLINE
                    model.OffsetModelLine = BinRead.GetBoolean(nfile)
                Case BFILE_CURRENTVERSION 'CurrentVersList
                    ' Each version entry deserializes into a new CurrentVersion. It is added only
                    ' if its CurrentVersion text differs from the entry at index Count of the
                    ' list, so back-to-back repeats collapse. For example, with an empty list,
                    ' entries A, A, B give A, B, and entries A, B, A give A, B, A.
                    Dim countCurrVersList As Integer = BinRead.GetInteger(nfile)
                    For pos As Integer = 1 To countCurrVersList
                        Dim cv As New CurrentVersion("", "", "")
                        cv.inSerialize(nfile)
                        If model.CurrentVersList.Count > 0 Then
                            'Non inserisco gli elmenti uguali
                            If cv.CurrentVersion <> CType(model.CurrentVersList.Item(model.CurrentVersList.Count), CurrentVersion).CurrentVersion Then
                                model.CurrentVersList.Add(cv)
                            End If
                        Else
                            model.CurrentVersList.Add(cv)
                        End If
                    Next
                Case BFILE_PHITYPEDEFAULT
                    model.PhiTypeDefault = BinRead.GetInteger(nfile)
                Case BFILE_AUTOMATICGROUPS
                    model.AutomaticGroups = BinRead.GetBoolean(nfile)
                Case BFILE_ONLYSEISMICLEVELTOPIERS
                    model.OnlySeismicLevelToPiers = BinRead.GetBoolean(nfile)
                Case BFILE_OutOfPlaneBeta
                    model.OutOfPlaneBeta = BinRead.GetSingle(nfile)
                Case BFILE_OutOfPlaneNumModi 'NumModi
                    model.OutOfPlaneNumModi = BinRead.GetInteger(nfile)
                Case BFILE_OutOfPlaneNTC18 'NTC18
                    model.OutOfPlaneNTC18 = BinRead.GetInteger(nfile)
                Case BFILE_SolverEsclusivo 'SolverExclusiveMode
                    model.SolverExclusiveMode = BinRead.GetBoolean(nfile)
                Case BFILE_IsParallel 'IsParallel
                    model.IsParallel = BinRead.GetBoolean(nfile)
                Case BFILE_MinNumItemsParallel 'MinNumItemsParallel
                    model.MinNumItemsParallel = BinRead.GetInteger(nfile)
                Case BFILE_IsSimpleMode 'IsSimpleMode
                    model.IsSimpleMode = BinRead.GetBoolean(nfile)
                Case BFILE_IgnorePGALimit 'IgnoreTrLimit
                    model.IgnoreTrLimit = BinRead.GetBoolean(nfile)
                Case BFILE_SolverType 'Solver 64bit
                    model.SolverType = BinRead.GetInteger(nfile)
                    ' A 32-bit OS always forces the x86 solver. On a 64-bit OS, a model release
                    ' below 4, or release 4 with patch 0, is switched to x64. Release 4 with patch
                    ' 1 or more, or any release above 4, keeps the stored value. For example,
                    ' release 4 patch 0 becomes x64, while release 4 patch 2 and release 5 keep
                    ' what the file says.
                    If Not Environment.Is64BitOperatingSystem Then
                        model.SolverType = Model.SolverTypeEnum.x86
                    ElseIf model.GetModelRelease >= 4 Then
                        If model.GetModelRelease = 4 Then
                            If model.GetModelPatch(4) >= 1 Then
                                ' 3dmacro.net 4.1.1 rilasciato con la versione x64 abilitata
                            Else
                                model.SolverType = Model.SolverTypeEnum.x64
                            End If
                        End If
                    Else
                        model.SolverType = Model.SolverTypeEnum.x64
                    End If
                Case BFILE_AutoCuttingElement
                    model.AutoCuttingElement = BinRead.GetBoolean(nfile)
                Case BFILE_tolPivot
                    model.tolPivot = BinRead.GetSingle(nfile)
                Case BFILE_tolPivotSym
                    model.tolPivotSym = BinRead.GetSingle(nfile)
                Case BFILE_GlobalNodeCheckWay
                    model.GlobalNodeCheckWay = BinRead.GetBoolean(nfile)
                Case BFILE_CheckCompressionNodeCheck
                    model.CheckCompressionNodeCheck = BinRead.GetBoolean(nfile)
                Case BFILE_Assigned_T1
                    model.Assigned_T1 = BinRead.GetBoolean(nfile)
                Case BFILE_NumOfWorkPath
                    model.NumOfWorkPath = BinRead.GetInteger(nfile)

                Case Else
                    Error 200
            End Select

        End While
        ' After the closing bracket, two codes are skipped and the third must be the start-block
        ' marker, otherwise error 200 is raised. The byte returned is the code after that marker,
        ' so the caller continues with the next block's first tag.
        code = BinRead.GetCode(nfile)
        code = BinRead.GetCode(nfile)
        If code <> FileUtilities.BDATAFILE_START_BLOCK Then
            Error 200
        End If
        Return BinRead.GetCode(nfile)
    End Function

#Region "Model"
    ''' <summary>
    ''' Does nothing unless inSerializeModel set UnlockModel, so it has to run after the model has
    ''' been read. It shows the wait form, pumps messages so the form can paint before the blocking
    ''' work, clears the model's block state with SetBlockNone and then hides the form.
    ''' </summary>
    Private Function UnlockModelFrom3d()
        If UnlockModel Then
            FormWait.ShowFrmWait(BaseMain.frmMain, True, "3DMacro", 100, Nothing)
            FormWait.frmWait.SetString(lang3dm.Language.GetFromDictionary("MainForm", "AskToUnlockModelMsg01"), 0)
            Application.DoEvents()
            Application.DoEvents()
            Application.DoEvents()
            model.SetBlockNone(False, False)
            FormWait.HideFrmWait()
        End If
    End Function

    ''' <summary>
    ''' Returns True if the user has the 3D add-on flag, if either of two other user-info flags is
    ''' set, or if the serial number is in a fixed set; otherwise it returns False. inSerializeModel
    ''' uses it to gate Rect3D and Quad3D behaviour.
    ''' </summary>
    Public Function TherIs3DAddOn() As Boolean
        If model.UserInfo._3DAddOn Then Return True

        If model.UserInfo.OneOfUs Or model.UserInfo.IsDravilin Then Return True

        If model.UserInfo.SerialNo = "000117" Or model.UserInfo.SerialNo = "000118" Then Return True

        If model.UserInfo.SerialNo = "101-198" Or model.UserInfo.SerialNo = "000202" Or model.UserInfo.SerialNo = "000203" Then Return True

        If model.UserInfo.SerialNo = "000166" Or model.UserInfo.SerialNo = "000167" Then Return True

        Return False
    End Function

#End Region
End Class

''' <summary>
''' Tracks the kind of source a model was loaded from and the file names derived from it. Each
''' SetLoaded method rewrites the whole name set, so the fields stay consistent only if one of them
''' runs on each load.
''' </summary>
Public Class ModelSourceInfo

    Public SourceType As ModelSourceType
    Public SourcePath As String
    Public ModelName As String
    Public NativeFileName As String
    Private StatusBarPanel As System.Windows.Forms.StatusBarPanel

    'IMPORTANTE:deve essere aggiornata quando il file model viene salvato oppure
    'quando il file model viene caricato e popolato il model!!!!!!
    Public FileName As String

    Public DataFileName As String
    Public PPDFileName As String
    Public PPDGenFileName As String
    Public CompleteDataFileName As String

    ''' <summary>
    ''' Ritorna il path
    ''' </summary>
    Public Function GetPathAndFileName() As String
        ' Uses Path.Combine, so a rooted FileName makes the result FileName alone.
        Return IO.Path.Combine(SourcePath, FileName)
    End Function


    ''' <summary>
    ''' Segna l'istanza di Model come nuovo model.
    ''' </summary>
    ''' <param name="n">Nome nuovo model.</param>
    Public Sub SetNewModel(ByVal n As String)
        ' Marks an editor-made model; the file-name fields are left as they were.
        ModelName = n
        SourceType = ModelSourceType.GUIEditor
    End Sub


    ''' <summary>
    ''' Segna l'istanza di Model (può essere sovrascritta con la dichiarazione del
    ''' Nuovo Model, per le Macro (3dm) che lo caricano).
    ''' </summary>
    ''' <param name="n">Nome model da caricare.</param>
    Public Sub SetLoadedFromDataFile(ByVal n As String _
            , ByVal FilePath As String, ByVal FileName_ As String)
        ' The given file is itself the data file. The post-processing and generated names are
        ' FileNameOnly(FileName) with .3dp and .3dg appended, and NativeFileName gets a localized
        ' dictionary text instead of a file name.
        ModelName = n
        SourceType = ModelSourceType.DataFile
        FileName = FileName_
        SourcePath = FilePath
        DataFileName = FileName
        CompleteDataFileName = SourcePath + "\" + FileName
        PPDFileName = BaseLyr.UtilBase.FileNameOnly(FileName) + ".3dp"
        PPDGenFileName = BaseLyr.UtilBase.FileNameOnly(FileName) + ".3dg"
        NativeFileName = Language.GetFromDictionary("ModelSourceInfo", "ModelSourceInfo_Msg001")
    End Sub


    ''' <summary>
    ''' Segna l'istanza di Model come 
    ''' </summary>
    Public Sub SetLoadedFromPPDFile(ByVal n As String _
            , ByVal FilePath As String, ByVal FileName_ As String)
        ' The given file is the post-processing file. The data file name is derived by appending
        ' .txt to FileNameOnly(FileName), CompleteDataFileName points at that derived name, and
        ' NativeFileName takes the model name.
        ModelName = n
        SourceType = ModelSourceType.PPDFile
        FileName = FileName_
        SourcePath = FilePath
        PPDFileName = FileName
        DataFileName = BaseLyr.UtilBase.FileNameOnly(FileName) + ".txt"
        PPDGenFileName = BaseLyr.UtilBase.FileNameOnly(FileName) + ".3dg"
        CompleteDataFileName = SourcePath + "\" + DataFileName
        NativeFileName = n
    End Sub

    Public Sub SetLoadedFromNativeFile(ByVal n As String _
            , ByVal FilePath As String, ByVal FileName_ As String)
        ' For a native file, PPDFileName is set to the native file name itself, and NativeFileName
        ' keeps only FileNameOnly(FileName). The data and generated names are derived the same way
        ' as for a post-processing file.
        ModelName = n
        SourceType = ModelSourceType.NativeFile
        FileName = FileName_
        NativeFileName = BaseLyr.UtilBase.FileNameOnly(FileName)
        SourcePath = FilePath
        PPDFileName = FileName
        DataFileName = BaseLyr.UtilBase.FileNameOnly(FileName) + ".txt"
        PPDGenFileName = BaseLyr.UtilBase.FileNameOnly(FileName) + ".3dg"
        CompleteDataFileName = SourcePath + "\" + DataFileName
    End Sub


    ''' <summary>Si verifica dopo che il file dati è stato completato senza errori.</summary>
    Public Sub ConvertPPDtoDataFile()
        ' Switches the source to the derived data file, so later calls to GetPathAndFileName and
        ' FormTitle refer to it. SourcePath is left unchanged.
        SourceType = ModelSourceType.DataFile
        FileName = DataFileName
    End Sub

    Function FormTitle() As String
        ' Builds the title from localized dictionary pieces chosen by source kind. A SourceType
        ' outside the four cases leaves the function result unset, so it returns Nothing.
        Select Case SourceType
            Case ModelSourceType.GUIEditor
                FormTitle = ModelName & lang3dm.Language.GetFromDictionary("ModelSourceInfo", "ModelSourceInfo_Msg002")
            Case ModelSourceType.DataFile
                FormTitle = lang3dm.Language.GetFromDictionary("ModelSourceInfo", "ModelSourceInfo_Msg003") + ModelName + " [Input: " + FileName + lang3dm.Language.GetFromDictionary("ModelSourceInfo", "ModelSourceInfo_Msg004") + SourcePath + "]"
            Case ModelSourceType.PPDFile
                FormTitle = lang3dm.Language.GetFromDictionary("ModelSourceInfo", "ModelSourceInfo_Msg005") + ModelName + " [Input: " + FileName + lang3dm.Language.GetFromDictionary("ModelSourceInfo", "ModelSourceInfo_Msg006") + SourcePath + "]"
            Case ModelSourceType.NativeFile
                FormTitle = ModelName + " [" + SourcePath + "\" + FileName + "]"
        End Select
    End Function


    Public Enum ModelSourceType
        GUIEditor
        DataFile
        PPDFile
        NativeFile
    End Enum
End Class


''' <summary>
''' Holds the tree view and named references to its nodes so other code can add children under them.
''' Only Topmost, trOutOfPlane and Walls are created here; Init and InitOutOfPlane both replace the
''' whole tree.
''' </summary>
Public Class ModelTree
    Inherits ModelElementSpec

#Region "Attributi"
    ''' <summary>
    ''' Viene dichiarata la variabile Tree, dalla quale è possibile richiamare
    ''' i controlli disponibili per ogni oggetto Treeview.
    ''' </summary>
    Public Tree As System.Windows.Forms.TreeView
    Public OnlyWall As Surface
    Public Topmost As System.Windows.Forms.TreeNode
    Public Dummies As System.Windows.Forms.TreeNode
    Public DwgAid As System.Windows.Forms.TreeNode
    Public Walls As System.Windows.Forms.TreeNode
    Public trOutOfPlane As System.Windows.Forms.TreeNode
    Public Materials As System.Windows.Forms.TreeNode
    Public MacroMaterials As System.Windows.Forms.TreeNode
    Public FrameSections As System.Windows.Forms.TreeNode
    Public Groups As System.Windows.Forms.TreeNode
    Public Selection As System.Windows.Forms.TreeNode
    Public Loads As System.Windows.Forms.TreeNode
    Public GroundMotions As System.Windows.Forms.TreeNode
    Public DummyPanel As System.Windows.Forms.TreeNode
    Public DummyBody As System.Windows.Forms.TreeNode
    Public DummyFrame As System.Windows.Forms.TreeNode
    Public DummyRestraint As System.Windows.Forms.TreeNode
    Public DummyLoadElement As System.Windows.Forms.TreeNode
    Public AidPlanes As System.Windows.Forms.TreeNode
    Public SavedViews As System.Windows.Forms.TreeNode

#End Region

#Region "New"
    Public Sub New(ByVal m As Model)
        MyBase.New(m)
    End Sub
    Public Sub New(ByVal elmgr As ModelElementManager)
        MyBase.New(elmgr)
    End Sub

    ''' <summary>
    ''' Clears the tree and builds a root with two children. BeginUpdate and EndUpdate keep the
    ''' control from repainting for each added node. Each node's Tag keeps the dictionary file and
    ''' key, so UpdateDictionary can re-translate its text later. Image index 7 is the normal icon
    ''' and 8 is the selected icon.
    ''' </summary>
    Public Sub Init(ByVal tr As TreeView)
        Me.Tree = tr
        OnlyWall = Nothing

        Tree.BeginUpdate()
        Tree.Nodes.Clear()
        Topmost = Tree.Nodes.Add(lang3dm.Language.GetFromDictionary("ModelTree", "ModelTree_Msg001"))
        Topmost.Tag = New TreeNodeTag("ModelTree", "ModelTree_Msg001")
        Topmost.ImageIndex = 7
        Topmost.SelectedImageIndex = 8

        'InizializzaSchermate TreeView normale
        trOutOfPlane = Topmost.Nodes.Add(lang3dm.Language.GetFromDictionary("ModelTree", "ModelTree_Msg002"))
        trOutOfPlane.Tag = New TreeNodeTag("ModelTree", "ModelTree_Msg002")
        trOutOfPlane.ImageIndex = 7
        trOutOfPlane.SelectedImageIndex = 8

        'Pareti
        Walls = Topmost.Nodes.Add(lang3dm.Language.GetFromDictionary("ModelTree", "ModelTree_Msg003"))
        Walls.Tag = New TreeNodeTag("ModelTree", "ModelTree_Msg003")
        Walls.ImageIndex = 7        'IndiceIcona
        Walls.SelectedImageIndex = 8

        Tree.ExpandAll()
        Tree.EndUpdate()
    End Sub

    ''' <summary>
    ''' Re-translates every node after a language change. It walks each root and recurses through
    ''' all descendants, and batches the redraw with BeginUpdate and EndUpdate.
    ''' </summary>
    Public Sub UpdateDictionary(ByVal tr As TreeView)
        Me.Tree = tr
        OnlyWall = Nothing
        Tree.BeginUpdate()
        For Each trNode As System.Windows.Forms.TreeNode In Tree.Nodes
            UpdateTreeNode(trNode)
        Next
        Tree.EndUpdate()
    End Sub
    Private Sub UpdateTreeNode(ByVal trNode As System.Windows.Forms.TreeNode)
        ' The Tag is converted to TreeNodeTag, so a node whose Tag holds any other type fails
        ' here. Nodes without a tag, or with an empty FileXML, keep their text, but their children
        ' are still visited. New text is Prefix, the translated text and Suffix joined together.
        Dim trNTag As TreeNodeTag = trNode.Tag
        Dim newText As String = ""

        If Not trNTag Is Nothing Then
            If Not trNTag.FileXML Is Nothing AndAlso Not trNTag.FileXML.Equals("") Then
                newText = lang3dm.Language.GetFromDictionary(trNTag.FileXML, trNTag.NodeXML)
                trNode.Text = trNTag.Prefix & newText & trNTag.Suffix
            End If
        End If
        For Each nodo As System.Windows.Forms.TreeNode In trNode.Nodes
            UpdateTreeNode(nodo)
        Next
    End Sub

    Public Sub InitOutOfPlane(ByVal tr As TreeView)
        Me.Tree = tr
        ' Indexes the first wall, so the model must already contain at least one wall. The tree
        ' gets a single root, and trOutOfPlane is aliased to it, so code that adds under
        ' trOutOfPlane adds directly under the root.
        OnlyWall = model.Elements.Walls.WallCollection(0)
        Tree.BeginUpdate()
        Tree.Nodes.Clear()
        Topmost = Tree.Nodes.Add(lang3dm.Language.GetFromDictionary("ModelTree", "ModelTree_Msg005"))
        Topmost.Tag = New TreeNodeTag("ModelTree", "ModelTree_Msg005")
        Topmost.ImageIndex = 7
        Topmost.SelectedImageIndex = 8
        trOutOfPlane = Topmost
        Tree.ExpandAll()
        Tree.EndUpdate()
    End Sub
#End Region

End Class
