' Reads the binary result files of structural analyses back into the in-memory model: spring
' displacements, forces, parameters and states for frames, force envelopes, modal periods and
' participation data, modal combination coefficients, and event files for every static analysis. A
' step index runs across the force analysis and then the displacement analysis, so a step above
' ForceAnalysis.nStep is sent to the displacement analysis after subtracting nStep. Files are
' found through GetFileName and read one after another with GetSingle and GetInteger. The record
' order in each file must therefore match the loop order: frames in collection order, spring types
' 1 to 13, then springs within each type. ProcessAllAnalyses3DE loads events in seven phases per
' analysis and reports progress through OnStart.
Imports System.IO
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.BinRead
Imports ThemeManagementUI
Imports ThemeManagementUI.ShowMessage

Partial Public Module _3DOutFile

#Region " Obsolete "

    ''' <summary>
    ''' Access the forces and displacements in an analysis
    ''' </summary>
    Private Sub GetSLFrmS(ByVal An As Analysis, _
                         ByVal Wall As Surface, _
                         ByVal Frames As FrameCollection, _
                         ByVal SegmentStart As Integer, _
                         ByVal OnlyStep As Integer, _
                         ByVal AfterExecution As Boolean)
        ' Stays Nothing until the file is opened, which the Catch block checks before closing it.
        Dim forcestream As FileStream
        Dim Pos As Integer
        Dim k As Integer, i As Integer, j As Integer
        Dim L As Integer
        Dim Frame As Frame
        Dim FrameResponse As FrameResponse
        Dim Spring As Spring
        Dim Springs As SpringCollection
        Dim SpringResponse As SpringResponse
        ' Holds indices 0 to 15, so it takes up to 16 parameters per record, and the same array is
        ' reused for every spring read below.
        Dim Params(15) As Single

        ' Only used through Len to size a step record in bytes; Len of a Single is 4.
        Dim datatype As Single

        Dim Displ As Single
        Dim Force As Single

        Wall.model.Response.IsSimpleMode(False)

        ' A negative segment is rejected before any file name is built or any file is touched.
        If SegmentStart < 0 Then Throw _
        New ArgumentException("The start segment should be positive or 0.",
                              New IndexOutOfRangeException("Indice non ammesso."))

        ' When the caller passes no collection, the frames come from the wall itself.
        If Frames Is Nothing Then Frames = Wall.GetFrames(True)
        Dim FileName As String = GetFileName(An, Wall, "FrmS",
                                    SegmentStart)
        ' With no frames there is nothing to read, so the method returns before opening the file.
        If Frames.Count = 0 Then Exit Sub

        Try

            ' A missing segment file is not an error: the method returns and every spring response
            ' keeps its current contents.
            If SegmentStart >= 0 AndAlso Not FileExists(FileName) Then Exit Sub

            ' Every spring response is rewound with Rewind(0) before any value is added, so the
            ' reads below fill each response from its start. This loop must visit springs in the
            ' same order as the read loop.
            For i = 0 To Frames.Count - 1
                Frame = Frames.FrameCollection(i)
                FrameResponse = Frame.FrameResponse
                ' Spring types are numbered 1 to 13. The same range is used in the skip count and
                ' in the read loop, and together they fix the record order in the file.
                For j = 1 To 13
                    Springs = Frame.GetSpringsOfType(j)
                    If Not Springs Is Nothing Then
                        If Springs.Count > 0 Then
                            For k = 0 To Springs.Count - 1
                                SpringResponse = FrameResponse.GetSpringResponse(j, k)
                                SpringResponse.Rewind(0)
                            Next
                        End If

                    End If
                Next
            Next

            forcestream = New FileStream(FileName, _
                                              FileMode.Open, _
                                              FileAccess.Read)


            ' For OnlyStep above 0, whole step blocks are skipped. Each spring takes 2 + GetNParam
            ' Singles per step. For example, two frames with one 3-parameter spring each give L =
            ' 10, so OnlyStep 4 skips 4 * 10 * 4 = 160 bytes. OnlyStep 0 or below reads the first
            ' block.
            If OnlyStep > 0 Then
                L = 0
                For i = 0 To Frames.Count - 1
                    For j = 1 To 13
                        Springs = Frames.FrameCollection(i).GetSpringsOfType(j)
                        If Not Springs Is Nothing Then
                            For k = 0 To Springs.Count - 1
                                L += 2 + Springs.SpringCollection(k).GetNParam
                            Next
                        End If
                    Next
                Next

                ' The file was just opened, so a seek relative to the current position is measured
                ' from the start of the file.
                forcestream.Seek(OnlyStep * L * Len(datatype), SeekOrigin.Current)
            End If

            For i = 0 To Frames.Count - 1
                Frame = Frames.FrameCollection(i)
                FrameResponse = Frame.FrameResponse
                For j = 1 To 13
                    Springs = Frame.GetSpringsOfType(j)
                    If Not Springs Is Nothing Then
                        For k = 0 To Springs.Count - 1
                            Spring = Springs.SpringCollection(k)
                            SpringResponse = FrameResponse.GetSpringResponse(j, k)

                            ' Record layout per spring: one displacement, one force, then
                            ' GetNParam parameter values.
                            Displ = GetSingle(forcestream)
                            Force = GetSingle(forcestream)

                            For Pos = 0 To Spring.GetNParam - 1
                                Params(Pos) = GetSingle(forcestream)
                            Next

                            ' A PMM spring keeps only its parameters, and the displacement and
                            ' force just read are dropped. An elasto-plastic response gets the
                            ' displacement, the force and the parameters.
                            If Spring.SpringModel = Spring.SpringModelType.PMM Then
                                CType(SpringResponse, SpringResponsePMM).AddPMMParameters(Params)

                            Else
                                SpringResponse.AddDisplacementParameters(Spring, Displ)
                                SpringResponse.AddForceParameters(Spring, Force)

                                If TypeOf SpringResponse Is SpringResponseElastoPlastic Then
                                    CType(SpringResponse, SpringResponseElastoPlastic).AddPMMParameters(Params)
                                End If

                            End If
                        Next
                    End If
                Next
            Next

            forcestream.Close()

        Catch ex As Exception


            Dim Message As String
            If forcestream IsNot Nothing Then forcestream.Close()
            Logger.Log(ex, , DebugLevel.Config)

            Message = ex.StackTrace & "Errore nella lettura del file " & FileName

            Call ShowMsg(Message, MsgBoxStyle.Exclamation, "3DMacro")
        End Try

    End Sub


    ''' <summary>
    ''' Access the states of the springs in an analysis
    ''' </summary>
    Private Sub GetSLFrmSt(ByVal An As Analysis, _
                         ByVal Wall As Surface, _
                         ByVal Frames As FrameCollection, _
                         ByVal SegmentStart As Integer, _
                         ByVal OnlyStep As Integer, _
                         ByVal AfterExecution As Boolean)
        Dim StateStream As FileStream

        Dim k As Integer, i As Integer, j As Integer
        Dim L As Integer

        Dim Frame As Frame
        Dim FrameResponse As FrameResponse
        Dim Springs As SpringCollection
        Dim Spring As Spring
        Dim SpringResponse As SpringResponse

        ' One integer state code is stored per spring per step.
        Dim State As Integer


        ' Only used through Len to size a record; Len of an Integer is 4 bytes.
        Dim datatype As Integer

        If Wall.model.Response.IsSimpleMode(True) Then Exit Sub

        If SegmentStart < 0 Then Throw _
        New ArgumentException("The start segment should be positive or 0.", _
                              New IndexOutOfRangeException("Indice non ammesso."))

        If Frames Is Nothing Then Frames = Wall.GetFrames(True)
        Dim FileName As String = GetFileName(An, Wall, "FrmSt", _
                                       SegmentStart)


        If Frames.Count = 0 Then Exit Sub

        Try


            If SegmentStart >= 0 AndAlso Not FileExists(FileName) Then Exit Sub

            ' State parameters are rewound to 0 before reading, in the same frame, type and spring
            ' order as the read loop.
            For i = 0 To Frames.Count - 1
                Frame = Frames.FrameCollection(i)
                FrameResponse = Frame.FrameResponse
                For j = 1 To 13
                    Springs = Frame.GetSpringsOfType(j)
                    If Not Springs Is Nothing Then
                        For k = 0 To Springs.Count - 1
                            SpringResponse = FrameResponse.GetSpringResponse(j, k)
                            SpringResponse.RewindStateParameters(0)
                        Next
                    End If
                Next
            Next

            StateStream = New FileStream(FileName, _
                                            FileMode.Open, _
                                            FileAccess.Read)

            ' Each step block holds one Integer per spring. For example, frames with 2, 0 and 5
            ' springs give L = 7, so OnlyStep 2 skips 2 * 7 * 4 = 56 bytes.
            If OnlyStep > 0 Then
                L = 0
                For i = 0 To Frames.Count - 1
                    Frame = Frames.FrameCollection(i)
                    For j = 1 To 13
                        Springs = Frame.GetSpringsOfType(j)
                        If Not Springs Is Nothing Then
                            L += Springs.Count
                        End If
                    Next
                Next
                StateStream.Seek(OnlyStep * L * Len(datatype), SeekOrigin.Current)
            End If

            For i = 0 To Frames.Count - 1
                Frame = Frames.FrameCollection(i)
                FrameResponse = Frame.FrameResponse
                For j = 1 To 13
                    Springs = Frame.GetSpringsOfType(j)
                    If Not Springs Is Nothing Then
                        For k = 0 To Springs.Count - 1
                            Spring = Springs.SpringCollection(k)
                            SpringResponse = FrameResponse.GetSpringResponse(j, k)

                            State = GetInteger(StateStream)
                            SpringResponse.AddStateParameters(Spring, State)


                        Next
                    End If
                Next
            Next

            StateStream.Close()

        Catch ex As Exception

            ' On failure the stream is closed, the error is logged, and a localized message naming
            ' the file is shown; nothing is rethrown.
            If StateStream IsNot Nothing Then StateStream.Close()
            Logger.Log(ex, , DebugLevel.Config)
            Call CustomBoxMsgs("3DOutFile_readfileerr", MsgBoxStyle.Exclamation, "3DMacro", FileName)


        End Try
    End Sub

    ''' <summary>
    ''' Loads the frame envelopes across the combined step range. The force analysis is read first,
    ''' up to Min(UntilStep, nStep). The displacement analysis is read only when UntilStep passes
    ''' the force steps. For example, with force nStep 20, displacement nStep 30 and UntilStep 35,
    ''' steps 1 to 20 come from the force file and 15 steps from the displacement file. With the
    ''' default -1 the displacement analysis is never read.
    ''' </summary>
    Public Sub GetFramesForcesEnvelope(ByVal An As AUStatic, _
                                 ByVal Wall As Surface,
                                 Optional ByVal UntilStep As Integer = -1)

        Dim aForces As Analysis
        Dim aDispl As Analysis

        aForces = An.ForceAnalysis
        aDispl = An.DisplacementAnalysis

        GetSLFrmF(aForces, Wall, Nothing, 0, -1, False, True, Min(UntilStep, aForces.nStep), True)
        If aDispl IsNot Nothing AndAlso UntilStep > aForces.nStep Then _
            GetSLFrmF(aDispl, Wall, Nothing, 0, -1, False, True, Min(UntilStep - aForces.nStep, aDispl.nStep), True)
        GetSLFrmV(aForces, Wall, Nothing, 0, -1, False, True, Min(UntilStep, aForces.nStep), True, 0)
        If aDispl IsNot Nothing AndAlso UntilStep > aForces.nStep Then _
            GetSLFrmV(aDispl, Wall, Nothing, 0, -1, False, True, Min(UntilStep - aForces.nStep, aDispl.nStep), True, 0)


    End Sub


    ''' <summary>
    ''' Runs SetFrameHistory first and then only the GetSLFrmV reads. The force call receives
    ''' UntilStep as its last argument, while the displacement call receives 0.
    ''' </summary>
    Public Sub GetFramesForcesEnvelopeShearCheck(ByVal An As AUStatic,
                                           ByVal Wall As Surface,
                                           ByVal Frames As FrameCollection,
                                           ByVal UntilStep As Integer,
                                           ByVal SetUntilStep As Boolean)
        Dim aForces As Analysis
        Dim aDispl As Analysis

        SetFrameHistory(An, Wall, Frames)
        aForces = An.ForceAnalysis
        aDispl = An.DisplacementAnalysis


        GetSLFrmV(aForces, Wall, Frames, 0, -1, SetUntilStep, True, Min(UntilStep, aForces.nStep), True, UntilStep)
        If aDispl IsNot Nothing AndAlso UntilStep > aForces.nStep Then _
            GetSLFrmV(aDispl, Wall, Frames, 0, -1, SetUntilStep, True, Min(UntilStep - aForces.nStep, aDispl.nStep), True, 0)

    End Sub

    ''' <summary>
    ''' Step2 is fixed at 0. The force branch is therefore taken whenever the force analysis has at
    ''' least one step; otherwise the method exits when there is no displacement analysis.
    ''' </summary>
    Private Sub SetFrameHistory(ByVal An As AUStatic,
                                    ByVal wall As Wall,
                                    ByVal Frames As FrameCollection)
        Dim TotSteps As Integer
        Dim aForces As Analysis
        Dim FirstStep As Integer
        Dim Step2 As Integer
        Dim SegmentStart As Integer
        Dim Seg As Integer


        ' TotSteps counts the force and displacement steps together and is passed only to the
        ' force-analysis history read.
        TotSteps = An.ForceAnalysis.nStep
        If An.DisplacementAnalysis IsNot Nothing Then TotSteps += An.DisplacementAnalysis.nStep
        aForces = An.ForceAnalysis

        Frames.InitERF()

        Dim FrmTRCheck As Byte = 0
        ' Flag byte handed to both GetFrameHistory calls, set from a fixed value.
        FrmTRCheck = FrmTRCheck Or CByte(142)

        Seg = An.ForceAnalysis.NStepsInSegment
        Step2 = 0
        If Step2 < An.ForceAnalysis.nStep Then
            'siamo sull'analisi forze
            FirstStep = Step2
        Else
            If An.DisplacementAnalysis Is Nothing Then Exit Sub
            'siamo sull'analisi spost
            FirstStep = Step2 - An.ForceAnalysis.nStep
        End If
        SegmentStart = SegmentFromStep(FirstStep, Seg)

        'trova il punto iniziale (in spostamenti e forze)

        GetFrameHistory(An.ForceAnalysis, Nothing, SegmentStart, Nothing, _
                    TotSteps, SegmentStart, False, _
                    wall, Nothing, Nothing, FrmTRCheck, False, False)
        If An.DisplacementAnalysis IsNot Nothing AndAlso An.DisplacementAnalysis.nStep > 0 Then

            ' The displacement history starts at ForceAnalysis.nStep + SegmentStart, which places
            ' its steps after the force steps on the combined step axis.
            GetFrameHistory(An.DisplacementAnalysis, Nothing, SegmentStart, Nothing, _
                            0, An.ForceAnalysis.nStep + SegmentStart, False, _
                            wall, Nothing, Nothing, FrmTRCheck, True, False)

        End If
    End Sub
    ''' <summary>
    ''' Access the displacements and forces in an analysis
    ''' </summary>
    Public Sub GetFramesForceSprings(ByVal An As AUStatic, _
                                     ByVal Wall As Surface, _
                                     ByVal _Step As Integer)

        Dim aForces As Analysis
        Dim aDispl As Analysis

        aForces = An.ForceAnalysis
        aDispl = An.DisplacementAnalysis

        ' The boundary is inclusive here. With force nStep 20, _Step 20 reads force step 20, and
        ' _Step 21 reads displacement step 1.
        If _Step <= aForces.nStep Then
            GetSLFrmS(aForces, Wall, Nothing, 0, _Step, False)
            Exit Sub
        End If

        If Not aDispl Is Nothing Then GetSLFrmS(aDispl, Wall, Nothing, 0, _Step - aForces.nStep, False)

    End Sub

    ''' <summary>
    ''' Accede alle forze e agli spostamenti di una molla in un'analisi
    ''' </summary>
    Public Sub GetFramesForcesAtStep(ByVal An As AUStatic, _
                                            ByVal Wall As Surface, _
                                            ByVal _Step As Integer)

        Dim aForces As Analysis
        Dim aDispl As Analysis
        Dim SegmentStart As Integer

        aForces = An.ForceAnalysis
        aDispl = An.DisplacementAnalysis


        ' Here the boundary is strict, unlike GetFramesForceSprings: _Step equal to force nStep
        ' goes to the displacement branch. Int floors the quotient. For example, NStepsInSegment
        ' 10 and _Step 27 give SegmentStart 20 and offset 7 in that segment's file.
        ' NStepsInSegment 0 means a single file starting at step 0.
        If _Step < aForces.nStep Then
            If aForces.NStepsInSegment = 0 Then
                SegmentStart = 0
            Else
                'calcola lo step iniziale del segmento in cui cade l'istante richiesto
                SegmentStart = (Int(_Step / aForces.NStepsInSegment)) * aForces.NStepsInSegment
            End If
            GetSLFrmF(aForces, Wall, Nothing, SegmentStart, _Step - SegmentStart, False, False, -1, True)
            GetSLFrmV(aForces, Wall, Nothing, SegmentStart, _Step - SegmentStart, False, False, -1, True, 0)

        Else
            If Not aDispl Is Nothing Then
                If aDispl.NStepsInSegment = 0 Then
                    SegmentStart = 0
                Else
                    'calcola lo step iniziale del segmento in cui cade l'istante richiesto
                    SegmentStart = (Int((_Step - aForces.nStep) / aDispl.NStepsInSegment)) * _
                                                                     aDispl.NStepsInSegment
                End If
                GetSLFrmF(aDispl, Wall, Nothing, SegmentStart, _Step - aForces.nStep - SegmentStart, False, False, -1, True)
                GetSLFrmV(aDispl, Wall, Nothing, SegmentStart, _Step - aForces.nStep - SegmentStart, False, False, -1, True, 0)


            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Actually invokes the loading of a multiple modal analysis from a file
    ''' </summary>
    Public Sub GetModP(ByVal An As AUModal)
        Dim FileName As String
        Dim filestream As FileStream
        Dim count As Integer
        Dim NModes As Integer

        FileName = GetFileName(An, "ModP", -1)

        NModes = An.NumModes
        ' The arrays are sized before the file is checked, so a missing file leaves NumModes
        ' zero-filled entries. NumModes 0 gives empty arrays.
        ReDim An.T(NModes - 1)

        ReDim An.GammaX(NModes - 1)
        ReDim An.GammaY(NModes - 1)
        ReDim An.GammaZ(NModes - 1)
        ReDim An.ParticipatingMassX(NModes - 1)
        ReDim An.ParticipatingMassY(NModes - 1)
        ReDim An.ParticipatingMassZ(NModes - 1)
        ReDim An.ParticipatingMassPercentX(NModes - 1)
        ReDim An.ParticipatingMassPercentY(NModes - 1)
        ReDim An.ParticipatingMassPercentZ(NModes - 1)

        If FileExists(FileName) Then
            filestream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

            count = 0
            ' Each mode record holds 10 Singles in the order period, mass X/Y/Z, mass percent
            ' X/Y/Z, gamma X/Y/Z. count is not bounded by NModes, so the file must hold at most
            ' NumModes records.
            Do While filestream.Position < filestream.Length
                An.T(count) = GetSingle(filestream)
                An.ParticipatingMassX(count) = GetSingle(filestream)
                An.ParticipatingMassY(count) = GetSingle(filestream)
                An.ParticipatingMassZ(count) = GetSingle(filestream)
                An.ParticipatingMassPercentX(count) = GetSingle(filestream)
                An.ParticipatingMassPercentY(count) = GetSingle(filestream)
                An.ParticipatingMassPercentZ(count) = GetSingle(filestream)

                An.GammaX(count) = GetSingle(filestream)
                An.GammaY(count) = GetSingle(filestream)
                An.GammaZ(count) = GetSingle(filestream)
                count += 1
            Loop
            filestream.Close()
        End If
    End Sub

    ''' <summary>
    ''' Update ModP2 file.
    ''' </summary>
    Public Function GetModP2(ByVal An As AUModal,
                             ByVal AustaticIndex As Integer,
                             ByVal idModelPoint As Integer,
                             ByVal modo As Integer,
                             ByRef Gamma As Single,
                             ByRef MassaEff As Single) As Boolean
        Dim FileName As String
        Dim stream As FileStream
        Dim USt As Single
        Dim nid As Single
        Dim nmodo As Single
        Dim MassaEffRead As Single
        Dim Genmod As Single
        Dim digit As Long
        Dim Found As Boolean


        ' The modal periods are loaded first when the analysis has run but T is still unset.
        If An.CurrentState = Analysis.anExec AndAlso An.T Is Nothing Then GetModP(An)

        Found = False

        FileName = GetFileName(An, "ModP2", -1)
        digit = An.GetNumModes

        Gamma = 0
        MassaEff = 0

        ' If the ModP2 file is absent, the post-processor is asked to write it, and the file is
        ' checked again before reading.
        If Not FileExists(FileName) Then
            An.model.PostProcessor.WriteFileModP2(An.model)
        End If


        If FileExists(FileName) Then

            stream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

            ' Each record is three integers (analysis index, point id, mode) followed by two
            ' Singles, the effective mass and the modal gamma. The scan stops at the first record
            ' matching all three keys.
            Do While stream.Position < stream.Length
                USt = GetInteger(stream)
                nid = GetInteger(stream)
                nmodo = GetInteger(stream)
                MassaEffRead = GetSingle(stream)
                Genmod = GetSingle(stream)

                If USt = AustaticIndex AndAlso nid = idModelPoint AndAlso nmodo = modo Then

                    Gamma = Math.Abs(Genmod) 'When all the directions are considered, it's enough to set gamma with Genmodo
                    MassaEff = Math.Abs(MassaEffRead)

                    Found = True
                    Exit Do
                End If
            Loop

            stream.Close()
        End If

        ' Returns False when no record matches, leaving Gamma and MassaEff at 0; on a match it
        ' returns absolute values.
        Return Found

    End Function


    ''' <summary>
    ''' Mass and gamma function of the direction
    ''' </summary>
    Public Function GetGammaAndMassEff(ByVal An As AUModal, ByVal Direction As Vector3f, ByVal mode As Integer, ByRef Gamma As Single, ByRef MassaEff As Single, Optional ByVal silent As Boolean = True, Optional ByVal AustaticName As String = "") As Boolean

        ' Works on the model's own AUModal rather than on the An argument, and replaces
        ' model.CurrentAn with a step set to the requested mode.
        Dim model As Model = An.model

        Gamma = 0
        MassaEff = 0

        Dim OPF As New OutParameterFilter
        OPF.PanD = True : OPF.BodD = True : OPF.FrmD = True
        Dim s As New AnStep(model)
        s.SetTo(model.Elements.AUModal, mode, OPF, True)
        model.CurrentAn = s


        If model.Elements.AUModal.CurrentState = Analysis.anExec AndAlso model.Elements.AUModal.T Is Nothing Then GetModP(model.Elements.AUModal)

        Dim modaldispl As Single

        modaldispl = model.Elements.AUModal.GetMaxModalDispl()


        If modaldispl = 0 AndAlso Not silent Then
            Call ShowMsg(lang3dm.Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg034"), MsgBoxStyle.Critical, "3DMacro - " & AustaticName)
        End If

        Dim Genmod As Single

        ' Genmod is the absolute projection of the mode's gamma vector on Direction. For example,
        ' gammas (2, 0, 1) and Direction (1, 0, 0) give 2; with modaldispl 0.5 this yields Gamma 1
        ' and MassaEff 4.
        Genmod = Math.Abs(New Vector3f(model.Elements.AUModal.GammaX(mode - 1), model.Elements.AUModal.GammaY(mode - 1), model.Elements.AUModal.GammaZ(mode - 1)).ScalarProduct(Direction)) 'Note: modaldispl is the same for any direction

        ' A zero maximum modal displacement gives Gamma 1 and MassaEff 0 instead of dividing by
        ' zero; the function returns True in both cases.
        If modaldispl = 0 Then
            Gamma = 1
            MassaEff = 0
        Else
            Gamma = Genmod * modaldispl
            MassaEff = Genmod / modaldispl
        End If
        Return True

    End Function


    ''' <summary>
    ''' Reads results of multiple modal analysis (combination coefficient)
    ''' </summary>
    Public Sub GetMultiMod(ByVal An As AUStatic)
        Dim FileName As String
        Dim forcestream As FileStream
        Dim L As Integer

        FileName = GetFileName(An.ForceAnalysis, "multimodcomb", -1)

        If FileExists(FileName) Then
            forcestream = New FileStream(FileName, FileMode.Open, FileAccess.Read)

            ' The first Single is the mode count. It is followed by three blocks, a, d and z, each
            ' holding that many values. For example, a count of 3 means 1 + 9 Singles.
            An.nCombModes = GetSingle(forcestream)
            ReDim An.a(An.nCombModes - 1)
            ReDim An.d(An.nCombModes - 1)
            ReDim An.z(An.nCombModes - 1)

            For L = 0 To An.nCombModes - 1
                An.a(L) = GetSingle(forcestream)
            Next

            For L = 0 To An.nCombModes - 1
                An.d(L) = GetSingle(forcestream)
            Next

            For L = 0 To An.nCombModes - 1
                An.z(L) = GetSingle(forcestream)
            Next
            forcestream.Close()
        End If
    End Sub

    Public Sub ProcessAllAnalyses3DE(ByVal model As Model, Optional ByVal AfterRun As Boolean = False, Optional ByVal fromInSerialize As Boolean = True)


        Dim an As StaticAnalysis
        Dim anStat As AUStatic

        Dim EventFile As String
        Dim Backto As Integer
        Dim i As Integer

        Dim Msg As String
        Dim conta As Single
        Dim anstring As String

        conta = 0

        ' The total count of static analyses is the denominator for the progress percentage. For
        ' example, the third of four analyses shows 75.
        i = model.Elements.AUStatics.Count

        Dim TimeHistAnalysisOnly As Boolean = False

        If model.UserInfo.OneOfUs Then

        End If

        For Each anStat In model.Elements.AUStatics


            conta += 1
            anstring = System.Math.Round(100 * conta / i, 0).ToString

            If anStat.CurrentState <> Analysis.anNotExec Then Call OnStart(
                "Lettura risultati dell'analisi " & anStat.Name & ", fase 1 di 7, " & anstring & " %")

            ' When AfterRun is False, only analyses that were never executed are skipped. When
            ' AfterRun is True, an analysis is skipped unless it or its force analysis was
            ' executed now.
            If Not AfterRun OrElse Not (anStat.ExecutedNow Or (anStat.ForceAnalysis IsNot Nothing AndAlso anStat.ForceAnalysis.ExecutedNow)) Then
                If Not AfterRun Then
                    If anStat.CurrentState = Analysis.anNotExec Then
                        Continue For
                    End If
                Else
                    Continue For
                End If
            End If

            Try

                If anStat.Events Is Nothing Then anStat.Events = New EventRecorder(model)

                If anStat.CurrentState <> Analysis.anNotExec Then Call OnStart(
                "Lettura risultati dell'analisi " & anStat.Name & ", fase 2 di 7, " & anstring & " %")
                ' Phase 2 clears every event flag before the events are reloaded. Missing frame
                ' arrays are created with upper bound nSegment, while existing arrays are reused
                ' as they are. Only indices 0 to nSegment - 1 are cleared.
                For Each aW As Surface In model.Elements.Walls
                    For Each fr As Frame In aW.Elements.Frames

                        If fr.MultipleEventsHingeRupture Is Nothing Then
                            ReDim fr.MultipleEventsHingeRupture(fr.nSegment)
                        End If
                        If fr.MultipleEventsHinge75Rupture Is Nothing Then
                            ReDim fr.MultipleEventsHinge75Rupture(fr.nSegment)
                        End If
                        If fr.MultipleEventsHingeYielding Is Nothing Then
                            ReDim fr.MultipleEventsHingeYielding(fr.nSegment)
                        End If
                        If fr.MultipleEventsShearRupture Is Nothing Then
                            ReDim fr.MultipleEventsShearRupture(fr.nSegment)
                        End If
                        If fr.MultipleEventsOutN Is Nothing Then
                            ReDim fr.MultipleEventsOutN(fr.nSegment)
                        End If

                        For nSeg As Integer = 0 To fr.nSegment - 1
                            fr.MultipleEventsHingeRupture(nSeg) = False
                            fr.MultipleEventsHinge75Rupture(nSeg) = False
                            fr.MultipleEventsHingeYielding(nSeg) = False
                            fr.MultipleEventsShearRupture(nSeg) = False
                            fr.MultipleEventsOutN(nSeg) = False
                        Next

                    Next

                    For Each pan As Panel In aW.Elements.Panels

                        pan.MultipleEventsPlasticDiagonal = False
                        pan.MultipleEventsPlasticBending = False
                        pan.MultipleEventsRotation = False
                        pan.MultipleEventsRuptureDiagonal = False

                    Next

                Next

                For Each Edge As ElementGroup In model.Elements.ElementGroups
                    Edge.MultipleEventsFlexionalLimitRotation = False
                    Edge.MultipleEventsShearAndFlexionalLimitRotation = False
                    Edge.MultipleEventsShearLimitRotation = False
                    Edge.MultipleEventsShearLimitStrength = False
                Next

            Catch ex As Exception


                Logger.Log(ex, , DebugLevel.Config)
                Msg = lang3dm.Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg017") & anStat.Name & "."
                Call ShowMsg(Msg, MsgBoxStyle.Exclamation, "3DMacro")
            End Try

            ' Each phase has its own Try, so a failure in one phase shows its own localized
            ' message and the later phases still run.
            Try

                If Not anStat.ForceAnalysis Is Nothing Then


                    an = anStat.ForceAnalysis

                    If an.CurrentState <> Analysis.anNotExec Then

                        Call OnStart(
                        "Lettura risultati dell'analisi " & anStat.Name & ", fase 3 di 7, " & anstring & " %")

                        ' The event lists are cleared once, before the force events load. The
                        ' displacement events then load after them with a step offset.
                        an.ParentPush.Events.Events.Clear()
                        an.ParentPush.Events.EventsFrame.Clear()

                        Dim path As String = an.model.GetWorkPath
                        Dim filename As String = an.model.ModelSource.NativeFileName
                        ' Keeps only the part after the last backslash; a name with no backslash
                        ' gives 0 and is left whole.
                        Backto = filename.LastIndexOf("\", StringComparison.Ordinal) + 1

                        filename = filename.Remove(0, Backto)

                        ' The event file name is the work path, the model file name, a dot, the
                        ' analysis name and the .3de extension.
                        EventFile = path & SubSpacesWithUnderscore(filename) & "." & SubSpacesWithUnderscore(an.Name) & ".3de"
                        an.ParentPush.Events.LoadEvents(EventFile, anStat, 0, TimeHistAnalysisOnly)

                    End If
                End If


                If Not anStat.DisplacementAnalysis Is Nothing Then

                    an = anStat.DisplacementAnalysis
                    If an.CurrentState <> Analysis.anNotExec Then
                        Call OnStart(
                        "Lettura risultati dell'analisi " & anStat.Name & ", fase 4 di 7, " & anstring & " %")


                        ' Unlike the force branch, the full NativeFileName is used here with no
                        ' directory part removed.
                        EventFile = an.model.GetWorkPath &
                                    SubSpacesWithUnderscore(an.model.ModelSource.NativeFileName) & "." &
                                    SubSpacesWithUnderscore(an.Name) & ".3de"

                        ' Event steps are offset by the force analysis step count, so a
                        ' displacement analysis needs its ForceAnalysis set.
                        an.ParentPush.Events.LoadEvents(EventFile, anStat, anStat.ForceAnalysis.nStep, TimeHistAnalysisOnly)
                    End If
                End If

            Catch ex As Exception

                Logger.Log(ex, , DebugLevel.Config)
                Msg = lang3dm.Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg017b") & anStat.Name & "."
                Call ShowMsg(Msg, MsgBoxStyle.Exclamation, "3DMacro")
            End Try
            Try

                If Not anStat.ForceAnalysis Is Nothing Then
                    an = anStat.ForceAnalysis
                    If an.CurrentState <> Analysis.anNotExec Then

                        Call OnStart(
                            "Lettura risultati dell'analisi " & anStat.Name & ", fase 5 di 7, " & anstring & " %")
                        ' Phases 5 and 6 read the pier events from the file named by
                        ' Get3DNFilename for each analysis that was executed.
                        EventFile = an.Get3DNFilename(model)
                        EventOperations.ReadFilePiersEvent(model, EventFile, an)
                    End If
                End If

                If Not anStat.DisplacementAnalysis Is Nothing Then
                    an = anStat.DisplacementAnalysis

                    If an.CurrentState <> Analysis.anNotExec Then
                        Call OnStart(
                            "Lettura risultati dell'analisi " & anStat.Name & ", fase 6 di 7, " & anstring & " %")
                        EventFile = an.Get3DNFilename(model)
                        EventOperations.ReadFilePiersEvent(model, EventFile, an)
                    End If
                End If

            Catch ex As Exception


                Logger.Log(ex, , DebugLevel.Config)
                Msg = lang3dm.Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg017c") & anStat.Name & "."
                Call ShowMsg(Msg, MsgBoxStyle.Exclamation, "3DMacro")
            End Try


            Try
                If anStat.CurrentState <> Analysis.anNotExec Then Call OnStart(
                          "Lettura risultati dell'analisi " & anStat.Name & ", fase 7 di 7, " & anstring & " %")
                ' Runs after all event files of this analysis are loaded, and is reached even when
                ' an earlier phase failed.
                anStat.FindEventSteps()
            Catch ex As Exception

                Logger.Log(ex, , DebugLevel.Config)
                Msg = lang3dm.Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg017d") & anStat.Name & "."
                Call ShowMsg(Msg, MsgBoxStyle.Exclamation, "3DMacro")
            End Try
        Next


    End Sub

#Region "Eventi Aggiuntivi"


    ''' <summary>
    ''' Raises ShowLog with no sender to pass progress text to whatever handles that event.
    ''' </summary>
    Private Sub OnStart(e As String)
        RaiseEvent ShowLog(Nothing, e)
    End Sub

#End Region
End Module
