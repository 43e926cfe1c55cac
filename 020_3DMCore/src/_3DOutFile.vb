Imports System.IO
Imports LicenseUti
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.BaseMain
Imports ThemeManagementUI

Partial Public Module _3DOutFile

#Region "Global Attributes"

    Private loadAnalysisForm As frmLoadAnalysis
    ''' <summary>
    ''' These three fields are shared by all analyses. Each singleAnalysisProcess call overwrites
    ''' them, so callers read them before the next analysis is scanned.
    ''' </summary>
    Private NStepsTot As Integer 'variabile usata per contare quanti passi sono stati analizzati e scritti sul file 3DO per una data analisi
    Private NStepsInSegment As Integer 'variabile usata per contare quanti passi per segmento posso stare su un file 3DO per una data analisi
    Private Exec_ As Integer '0-already executed 1-need execution 2-contact to be checked  -1 error
    Public Event ShowLog As ShowLogEventHandler

#End Region

#Region "Properties without memory saving"

    '0-already executed 1-need execution 2-contact to be checked  -1 error
    Public Property Exec() As Integer
        Get
            Exec = Exec_
        End Get
        Set(ByVal Value As Integer)
            Exec_ = Value
        End Set
    End Property

#End Region

#Region "Info caricamento analisi in SCLoadAnalysis"
    ''' <summary>
    ''' Legge i file 3do e le analisi, per ogni analisi, per ogni modello di ogni analisi se analisi 3DMacro, CON GUI 3DM, riempie la listview e ListView2.
    ''' 
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="afterExecution"></param>
    ''' <param name="fromInSerialize"></param>
    Public Sub AnalysesSummary(model As Model, Optional afterExecution As Boolean = False, Optional fromInSerialize As Boolean = True)
        'Called after model reading, to check 3DO files and modal analyses

        loadAnalysisForm = New frmLoadAnalysis

        ' A new form is created on every call, so its list holds only the analyses found in this
        ' scan.
        loadAnalysisForm.Prepare(model)

        ' Analyses are added in this order: plain analyses, static force and displacement,
        ' dynamics, then modal.
        For Each An As Analysis In model.Elements.Analyses
            singleAnalysisSummary(model, An, loadAnalysisForm, afterExecution)
        Next

        For Each AUS As AUStatic In model.Elements.AUStatics
            If AUS.ForceAnalysis IsNot Nothing Then
                singleAnalysisSummary(model, AUS.ForceAnalysis, loadAnalysisForm, afterExecution)
            End If
            If AUS.DisplacementAnalysis IsNot Nothing Then
                singleAnalysisSummary(model, AUS.DisplacementAnalysis, loadAnalysisForm, afterExecution)
            End If
        Next

        For Each AUD As AUDynamic In model.Elements.AUDynamics
            singleAnalysisSummary(model, AUD, loadAnalysisForm, afterExecution)
        Next

        Dim AUM As AUModal = model.Elements.AUModal
        If AUM IsNot Nothing Then
            singleAnalysisSummary(model, AUM, loadAnalysisForm, afterExecution)
        End If

        ' In SMLight the user picks analyses in the dialog, which is shown only if at least one
        ' was found. Other modes start reading directly.
        If (ExecutionMode = ExecutionModeType.SMLight) Then
            If loadAnalysisForm.CountAnalyses > 0 Then
                loadAnalysisForm.OutputFormat = frmLoadAnalysis.OutputFormatCode.OUT3D
                loadAnalysisForm.ShowDialog()
            End If
        End If

        If BaseLyr.BaseMain.ExecutionMode <> ExecutionModeType.SMLight Then
            loadAnalysisForm.StartReading(model, False, fromInSerialize)
        End If

    End Sub
    ''' <summary>
    ''' </summary>
    ''' <param name="model"></param>
    ''' <param name="An"></param>
    ''' <param name="frmLoadAnalysis"></param>
    ''' <param name="afterExecution"></param>
    Public Sub singleAnalysisSummary(model As Model, An As Analysis, frmLoadAnalysis As frmLoadAnalysis,
                                     Optional afterExecution As Boolean = False)
        'Called after model reading, to check 3DO files and modal analyses

        singleAnalysisProcess(An, afterExecution)

        Dim bShowAnalysis As Boolean = False

        ' Exec is -1 when no Gen file was found, so only analyses with results on disk are added
        ' to the form.
        If Exec > -1 Or bShowAnalysis Then
            frmLoadAnalysis.AddAnalysisInfo(An, An.Name, "", Exec, NStepsTot, "3DOut")
        End If

    End Sub

    Private Sub singleAnalysisProcess(An As Analysis, afterexecution As Boolean)
        Try
            Dim StartStep As Integer = 0

            ' Reset before the scan, so that when no Gen file exists Exec stays -1 and the
            ' analysis is not listed by singleAnalysisSummary.
            Exec = -1
            NStepsTot = 0
            NStepsInSegment = 0

            ' Segments are named by their first step. With 50 steps each, the files are Gen.0,
            ' Gen.50 and Gen.100. The scan ends at the first missing name, so a gap hides every
            ' later segment.
            Dim FileName As String = GetFileName(An, "Gen", StartStep)
            Dim FileStream As FileStream

            Dim NStep As Integer 'indice di analisi del file 3DO
            While FileExists(FileName)

                FileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)
                Using FileStream
                ' Each Gen file starts with two Int32 values: the exec code and the step count of
                ' that segment. Exec ends up holding the code of the last segment read.
                Exec = BinRead.GetInteger(FileStream)

                ' For modal analyses a code of 0 is always stored as 1, so they are never reported
                ' as already executed.
                If TypeOf (An) Is AUModal And Exec = 0 Then Exec = 1

                NStep = BinRead.GetInteger(FileStream)
                ' Only the first segment sets the segment size. GetGeneralSL rejects any later
                ' segment longer than this one.
                If NStepsInSegment = 0 Then
                    NStepsInSegment = NStep
                    An.NStepsInSegment = NStep
                End If

                End Using
                If NStep = 0 Then Exit While

                'total number of steps read from segmented files 3DO
                NStepsTot = NStepsTot + NStep

                'next 3DO segment file name
                'StartStep should be updated at the next step 
                '   number in order to read steps from 3DO segmented files
                FileName = GetFileName(An, "Gen", NStepsTot)
            End While

        Catch ex As Exception
            ' A read failure is only logged. Exec, NStepsTot and NStepsInSegment keep whatever
            ' values the scan had reached.
            Logger.Log(ex, "", DebugLevel.Normal, False)
        End Try

    End Sub

#End Region

#Region "3DO macros"


    ''' <summary>
    ''' Read all checked Analyses and the analysis from their parent analyses,
    ''' If they are not macro, it shows the parameters input form, to allow the user to change the input parameters.
    ''' </summary>
    ''' <param name="model">Current model.</param>
    ''' <param name="frmLoadAnalysis"></param>
    ''' <param name="SilentMode"></param>
    ''' <param name="SegmentedLoad"></param>
    Public Sub ProcessAllAnalyses(model As Model,
                                  frmLoadAnalysis As frmLoadAnalysis,
                                  ByVal SilentMode As Boolean,
                                  Optional ByVal SegmentedLoad As Integer = -1)
        Dim Analisi As Analysis
        Dim node As ListViewItem
        Dim NStepTot As Integer = 0

        'per la barra di progressione durante la scansione del 3DO
        If SilentMode = False Then
            ' The progress total adds each checked analysis's steps in file. For a checked static
            ' it also adds the paired displacement analysis, since both are read together below.
            For Each node In frmLoadAnalysis.ListView3.CheckedItems
                NStepTot = NStepTot + CType(node.Tag, Analysis).nStepInFile
                'Aggiungo il numero di step dellanalisi successiva
                If CType(node.Tag, Analysis).type = AnalysisType.AUStatic Then
                    If CType(node.Tag, AUStatic).ForceAnalysis.CorrespondingDisplacementAnalysis IsNot Nothing Then
                        NStepTot = NStepTot + CType(node.Tag, AUStatic).ForceAnalysis.CorrespondingDisplacementAnalysis.nStep
                    End If
                End If
            Next
        Else
            ' In silent mode the selection comes from ToBeExecuted instead of the checked list.
            For Each AUS As AUStatic In model.Elements.AUStatics
                If AUS.ForceAnalysis IsNot Nothing AndAlso AUS.ForceAnalysis.ToBeExecuted Then
                    NStepTot = NStepTot + AUS.ForceAnalysis.nStepInFile
                End If
                If AUS.DisplacementAnalysis IsNot Nothing AndAlso AUS.DisplacementAnalysis.ToBeExecuted Then
                    NStepTot = NStepTot + AUS.DisplacementAnalysis.nStepInFile
                End If
            Next
        End If

        If SilentMode = False Then

            For Each AUS As AUStatic In model.Elements.AUStatics
                If AUS.ForceAnalysis IsNot Nothing Then
                    Analisi = AUS.ForceAnalysis
                    ' DoEvents lets the form repaint and handle input between reads.
                    Application.DoEvents()
                    ' Exit For stops at the first matching item, so an analysis listed twice is
                    ' read only once.
                    For Each node In frmLoadAnalysis.ListView3.CheckedItems
                        If CType(node.Tag, Analysis) Is Analisi Then
                            Application.DoEvents()
                            GetGeneralSL(Analisi, False)
                            ' The displacement analysis is read together with its force analysis,
                            ' whether or not it is checked itself.
                            If AUS.DisplacementAnalysis IsNot Nothing Then GetGeneralSL(AUS.DisplacementAnalysis, False)
                            Application.DoEvents()
                            Exit For
                        End If
                    Next
                End If
                ' Called for every static, checked or not.
                AUS.SetAUStaticExecInfo()
            Next

            For Each AUD As AUDynamic In model.Elements.AUDynamics
                Application.DoEvents()
                For Each node In frmLoadAnalysis.ListView3.CheckedItems
                    If CType(node.Tag, Analysis) Is AUD Then
                        Application.DoEvents()
                        GetGeneralSL(AUD, False)
                        Application.DoEvents()
                        Exit For
                    End If
                Next
            Next

            Dim AUM As AUModal = model.Elements.AUModal
            Application.DoEvents()
            For Each node In frmLoadAnalysis.ListView3.CheckedItems
                If CType(node.Tag, Analysis) Is AUM Then
                    Application.DoEvents()
                    GetGeneralSL(AUM, False)
                    Application.DoEvents()
                    Exit For
                End If
            Next

        Else
            ' Silent mode reads statics and dynamics only; the modal analysis is not read.
            For Each AUS As AUStatic In model.Elements.AUStatics
                If AUS.ForceAnalysis IsNot Nothing Then
                    Analisi = AUS.ForceAnalysis
                    Application.DoEvents()
                    If Analisi.ToBeExecuted Then
                        GetGeneralSL(Analisi, False)
                    End If
                End If

                If AUS.DisplacementAnalysis IsNot Nothing Then
                    Analisi = AUS.DisplacementAnalysis
                    Application.DoEvents()
                    If Analisi.ToBeExecuted Then
                        GetGeneralSL(Analisi, False)
                    End If
                End If
            Next
            For Each AUD As AUDynamic In model.Elements.AUDynamics
                Application.DoEvents()
                If AUD.ToBeExecuted Then
                    GetGeneralSL(AUD, False)
                End If
            Next
        End If

        Application.DoEvents()

    End Sub


    ''' <summary>
    ''' Read all analyses just executed from their parent analyses.
    ''' </summary>
    ''' <param name="model">The model.</param>
    Public Sub ProcessAllAnalysesAfterExecution(model As Model)
        'In uno static può esistere o uno static oppure uno standard static oppure un displacement static

        Dim Analisi As Analysis

        'Reading of 3DO files for all AUStatic Analysis

        For Each AUS As AUStatic In model.Elements.AUStatics
            If AUS.ForceAnalysis IsNot Nothing Then
                ' Only analyses run in this session are read again, with AfterExecution set to
                ' True.
                If AUS.ForceAnalysis.ExecutedNow Then
                    Analisi = AUS.ForceAnalysis
                    GetGeneralSL(Analisi, True)
                End If 'Analisi.Executed 
            End If ' Analisi Is Nothing

            If AUS.DisplacementAnalysis IsNot Nothing Then
                If AUS.DisplacementAnalysis.ExecutedNow Then
                    Analisi = AUS.DisplacementAnalysis
                    GetGeneralSL(Analisi, True)
                End If 'Analisi.Executed 
            End If ' Analisi Is Nothing  

            AUS.SetAUStaticExecInfo()
        Next 'An As AUStatic

        'Reading of 3DO files for all AUDynamic Analysis
        For Each AUD As AUDynamic In model.Elements.AUDynamics
            If AUD IsNot Nothing Then
                If AUD.ExecutedNow Then
                    Analisi = AUD
                    GetGeneralSL(Analisi, True)
                End If
            End If ' Analisi Is Nothing  
        Next 'An As AUDynamic

        'Reading of 3DO files for first AUModal Analysis
        Dim AUM As AUModal = model.Elements.AUModal

        If AUM IsNot Nothing Then
            If AUM.ExecutedNow Then
                Analisi = AUM
                GetGeneralSL(Analisi, True)
            End If 'Analisi.Executed 

        End If ' Analisi Is Nothing  

        ' Plain analyses are read last, after statics, dynamics and the modal analysis.
        For Each la As Analysis In model.Elements.Analyses
            If la.ExecutedNow Then
                GetGeneralSL(la, True)
            End If
        Next

    End Sub

#End Region

#Region "Scan 3do file"

    Public Sub GetSLAnalysisResultsFrom3DOut(ByVal model As Model, ByVal An As Analysis, ByVal Label As Label, ByVal ProgressBar As ToolStripProgressBar, ByVal SegmentStart As Integer,
                                             ByVal OnlyStep As Integer, ByVal Filter As OutParameterFilter, ByVal AfterExecution As Boolean, _
                                             Optional PBMax As Integer = 0, Optional PBReset As Boolean = True)

        ' A negative step is treated as the first step of the segment.
        If OnlyStep < 0 Then OnlyStep = 0

        If ProgressBar IsNot Nothing Then
            ' The bar advances one tick per wall, so the default maximum is the wall count.
            ' Callers that share a bar across analyses pass PBMax and set PBReset to False.
            If PBMax = 0 Then PBMax = model.Elements.Walls.Count
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = PBMax
            'Difference between SCICOS call and SC main call.
            If PBReset = True Then ProgressBar.Value = 0
            ProgressBar.Visible = True
        End If

        If Label IsNot Nothing Then
            Label.Text = lang3dm.Language.GetFromDictionary(
            "_3DOutFile", "_3DOutFile_Msg001")
        End If

        Application.DoEvents()
        'Read results from 3DO for each wall or pillar of the model
        Dim NPBar As Integer = 0

        For Each MW As Surface In model.Elements.Walls
            ' The wall with ModelIndex 0 gets a message without an id; other walls show their Id.
            If MW.ModelIndex = 0 Then
                If Label IsNot Nothing Then
                    Label.Text = lang3dm.Language.GetFromDictionary(
                    "_3DOutFile", "_3DOutFile_Msg002")
                End If
            Else
                If Label IsNot Nothing Then
                    Label.Text = lang3dm.Language.GetFromDictionary(
                    "_3DOutFile", "_3DOutFile_Msg003") & Trim(Str(MW.Id))
                End If
            End If
            If ProgressBar IsNot Nothing Then
                ProgressBar.Value = NPBar
                ProgressBar.Invalidate()
            End If
            Application.DoEvents()
            ' SegmentStart is a segment index here. It becomes the first step of that segment,
            ' which is the number in the per-wall file names. With 50 steps per segment, segment 2
            ' opens the files ending in ".100.3do". An.NStepsInSegment must already be set by the
            ' Gen scan, otherwise every segment maps to step 0.
            GetSLWallResponse(An, MW, Nothing, SegmentStart * An.NStepsInSegment, OnlyStep, Filter, AfterExecution)
            Application.DoEvents()
            NPBar = NPBar + 1
        Next 'MW

        If An.type = AnalysisType.Modal Then GetModP(An)

        If An.type = AnalysisType.StaticAnalysis Then
            ' A multimodal pushover depends on the modal analysis, so the modal data and
            ' GetMultiMod are loaded after the walls.
            If DirectCast(An, StaticAnalysis).ParentPush.IsMultimodal Then
                GetModP(model.Elements.AUModal)
                GetMultiMod(DirectCast(An, StaticAnalysis).ParentPush)
            End If
        End If

        If ProgressBar IsNot Nothing Then ProgressBar.Visible = False

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Getsthe 3DO file name for the analysis without distinction between walls.
    ''' </summary>
    ''' <param name="An">The analysis.</param>
    ''' <param name="Tag">String in name, indicating the input (PandS, VerD,PanD etc.)</param>
    ''' <param name="StartStep">. </param>
    ''' <returns></returns>
    Public Function GetFileName(ByVal An As Analysis, ByVal Tag As String, ByVal StartStep As Integer) As String

        ' Without a native file name, the model name is used as the file prefix. A negative
        ' StartStep leaves out the step number, giving "Model.An.Gen.3do" instead of
        ' "Model.An.Gen.0.3do".
        If An.model.ModelSource.NativeFileName Is Nothing OrElse An.model.ModelSource.NativeFileName = "" Then
            If StartStep < 0 Then
                GetFileName = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.Name) + "." + SubSpacesWithUnderscore(An.Name) + "." + Tag + ".3do"
            Else
                ' Str puts a leading space before non-negative numbers, and Trim removes it.
                GetFileName = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.Name) + "." + SubSpacesWithUnderscore(An.Name) + "." + Tag + "." + Trim(Str(StartStep)) + ".3do"
            End If
        Else
            If StartStep < 0 Then
                GetFileName = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.ModelSource.NativeFileName) + "." + SubSpacesWithUnderscore(An.Name) + "." + Tag + ".3do"
            Else
                GetFileName = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.ModelSource.NativeFileName) + "." + SubSpacesWithUnderscore(An.Name) + "." + Tag + "." + Trim(Str(StartStep)) + ".3do"
            End If
        End If

    End Function

    Private Function GetFileName(ByVal An As Analysis, ByVal wall As Surface,
                                 ByVal Tag As String,
                                 ByVal StartStep As Integer) As String

        Dim WLabel As String

        WLabel = Trim(Str(wall.Id))
        ' Per-wall files put the wall Id before the tag and always carry the step number. Unlike
        ' the public overload, they always use the native file name.
        Return An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.ModelSource.NativeFileName) + "." + SubSpacesWithUnderscore(An.Name) + "." + WLabel + "." + Tag + "." + Trim(Str(StartStep)) + ".3do"
    End Function


    ''' <summary>
    ''' Interprets the 3DO file in order to read analysis general info (Exec and NSteps). N.B. I 3DO segmentati vengono letti in
    ''' sequenza e il tempo degli steps accodati in An.Time
    ''' </summary>
    ''' <param name="An">The An.</param>
    ''' <param name="AfterExecution">True if it is just executed.</param>
    ''' <returns></returns>
    Private Function GetGeneralSL(ByVal An As Analysis, ByVal AfterExecution As Boolean) As Boolean 'in un 3DO F possono esistere diversi step e più segmenti NSteps è funzione del file name

        Dim FileStream As FileStream
        Dim FileName As String
        Dim Index As Integer

        Dim NSteps As Integer
        Dim NStepsRead As Single

        ' Runs the Gen scan first to refresh Exec, NStepsTot and NStepsInSegment. The size check
        ' below depends on NStepsInSegment.
        singleAnalysisProcess(An, AfterExecution)

        An.SetExecInfo(Exec, NStepsTot)

        Dim StartStep As Integer = 0
        FileName = GetFileName(An, "Gen", StartStep)

        While FileExists(FileName)

            FileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)
            Using FileStream
            Exec = BinRead.GetInteger(FileStream)
            NSteps = BinRead.GetInteger(FileStream)

            ' When a segment is longer than the first one, reading stops and returns False. Times
            ' from earlier segments stay in An.Time.
            If NSteps > NStepsInSegment Then
                ShowMessage.CustomBoxMsgs("3DOutFile_errstep", MsgBoxStyle.Exclamation, "3DMacro")
                FileStream.Close()
                Return False
            End If

            ' After the two header integers, each segment holds one Single per step, which is that
            ' step's time.
            For Index = 1 To NSteps

                NStepsRead = BinRead.GetSingle(FileStream)

                ' Times are appended and not cleared here, so segments follow one another in step
                ' order. A second call on the same analysis appends them again.
                An.Time.Add(NStepsRead)

            Next Index

            End Using
            If NSteps = 0 Then Exit While

            ' Advances by this segment's own step count, which matches the names built by the scan
            ' in singleAnalysisProcess.
            StartStep = StartStep + NSteps
            FileName = GetFileName(An, "Gen", StartStep)
        End While

        Return True

    End Function

    ''' <summary>
    ''' Checks if at least one 3do file exists in the model work path of the analysis An, 
    ''' containing data not belonging to an analysis of the same model having an analysis name containing "GEO"
    ''' N.B. A contact analysis have a different structure (no element analysis contained in the model element list).
    ''' </summary>
    ''' <param name="model">The model.</param>
    ''' <param name="An">The analysis.</param>
    ''' <param name="FileError">Empty if no file exists. Otherwise returns the first file found.</param>
    ''' <returns></returns>
    Public Function CheckOutFiles(model As Model, An As Analysis, ByRef FileError As String) As Boolean
        Dim FileName As String
        Dim AnalysisName As String

        ' Only analyses in the Clear state are checked. Any other state returns False without
        ' looking at the disk.
        If An.CurrentState <> Analysis.anNotExec Then Return False

        If model.ModelSource.SourcePath Is Nothing Then Return False

        FileName = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) + "." & SubSpacesWithUnderscore(An.Name) + ".3dj"
        ' Dir returns the first matching name, or an empty string when nothing matches.
        AnalysisName = Dir(FileName)
        If AnalysisName <> "" Then
            FileError = FileName
            Return True
        End If

        FileName = model.GetWorkPath & SubSpacesWithUnderscore(model.ModelSource.NativeFileName) + "." & SubSpacesWithUnderscore(An.Name) + ".*.3do"
        AnalysisName = Dir(FileName)
        If AnalysisName <> "" Then
            ' Only the first .3do match from Dir is tested. A file with "GEO" in its name counts
            ' only when the analysis name also contains "GEO".
            If (Not AnalysisName.Contains("GEO")) OrElse
               (AnalysisName.Contains("GEO") AndAlso An.Name.Contains("GEO")) Then
                ' FileError receives the search pattern, not the name of the matched file.
                FileError = FileName
                Return True
            End If
        End If

        Return False
    End Function

    Public Function RemoveOutFiles(An As Analysis) As Boolean

        Dim FileNameAllSegments As String = ""
        Dim ErrFlag As Boolean = False

        FileNameAllSegments = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.ModelSource.NativeFileName) + "." + SubSpacesWithUnderscore(An.Name) + ".3dj"
        If FileExists(FileNameAllSegments) Then
            Try
                Kill(FileNameAllSegments)
            Catch ex As FileNotFoundException
                Logger.Log(ex, "", DebugLevel.Normal, False)
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Normal, False)
                ShowMessage.CustomBoxMsgs("3DOutFile_erasefileerr1", MsgBoxStyle.Exclamation, "3DMacro", An.Name, ex.Message)
                ErrFlag = True
            End Try
        End If

        ' This one wildcard removes the Gen segments and the per-wall files of every segment.
        FileNameAllSegments = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.ModelSource.NativeFileName) + "." + SubSpacesWithUnderscore(An.Name) + ".*.3do"
        'i 3DO segmentati hanno in generale estensione *.numero.3do (dove numero è il parametro che indica lo step di partenza del segmento)

        Try
            ' Kill raises FileNotFoundException when nothing matches (under Mono
            ' DirectoryNotFoundException when the work folder is not there yet), so a missing set
            ' of files is only logged, not reported.
            Kill(FileNameAllSegments)
        Catch ex As FileNotFoundException
            Logger.Log(ex, "", DebugLevel.Normal, False)
        Catch ex As DirectoryNotFoundException
            Logger.Log(ex, "", DebugLevel.Normal, False)
        Catch ex As Exception
            Logger.Log(ex, "", DebugLevel.Normal, False)
            ShowMessage.CustomBoxMsgs("3DOutFile_erasefileerr2", MsgBoxStyle.Exclamation, "3DMacro", An.Name)
            ErrFlag = True
        End Try

        FileNameAllSegments = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.ModelSource.NativeFileName) + "." + SubSpacesWithUnderscore(An.Name) + ".3de"
        If FileExists(FileNameAllSegments) Then
            Try
                Kill(FileNameAllSegments)
            Catch ex As FileNotFoundException
                Logger.Log(ex, "", DebugLevel.Normal, False)
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Normal, False)
                ' Failures on the .3de and .3dn files set the error flag without showing a
                ' message.
                ErrFlag = True
            End Try
        End If

        FileNameAllSegments = An.model.GetWorkPath + SubSpacesWithUnderscore(An.model.ModelSource.NativeFileName) + "." + SubSpacesWithUnderscore(An.Name) + ".3dn"
        If FileExists(FileNameAllSegments) Then
            Try
                Kill(FileNameAllSegments)
            Catch ex As FileNotFoundException
                Logger.Log(ex, "", DebugLevel.Normal, False)
            Catch ex As Exception
                Logger.Log(ex, "", DebugLevel.Normal, False)
                ErrFlag = True
            End Try
        End If

        ' Every file type is attempted even after a failure. The result is False if any deletion
        ' failed.
        If ErrFlag Then
            Return False
        Else
            Return True
        End If

    End Function

#End Region

#Region "Read analysis results from 3DO"

    ''' <summary>
    ''' Reads the results from 3do files and sets parameters.
    ''' </summary>
    ''' <param name="An">An.</param>
    ''' <param name="Wall">The wall.</param>
    ''' <param name="frmLoadAnalysis">frmLoadAnalysis.</param>
    ''' <param name="SegmentStart">The LS start number if the input is segmented, 0 if not.</param>
    ''' <param name="OnlyStep">The selected step. </param>
    ''' <param name="Filter">The filter for which parameters have to be retrieved.</param>
    ''' <param name="AfterExecution">True if it is just executed false if it is read during modelload.</param>
    Public Sub GetSLWallResponse(An As Analysis, Wall As Surface, frmLoadAnalysis As frmLoadAnalysis,
                                 SegmentStart As Integer, OnlyStep As Integer, Filter As OutParameterFilter, AfterExecution As Boolean)

        ' Negative inputs are logged and skipped rather than thrown, so one bad call does not stop
        ' the loop over walls.
        If SegmentStart < 0 Then
            Logger.Log("Attenzione: SegmentStart < 0!", DebugLevel.Normal, False)
            Exit Sub
        End If
        If OnlyStep < 0 Then
            Logger.Log("Attenzione: OnlyStep < 0!", DebugLevel.Normal, False)
            Exit Sub
        End If

        If Filter.PanD Then
            GetSLPanD(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.PanF Then
            GetSLPanF(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.PanS Then
            GetSLPanS(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.PanSt Then
            GetSLPanSt(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If

        If Filter.QuaD Then
            GetSLQuaD(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.QuaF Then
            GetSLQuaF(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.QuaS Then
            GetSLQuaS(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.QuaSt Then
            GetSLQuaSt(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If

        If Filter.VerD Then
            GetSLVerD(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.VerF Then
            GetSLVerF(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If

        If Filter.BodD Then
            GetSLBodD(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.BodF Then
            GetSLBodF(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If

        If Filter.IntD Then
            GetSLIntD(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.IntF Then
            GetSLIntF(An, Wall, SegmentStart, OnlyStep, False)
        End If

        If Filter.IntS Then
            GetSLIntS(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        If Filter.IntSt Then
            GetSLIntSt(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If

        ' The frame list is built once and shared by all the frame readers below.
        Dim FrameList As FrameCollection = Wall.GetFrames(True)
        Application.DoEvents()
        Application.DoEvents()

        Application.DoEvents()
        If Filter.FrmD Then
            GetSLFrmD(An, Wall, FrameList, SegmentStart, OnlyStep, AfterExecution, False, -1)
        End If

        If Filter.FrmF Then
            GetSLFrmF(An, Wall, FrameList, SegmentStart, OnlyStep, AfterExecution, False, -1, False)
        End If

        ' FrmV has no flag of its own and is read whenever FrmF is set.
        If Filter.FrmF Then
            GetSLFrmV(An, Wall, FrameList, SegmentStart, OnlyStep, AfterExecution, False, -1, False, 0)
        End If

        If Filter.FrmS Then
            GetSLFrmS(An, Wall, FrameList, SegmentStart, OnlyStep, AfterExecution)
        End If

        If Filter.FrmSt Then
            GetSLFrmSt(An, Wall, FrameList, SegmentStart, OnlyStep, AfterExecution)
        End If

        If Filter.NliD Then
            GetSLNliD(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If

        Application.DoEvents()
        If Filter.NliF Then
            GetSLNliF(An, Wall, SegmentStart, OnlyStep, AfterExecution)
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Gets the slanal diagram panel dis.
    ''' </summary>
    ''' <param name="An">an.</param>
    ''' <param name="Wall">The wall.</param>
    ''' <param name="SegmentStart">The segment start.</param>
    ''' <param name="OnlyStep">The step number.</param>
    ''' <param name="AfterExecution">if set to <c>true</c> [after execution].</param>
    Private Sub GetSLPanD(An As Analysis, Wall As Surface, SegmentStart As Integer, OnlyStep As Integer, AfterExecution As Boolean)

        Dim FileName As String
        Dim IP As Integer
        Dim TagDir As Integer
        Dim FileStream As FileStream
        Dim Pn As Panel
        Dim PaR As PanelResponse
        Dim TagDisp As Integer = 4
        Dim TagRot As Integer
        ' Sized for the largest record: four displacements and three rotations.
        Dim DFn(3) As Single
        Dim RFn(2) As Single

        If SegmentStart < 0 Then Throw New SCException

        TagRot = 0
        ' Only Rect3D models have three rotations per panel after the four displacements; other
        ' behaviours have none.
        If An.model.Behaviour = Model.BehaviourType.Rect3D Then TagRot = 3

        FileName = GetFileName(An, Wall, "PanD", SegmentStart)

        Dim SingleValue As Single

        ' A wall without panels, or without a PanD file for this segment, leaves its panel
        ' responses untouched.
        If Wall.Elements.Panels.Count <> 0 Then
            If SegmentStart < 0 OrElse FileExists(FileName) Then
                ' The displacement parameters of every panel are rewound before any value is read.
                For IP = 0 To Wall.Elements.Panels.Count - 1
                    PaR = An.Model.Response.WallResponses(Wall.ModelIndex).PanelResponses(IP)
                    For TagDir = 0 To 1
                        PaR.RewindDisplacementParameters(0) '0 for Up
                    Next
                Next

                FileStream = New FileStream(FileName, FileMode.Open, FileAccess.Read)
                Using FileStream

                ' Each step is a block of panels × (4 + TagRot) Singles of 4 bytes. With 10 panels
                ' in a Rect3D model, step 5 starts at 5 × 10 × 7 × 4 = 1400 bytes. OnlyStep counts
                ' from the start of this segment file.
                If OnlyStep > 0 Then xSeek(FileStream, OnlyStep * Wall.Elements.Panels.Count * (TagDisp + TagRot) * Len(SingleValue))

                ' Records follow the order of Wall.Elements.Panels, and the same index selects the
                ' PanelResponse.
                For IP = 0 To Wall.Elements.Panels.Count - 1
                    Pn = Wall.Elements.Panels(IP)
                    PaR = An.model.Response.WallResponses(Wall.ModelIndex).PanelResponses(IP)
                    '(0) = Up
                    For TagDir = 0 To TagDisp - 1
                        DFn(TagDir) = BinRead.GetSingle(FileStream)
                    Next
                    For TagDir = 0 To TagRot - 1
                        RFn(TagDir) = BinRead.GetSingle(FileStream)
                    Next
                    PaR.AddDisplacementParameters(Pn, DFn, RFn)
                Next IP
                End Using
            End If
        End If

    End Sub


#End Region

End Module
