' Reads binary result files for a wall's panels and quads back into in-memory response objects.
' Each file is a flat stream of 4-byte values, ordered by step, then by element in collection
' order, then (for panels) by the two diagonal springs. Every reader therefore finds its position
' from the current model's element counts and per-spring parameter counts. The private GetSL*
' readers rewind a wall's responses and load a single step of one segment file.
' GetPanelSpringsResponse, GetPanelSpringsStatus and GetPanelHistory fill whole histories by
' chaining segment files, naming each next file by the running count of steps read.
Imports Microsoft.VisualBasic.Strings
Imports System.Math
Imports System.IO
Imports _3DMacro.My
Imports DaltaraLicensing
Imports System.Runtime.Serialization.Formatters.Binary
Imports _3DMCore.Res
Imports System.Drawing
Imports DaltaraWindowsForm
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI
Imports slvr

Partial Public Module _3DOutFile





    '---------------------------------------------------------------
    Private Sub GetSLPanF(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim i, j As Integer
        Dim fs As FileStream
        Dim Pan As Panel
        Dim PanResp As PanelResponse
        Dim File As String
        ' Nf values per panel are always stored; Nm extra values follow them only when the model
        ' behaviour is Rect3D.
        Dim Nf, Nm As Integer
        Dim f(), val As Single
        Dim m() As Single


        ' An empty wall or a response in simple mode leaves the panel responses untouched, with no
        ' rewind and no read.
        If Wall.Elements.Panels.Count = 0 Then Exit Sub
        If Wall.model.Response.IsSimpleMode(False) Then Exit Sub


        ' Record size per panel is Nf + Nm singles: 4 in general, 7 for Rect3D, so 28 bytes per
        ' panel in the Rect3D case.
        Nf = 4
        Nm = 0
        ReDim f(3)
        ReDim m(2)


        ' Error 200 raises a runtime error, so a negative segment never reaches the file code
        ' below.
        If SegmentStart < 0 Then
            Error 200
        End If
        If An.model.Behaviour = Model.BehaviourType.Rect3D Then
            Nm = 3
        End If


        ' The "PanF" file for this wall and segment holds the panel force records of every step in
        ' that segment.
        File = GetFileName(An, Wall, "PanF", SegmentStart)

        Try

            If (SegmentStart >= 0) Then
                ' A missing file exits quietly and leaves the previous responses in place, because
                ' the rewind below has not run yet.
                If Not UtilBase.FileExists(File) Then Exit Sub


            End If

            '           Rewind the responses
            For i = 0 To Wall.Elements.Panels.Count - 1
                ' Force parameters are rewound to entry 0, so AddForceParameters below writes the
                ' loaded step into the first slot.
                PanResp = An.model.Response.WallResponses(Wall.ModelIndex).PanelResponses(i)

                For j = 0 To 1 'upper and lower spring

                    PanResp.RewindForceParameters(0)
                Next
            Next



            fs = New FileStream(File, FileMode.Open, FileAccess.Read)

            ' Skips whole steps to reach OnlyStep; for example, 10 panels in Rect3D at step 3 give
            ' 3 * 10 * 7 * 4 = 840 bytes. Len of a Single is 4.
            If (OnlyStep > 0) Then
                xSeek(fs, OnlyStep * Wall.Elements.Panels.Count * (Nf + Nm) * Len(val))
            End If

            For i = 0 To Wall.Elements.Panels.Count - 1
                Pan = Wall.Elements.Panels.PanelCollection(i)
                PanResp = An.model.Response.WallResponses(Wall.ModelIndex).PanelResponses(i)

                For j = 0 To Nf - 1
                    f(j) = BinRead.GetSingle(fs)
                Next

                ' The Nm values are consumed only to keep the stream aligned on the next panel's
                ' record; only f is passed on.
                For j = 0 To Nm - 1
                    m(j) = BinRead.GetSingle(fs)
                Next

                ' Panels are read in PanelCollection order, which must match both the write order
                ' of the file and the index order of PanelResponses.
                PanResp.AddForceParameters(Pan, f)



            Next

            fs.Close()
        Catch ex As Exception
            ' On any failure the stream is closed, the exception is logged and the user sees the
            ' file name. Responses may be left rewound and only partly filled.
            If fs IsNot Nothing Then fs.Close()
            Logger.Log(ex)
            Call ShowMessage.CustomBoxMsgs("3DOutFile_readfileerr", MsgBoxStyle.Exclamation, "3DMacro", File)
        End Try


    End Sub

    '-----------
    Private Sub GetSLPanS(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim i, j, k As Integer
        Dim fs As FileStream
        Dim Pan As Panel
        Dim PanResp As PanelResponse
        Dim Spr As Spring
        Dim SprResp As SpringResponse
        Dim File As String
        Dim NParam As Integer
        Dim disp, force, param As Single


        ' The same early exits as GetSLPanF apply, and they skip the rewind as well.
        If Wall.Elements.Panels.Count = 0 Then Exit Sub
        If Wall.model.Response.IsSimpleMode(False) Then Exit Sub


        ' The number of extra parameters is not stored in the file. It comes from each spring's
        ' GetNParam, so the model must match the one that wrote the file.
        NParam = 0

        If SegmentStart < 0 Then
            Error 200
        End If


        ' A "Pans" record per step holds, for each panel and each of its two diagonal springs,
        ' disp, force and then GetNParam parameters.
        File = GetFileName(An, Wall, "Pans", SegmentStart)

        ' The rewind happens only when the file exists; otherwise the method does nothing.
        If (SegmentStart < 0) OrElse UtilBase.FileExists(File) Then

            '           Rewind the responses
            For i = 0 To Wall.Elements.Panels.Count - 1
                PanResp = An.model.Response.WallResponses(Wall.ModelIndex).PanelResponses(i)

                For j = 0 To 1 'upper and lower spring
                    ' Spring response index j picks the upper (0) or lower (1) diagonal spring;
                    ' both are rewound to entry 0.
                    SprResp = PanResp.GetSpringResponse(1, j)
                    SprResp.Rewind(0)
                Next
            Next

            'Model Preview
            If SegmentStart < 0 Then
                Exit Sub
            End If

            fs = New FileStream(File, FileMode.Open, FileAccess.Read)

            If (OnlyStep > 0) Then
                ' Records vary in length per spring, so the step size is summed from the model.
                ' For example, 3 panels whose springs have 2 params each give 6 * (2 + 2) = 24
                ' singles, or 96 bytes per step.
                Dim size As Integer = 0
                For i = 0 To Wall.Elements.Panels.Count - 1
                    For j = 0 To 1
                        Spr = Wall.Elements.Panels.PanelCollection(i).GetSpring(Model.SpringType.Diagonal, j)
                        size += (2 + Spr.GetNParam()) 'NParam + disp + force
                    Next j
                Next i
                xSeek(fs, CLng(OnlyStep * size * Len(param)))
            End If

            For i = 0 To Wall.Elements.Panels.Count - 1
                Pan = Wall.Elements.Panels.PanelCollection(i)
                PanResp = An.model.Response.WallResponses(Wall.ModelIndex).PanelResponses(i)

                For j = 0 To 1 'upper and lower spring
                    Spr = Pan.GetSpring(Model.SpringType.Diagonal, j)
                    SprResp = PanResp.GetSpringResponse(1, j)
                    ' Within each spring record, disp comes first and force second, before the
                    ' parameters.
                    disp = BinRead.GetSingle(fs)
                    force = BinRead.GetSingle(fs)
                    NParam = Spr.GetNParam

                    If NParam > 0 Then
                        ' Params is reset for NParam entries before the parameter values of this
                        ' spring are appended.
                        NumericList.SetNumericList(SprResp.Params, "", 0, 0, NParam, False)
                    End If

                    For k = 0 To NParam - 1
                        param = BinRead.GetSingle(fs)

                        SprResp.Params.Add(param)

                    Next


                    ' Displacement and force are stored after Params is filled for this spring.
                    SprResp.AddDisplacementParameters(Spr, disp)
                    SprResp.AddForceParameters(Spr, force)

                    ' For Coulomb springs, the yield and N series are added from the response's
                    ' own GetFyt, GetFyc and GetN. This happens after the step's parameters have
                    ' been appended to Params.
                    If TypeOf SprResp Is SpringResponseCoulomb Then
                        With CType(SprResp, SpringResponseCoulomb)
                            .AddFypParameters(Spr, .GetFyt)
                            .AddFynParameters(Spr, .GetFyc)
                            .AddNParameters(Spr, .GetN)
                        End With
                    End If

                Next
            Next

            ' There is no Try here, so a read error propagates to the caller.
            fs.Close()
        End If

    End Sub

    Private Sub GetSLPanSt(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim i, j As Integer
        Dim fs As FileStream
        Dim Pan As Panel
        Dim PanResp As PanelResponse
        Dim Spr As Spring
        Dim SprResp As SpringResponse
        Dim File As String
        Dim state As Integer
        Dim stateval As Integer

        If Wall.Elements.Panels.Count = 0 Then Exit Sub
        ' IsSimpleMode is asked with True here, unlike the force and spring readers, which pass
        ' False.
        If Wall.model.Response.IsSimpleMode(True) Then Exit Sub
        If SegmentStart < 0 Then
            Error 200
        End If

        ' A "PanSt" record per step is one Integer state code per diagonal spring, two per panel.
        File = GetFileName(An, Wall, "PanSt", SegmentStart)

        If (SegmentStart < 0) OrElse UtilBase.FileExists(File) Then

            'Rewind the responses
            For i = 0 To Wall.Elements.Panels.Count - 1
                PanResp = An.model.Response.WallResponses(Wall.ModelIndex).PanelResponses(i)

                For j = 0 To 1 'upper and lower spring
                    SprResp = PanResp.GetSpringResponse(1, j)
                    ' Only the state series is rewound, so the displacement and force series
                    ' loaded by GetSLPanS are kept.
                    SprResp.RewindStateParameters(0)
                Next
            Next

            fs = New FileStream(File, FileMode.Open, FileAccess.Read)

            If OnlyStep > 0 Then
                ' A step occupies Panels.Count * 2 integers; for example, 8 panels at step 5 give
                ' 5 * 8 * 2 * 4 = 320 bytes skipped.
                xSeek(fs, CLng(OnlyStep * Wall.Elements.Panels.Count * 2 * Len(stateval)))
            End If

            For i = 0 To Wall.Elements.Panels.Count - 1
                Pan = Wall.Elements.Panels.PanelCollection(i)
                PanResp = An.model.Response.WallResponses(Wall.ModelIndex).PanelResponses(i)

                For j = 0 To 1 'upper and lower spring
                    Spr = Pan.GetSpring(Model.SpringType.Diagonal, j)
                    SprResp = PanResp.GetSpringResponse(1, j)

                    state = BinRead.GetInteger(fs)

                    ' The raw integer is handed to AddStateParameters; no range check is made
                    ' here.
                    SprResp.AddStateParameters(Spr, state)
                Next

            Next

            fs.Close()
        End If

    End Sub
    '---------------------------------------------------------------
    Public Sub GetPanelSpringsResponse(ByVal An As Analysis, ByVal Pan0 As Panel, ByVal SegmentStart As Integer, ByRef SpringResponse0 As SpringResponse, ByRef SpringResponse1 As SpringResponse, ByVal Alloc As Boolean, ByVal TotalStepsForAllocation As Integer, Optional ByVal AllWall As Surface = Nothing)

        Dim k, i, j, NFound As Integer
        Dim fs As FileStream
        Dim Pan As Panel
        Dim Spr As Spring
        Dim File As String
        Dim NFiletoRead As Integer = 0
        Dim disp, force, param As Single
        Dim NParam As Integer = 0
        Dim ParamResp0, ParamResp1 As SpringResponse
        Dim PrevNFiletoRead As Integer = 0


        If SegmentStart < 0 Then
            Error 200
        End If

        ' In AllWall mode every panel's own SpringResponse0/1 is filled. Otherwise only the two
        ' ByRef responses for Pan0 are filled, and the other panels' records are read just to move
        ' through the stream.
        Dim Wall As Surface
        If IsNothing(AllWall) Then
            Wall = Pan0.Wall
        Else
            Wall = AllWall
        End If

        File = GetFileName(An, Wall, "Pans", SegmentStart)

        ' The file name is built before this check, but nothing is read or allocated for a wall
        ' without panels.
        If Wall.Elements.Panels.Count = 0 Then Exit Sub
        If (SegmentStart < 0) OrElse UtilBase.FileExists(File) Then
            ' With Alloc, fresh Coulomb responses sized for TotalStepsForAllocation replace any
            ' existing ones, so earlier content is discarded. Without Alloc, the caller's
            ' responses must already exist and are appended to.
            If Alloc Then
                If Not IsNothing(AllWall) Then
                    For k = 0 To AllWall.Elements.Panels.Count - 1
                        Dim Panel As Panel = AllWall.Elements.Panels.PanelCollection(k)

                        ' Each new response gets displacement, force, state and extra series
                        ' allocated from the panel's model, then is rewound so that appending
                        ' starts at entry 0.
                        Panel.SpringResponse0 = New SpringResponseCoulomb(TotalStepsForAllocation)
                        Panel.SpringResponse0.AllocDisplacementParameters(Panel.model)
                        Panel.SpringResponse0.AllocForceParameters(Panel.model)
                        Panel.SpringResponse0.AllocStateParameters(Panel.model)
                        Panel.SpringResponse0.AllocExtraParameters()
                        Panel.SpringResponse0.Rewind(0)

                        Panel.SpringResponse1 = New SpringResponseCoulomb(TotalStepsForAllocation)
                        Panel.SpringResponse1.AllocDisplacementParameters(Panel.model)
                        Panel.SpringResponse1.AllocForceParameters(Panel.model)
                        Panel.SpringResponse1.AllocStateParameters(Panel.model)
                        Panel.SpringResponse1.AllocExtraParameters()
                        Panel.SpringResponse1.Rewind(0)

                    Next
                Else
                    SpringResponse0 = New SpringResponseCoulomb(TotalStepsForAllocation)
                    SpringResponse0.AllocDisplacementParameters(Pan0.model)
                    SpringResponse0.AllocForceParameters(Pan0.model)
                    SpringResponse0.AllocStateParameters(Pan0.model)
                    SpringResponse0.AllocExtraParameters()
                    SpringResponse0.Rewind(0)

                    SpringResponse1 = New SpringResponseCoulomb(TotalStepsForAllocation)
                    SpringResponse1.AllocDisplacementParameters(Pan0.model)
                    SpringResponse1.AllocForceParameters(Pan0.model)
                    SpringResponse1.AllocStateParameters(Pan0.model)
                    SpringResponse1.AllocExtraParameters()
                    SpringResponse1.Rewind(0)
                End If
            End If


            ' Segment files are chained: after each file the next name is derived from the number
            ' of steps read so far in this call.
            Do While (UtilBase.FileExists(File))

                fs = New FileStream(File, FileMode.Open, FileAccess.Read)
                Try
                ' NFound counts the complete steps taken from the current file.
                NFound = 0

                ' One pass of this loop reads one full step: every panel and both springs, in
                ' collection order.
                Do While fs.Position < fs.Length
                    For k = 0 To Wall.Elements.Panels.Count - 1
                        Pan = Wall.Elements.Panels.PanelCollection(k)

                        For j = 0 To 1 'upper and lower spring
                            Spr = Pan.GetSpring(Model.SpringType.Diagonal, j)

                            disp = BinRead.GetSingle(fs)
                            force = BinRead.GetSingle(fs)
                            ' The parameter count comes from the model, as in GetSLPanS, so the
                            ' model and the file must agree on it for every spring.
                            NParam = Spr.GetNParam()

                            If Not IsNothing(AllWall) Then
                                ParamResp0 = Pan.SpringResponse0
                                ParamResp1 = Pan.SpringResponse1
                            ElseIf Pan Is Pan0 Then
                                ParamResp0 = SpringResponse0
                                ParamResp1 = SpringResponse1
                            Else
                                ' A panel other than Pan0 has no target, but its disp, force and
                                ' parameters have still been, or will still be, consumed from the
                                ' stream.
                                ParamResp0 = Nothing
                                ParamResp1 = Nothing
                            End If

                            ' Both responses' Params lists are reset for each spring j. Spring 0
                            ' values then go to ParamResp0 and spring 1 values go to ParamResp1.
                            If NParam > 0 AndAlso Not IsNothing(ParamResp0) Then
                                NumericList.SetNumericList(ParamResp0.Params, "", 0, 0, NParam, False)
                                NumericList.SetNumericList(ParamResp1.Params, "", 0, 0, NParam, False)
                            End If

                            For i = 0 To NParam - 1
                                param = BinRead.GetSingle(fs)
                                If Not IsNothing(ParamResp0) Then
                                    If j = 0 Then
                                        ParamResp0.Params.Add(param)
                                    Else
                                        ParamResp1.Params.Add(param)
                                    End If
                                End If
                            Next

                            ' The disp and force of spring j are appended to the matching response
                            ' of the current panel. For Coulomb responses the Fyp, Fyn and N
                            ' series follow, as in GetSLPanS.
                            If Not IsNothing(AllWall) Then
                                If j = 0 Then
                                    Pan.SpringResponse0.AddDisplacementParameters(Spr, disp)
                                    Pan.SpringResponse0.AddForceParameters(Spr, force)

                                    If TypeOf Pan.SpringResponse0 Is SpringResponseCoulomb Then
                                        With CType(Pan.SpringResponse0, SpringResponseCoulomb)
                                            .AddFypParameters(Spr, .GetFyt)
                                            .AddFynParameters(Spr, .GetFyc)
                                            .AddNParameters(Spr, .GetN)
                                        End With
                                    End If
                                Else
                                    Pan.SpringResponse1.AddDisplacementParameters(Spr, disp)
                                    Pan.SpringResponse1.AddForceParameters(Spr, force)

                                    If TypeOf Pan.SpringResponse1 Is SpringResponseCoulomb Then
                                        With CType(Pan.SpringResponse1, SpringResponseCoulomb)
                                            .AddFypParameters(Spr, .GetFyt)
                                            .AddFynParameters(Spr, .GetFyc)
                                            .AddNParameters(Spr, .GetN)
                                        End With
                                    End If
                                End If
                            Else
                                If Pan Is Pan0 Then
                                    If j = 0 Then
                                        SpringResponse0.AddDisplacementParameters(Spr, disp)
                                        SpringResponse0.AddForceParameters(Spr, force)

                                        If TypeOf SpringResponse0 Is SpringResponseCoulomb Then
                                            With CType(SpringResponse0, SpringResponseCoulomb)
                                                .AddFypParameters(Spr, .GetFyt)
                                                .AddFynParameters(Spr, .GetFyc)
                                                .AddNParameters(Spr, .GetN)
                                            End With
                                        End If
                                    Else
                                        SpringResponse1.AddDisplacementParameters(Spr, disp)
                                        SpringResponse1.AddForceParameters(Spr, force)

                                        If TypeOf SpringResponse1 Is SpringResponseCoulomb Then
                                            With CType(SpringResponse1, SpringResponseCoulomb)
                                                .AddFypParameters(Spr, .GetFyt)
                                                .AddFynParameters(Spr, .GetFyc)
                                                .AddNParameters(Spr, .GetN)
                                            End With
                                        End If
                                    End If
                                End If
                            End If

                        Next

                    Next
                    ' One more complete step has been read from this file.
                    NFound += 1
                    If Not IsNothing(AllWall) Then
                        ' Reading stops once SpringResponse0's Elongation series is full
                        ' (NextEntry = nStep). In AllWall mode Pan is the last panel of the For
                        ' loop, and its fill level is used for all panels.
                        If Pan.SpringResponse0.Elongation.NextEntry = Pan.SpringResponse0.nStep Then Exit Do
                    Else
                        If SpringResponse0.Elongation.NextEntry = SpringResponse0.nStep Then Exit Do
                    End If
                Loop
                Finally
                    ' The stream is closed even when a read throws, and the exception still
                    ' propagates.
                    fs.Close()
                End Try

                ' Example: if the first file yields 40 steps, the next name is built with 40. If a
                ' file yields no steps, the total stops growing and the loop ends.
                NFiletoRead += NFound
                File = GetFileName(An, Wall, "Pans", NFiletoRead)
                If NFiletoRead = PrevNFiletoRead Then Exit Do
                PrevNFiletoRead = NFiletoRead
            Loop
        End If

    End Sub

    Public Sub GetPanelSpringsStatus(ByVal An As Analysis, ByVal Pan0 As Panel, ByVal SegmentStart As Integer, ByRef SpringResponse0 As SpringResponse, ByRef SpringResponse1 As _
                                     SpringResponse, ByVal StartStep As Integer, Optional ByVal AllWall As Surface = Nothing)

        Dim k, j, NFound As Integer
        Dim fs As FileStream
        Dim Pan As Panel
        Dim Spr As Spring

        Dim File As String
        Dim NStep As Integer
        Dim state As Integer
        Dim PrevNFiletoRead As Integer = 0

        ' NStep accumulates the steps taken from earlier files and offsets the write index in
        ' State.data.
        NStep = 0
        If SegmentStart < 0 Then
            Error 200
        End If

        Dim Wall As Surface
        If IsNothing(AllWall) Then
            Wall = Pan0.Wall
        Else
            Wall = AllWall
        End If
        ' The state files use the same chaining rule as GetPanelSpringsResponse, keyed on the
        ' steps read so far.
        File = GetFileName(An, Wall, "PanSt", SegmentStart)

        If Wall.Elements.Panels.Count = 0 Then Exit Sub
        If (SegmentStart < 0) OrElse UtilBase.FileExists(File) Then

            Do While (UtilBase.FileExists(File))

                ' This method has no Try, so a failed read leaves the exception to the caller.
                fs = New FileStream(File, FileMode.Open, FileAccess.Read)
                NFound = 0

                Do While fs.Position < fs.Length

                    For k = 0 To Wall.Elements.Panels.Count - 1

                        Pan = Wall.Elements.Panels.PanelCollection(k)
                        For j = 0 To 1 'upper and lower spring

                            Spr = Pan.GetSpring(Model.SpringType.Diagonal, j)

                            ' One Integer per spring is read and cast to SpringState before being
                            ' stored.
                            state = BinRead.GetInteger(fs)
                            If Not IsNothing(AllWall) Then
                                If j = 0 Then
                                    ' States are written straight into State.data by index rather
                                    ' than appended. With StartStep 10, 40 steps from earlier
                                    ' files and NFound 3, the value lands in data(53).
                                    Pan.SpringResponse0.State.data(NStep + NFound + StartStep) = CType(state, SpringState)
                                Else
                                    Pan.SpringResponse1.State.data(NStep + NFound + StartStep) = CType(state, SpringState)
                                End If
                            Else
                                ' Records of panels other than Pan0 are read and dropped, which
                                ' keeps the stream aligned.
                                If Pan Is Pan0 Then
                                    If j = 0 Then
                                        SpringResponse0.State.data(NStep + NFound + StartStep) = CType(state, SpringState)
                                    Else
                                        SpringResponse1.State.data(NStep + NFound + StartStep) = CType(state, SpringState)
                                    End If
                                End If
                            End If

                        Next

                    Next
                    NFound += 1
                    If Not IsNothing(AllWall) Then

                        ' Checked after each full step: reading stops once the next index to write
                        ' equals nStep of SpringResponse0 (in AllWall mode, that of the last panel
                        ' in the collection).
                        If (NStep + NFound + StartStep) = Pan.SpringResponse0.nStep Then Exit Do

                    Else

                        If (NStep + NFound + StartStep) = SpringResponse0.nStep Then Exit Do

                    End If

                Loop


                fs.Close()
                ' Chaining stops when a file adds no steps or when the next file name does not
                ' exist.
                NStep += NFound
                File = GetFileName(An, Wall, "PanSt", NStep)
                If NStep = PrevNFiletoRead Then Exit Do
                PrevNFiletoRead = NStep

            Loop


        End If


    End Sub

    '---------------------------------------------------------------
    Public Function GetPanelHistory(ByVal An As Analysis, ByVal Panel0 As Panel, ByVal SegmentStart As Integer, ByVal Interfaces As PanelInterfaceInfoCollection, Optional ByVal PanelHistory As PanelHistory = Nothing, Optional ByVal TotalStepsForAllocation As Integer = 0, Optional ByVal StartingStep As Integer = 0, Optional ByVal AllWall As Surface = Nothing, Optional ByVal frmElementResponse As FrmElementResponse = Nothing, Optional ByVal WhatToRead As Byte = &HFF, Optional ByVal DisplacementPhase As Boolean = False, Optional ByVal SingleSegment As Boolean = False) As PanelHistory
        ' LastFound is the total number of steps taken from earlier segment files; NFound counts
        ' steps within the current file.
        Dim i, j, k, LastFound, NFound, BackFound As Integer
        Dim Panel As Panel
        Dim Interface1 As _Interface
        Dim InterfaceIndex As Integer
        Dim filetype_ As String
        Dim SpringsOfTypeList As SpringCollection
        Dim Spr As Spring
        Dim disp, force As Single
        Dim extraparam() As Single
        Dim ParamIndex As Integer
        Dim AllocatePanelHistory As Boolean
        Dim filebytes() As Byte
        Dim position, length As Integer
        Dim CurrentHistory As PanelHistory
        Dim NFiletoRead As Integer
        Dim PanelHistorySpringFound As Boolean
        Dim PanelInterfaceHistorySpringFound As Boolean
        Dim WhatHasBeenRead_ As WhatToReadEnum
        Dim SegmentIndex As Integer
        Dim Wall As Surface

        ' The message is shown only when a single panel is requested.
        If Not IsNothing(Panel0) Then
            Call ShowMessage.ShowMsg(Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg012"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End If

        LastFound = 0
        ' extraparam has slots 0 to 10 and is reused for every spring's extra parameters.
        ReDim extraparam(10)
        NFiletoRead = 0
        SegmentIndex = 0

        If SingleSegment Then
            ' In single-segment mode, SegmentIndex selects which entry of the per-segment "has
            ' been read" flags is checked and updated.
            SegmentIndex = UtilBase.SegmentIndex(SegmentStart, An.NStepsInSegment)
        End If

        ' A single-panel request without a caller history must give a positive
        ' TotalStepsForAllocation. A whole-wall request always allocates, but only for panels that
        ' lack a history.
        If Not IsNothing(Panel0) Then
            If PanelHistory Is Nothing Then
                AllocatePanelHistory = True
                If TotalStepsForAllocation <= 0 Then
                    Error 200
                End If
            Else
                AllocatePanelHistory = False
            End If
        Else
            AllocatePanelHistory = True
        End If
        If SegmentStart < 0 Then
            Error 200
        End If
        If IsNothing(Panel0) Then
            Wall = AllWall
        Else
            Wall = Panel0.Wall
        End If

        If (AllocatePanelHistory) Then
            If (Not IsNothing(Panel0)) Then
                PanelHistory = New PanelHistory(frmElementResponse, TotalStepsForAllocation, Panel0, Interfaces, An)
            Else
                ' Histories already on a panel are kept, so data read in earlier calls stays
                ' available.
                For Each Panel In Wall.Elements.Panels
                    If Panel.erp.PanelHistory Is Nothing Then
                        Panel.erp.PanelHistory = New PanelHistory(frmElementResponse, TotalStepsForAllocation, Panel, Panel.erp.PanelInterfaceInfo, An)
                    End If
                Next
            End If
        End If

        'descide if file reading is needed
        PanelHistorySpringFound = False
        PanelInterfaceHistorySpringFound = False
        ' For each panel, this loop decides whether spring and interface data still need reading.
        ' The decision is recorded in CurrentPanelHistorySpring and
        ' CurrentPanelHistoryInterfaceSpring, and Nothing there means skip.
        For i = 0 To Wall.Elements.Panels.Count - 1
            Panel = Wall.Elements.Panels.PanelCollection(i)
            CurrentHistory = Nothing
            If IsNothing(Panel0) Then
                CurrentHistory = Panel.erp.PanelHistory
            Else
                If Panel Is Panel0 Then
                    CurrentHistory = PanelHistory
                End If
            End If
            If Not IsNothing(CurrentHistory) Then
                If DisplacementPhase Then
                    ' In the displacement phase, SegmentIndex is clamped to the last recorded
                    ' segment. The clamped value persists for later panels and for the HasBeenRead
                    ' calls below.
                    If SegmentIndex >= CurrentHistory.WhatHasBeenReadDispl.Count Then SegmentIndex = CurrentHistory.WhatHasBeenReadDispl.Count - 1
                    WhatHasBeenRead_ = CType(CurrentHistory.WhatHasBeenReadDispl(SegmentIndex), WhatToReadEnum)
                Else
                    WhatHasBeenRead_ = CType(CurrentHistory.WhatHasBeenReadForce(SegmentIndex), WhatToReadEnum)
                End If
                ' Each considered panel gets a fresh PanelResponse, replacing any response from a
                ' previous read.
                Panel.PanelResponse = New PanelResponse(1, Panel)
                ' A set PanelSprings flag for this segment means the data is already in the
                ' history, so the panel is skipped.
                If (WhatHasBeenRead_ And WhatToReadEnum.PanelSprings) <> 0 Then
                    Panel.CurrentPanelHistorySpring = Nothing
                Else
                    Panel.CurrentPanelHistorySpring = CurrentHistory
                    PanelHistorySpringFound = True
                End If
                If (WhatHasBeenRead_ And WhatToReadEnum.PanelInterfaceSprings) <> 0 Then
                    Panel.CurrentPanelHistoryInterfaceSpring = Nothing
                Else
                    Panel.CurrentPanelHistoryInterfaceSpring = CurrentHistory
                    PanelInterfaceHistorySpringFound = True
                End If
            Else
                Panel.CurrentPanelHistorySpring = Nothing
                Panel.CurrentPanelHistoryInterfaceSpring = Nothing
            End If
        Next

        ' The diagonal spring file is read only when bit 32 of WhatToRead is set and at least one
        ' panel still needs it.
        If ((WhatToRead And 32) <> 0) And PanelHistorySpringFound Then
            filetype_ = GetFileName(An, Wall, Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg013"), SegmentStart)
            LastFound = 0
            Do While (UtilBase.FileExists(filetype_))
                ' The whole segment file is loaded into memory and decoded by byte offset with
                ' BitConverter, rather than through a stream.
                filebytes = My.Computer.FileSystem.ReadAllBytes(filetype_)
                position = 0
                length = filebytes.GetUpperBound(0) + 1
                NFound = 0
                ' One pass of this loop reads one step across all panels, and every panel's bytes
                ' must be consumed or skipped.
                Do While position < length
                    For i = 0 To Wall.Elements.Panels.Count - 1
                        Panel = Wall.Elements.Panels.PanelCollection(i)
                        CurrentHistory = Panel.CurrentPanelHistorySpring
                        If Not IsNothing(CurrentHistory) Then
                            For j = 0 To 1 'upper and lower spring

                                Spr = Panel.GetSpring(Model.SpringType.Diagonal, j)
                                ' Per spring, the layout is disp, force, then
                                ' ExtraSingleSpringParameters singles, each 4 bytes.
                                disp = BitConverter.ToSingle(filebytes, position)
                                position += 4
                                force = BitConverter.ToSingle(filebytes, position)
                                position += 4
                                For k = 0 To Panel.ExtraSingleSpringParameters - 1
                                    extraparam(k) = BitConverter.ToSingle(filebytes, position)
                                    position += 4
                                Next
                                If IsNothing(Panel0) Then
                                    ' The history slot is the global step: NFound + LastFound +
                                    ' StartingStep. Interface index -1 marks diagonal,
                                    ' non-interface springs.
                                    CurrentHistory.SetHistory(1, j, disp, force, extraparam, NFound + LastFound + StartingStep, -1)
                                    ' Marking the segment as read makes a later call with the same
                                    ' phase and segment skip this panel.
                                    CurrentHistory.HasBeenRead(_3DOutFile.WhatToReadEnum.PanelSprings, DisplacementPhase, SegmentIndex)
                                Else
                                    If (Panel Is Panel0) Then
                                        PanelHistory.SetHistory(1, j, disp, force, extraparam, NFound + LastFound + StartingStep, -1)
                                        CurrentHistory.HasBeenRead(_3DOutFile.WhatToReadEnum.PanelSprings, DisplacementPhase, SegmentIndex)
                                    End If
                                End If

                            Next
                        Else
                            'we have to move the position nevertheless
                            position += 4 * Panel.TotalSpringParameters
                        End If
                    Next
                    NFound += 1
                    If Not IsNothing(frmElementResponse) Then
                        ' The progress bar advances once per step read.
                        frmElementResponse.IncrementProgressBar()
                    End If
                Loop
                LastFound += NFound
                ' In single-segment mode only the first file is read, and no further files are
                ' chained.
                If SingleSegment Then Exit Do
                filetype_ = GetFileName(An, Wall, Language.GetFromDictionary("_3DOutFile", "_3DOutFile_Msg014"), LastFound)
                ' As in the other readers, a file that adds no steps ends the chain.
                If LastFound = NFiletoRead Then Exit Do
                NFiletoRead = LastFound
            Loop
        End If


        ' The interface spring file is read only when bit 64 of WhatToRead is set and some panel
        ' still needs interface data.
        If ((WhatToRead And 64) <> 0) And PanelInterfaceHistorySpringFound Then

            filetype_ = GetFileName(An, Wall, "IntS", SegmentStart)
            LastFound = 0
            Do While (UtilBase.FileExists(filetype_))
                filebytes = My.Computer.FileSystem.ReadAllBytes(filetype_)
                position = 0
                length = filebytes.GetUpperBound(0) + 1
                NFound = 0
                Do While position < length
                    ' Only the whole-wall mode is handled; a single panel request raises Error 200
                    ' below.
                    If IsNothing(Panel0) Then
                        ' For each interface, this collects the panels whose PanelInterfaceInfo
                        ' refers to it. It stores on each panel its index of that interface, which
                        ' SetHistory receives later.
                        Dim PanelCollectionOfType As New PanelCollection
                        For i = 0 To Wall.Elements.Interfaces.Count - 1
                            Interface1 = Wall.Elements.Interfaces.InterfaceCollection(i)
                            PanelCollectionOfType.Clear()
                            For Each Panel In Wall.Elements.Panels
                                j = Panel.erp.PanelInterfaceInfo.FindInterface(Interface1)
                                If j > -1 Then
                                    Panel.InterfaceIndex = j
                                    PanelCollectionOfType.Add(Panel)
                                End If
                            Next
                            'ATTENZIONE disp e force devono essere letti 13 volte,
                            'per avence uno per tipo di interfaccia OJO OJO
                            For k = 1 To 13
                                SpringsOfTypeList = Interface1.GetSpringsOfType(k)
                                If Not IsNothing(SpringsOfTypeList) Then
                                    For j = 0 To SpringsOfTypeList.Count - 1
                                        ' For types 2, 3, 7 and 10 the file lists springs in
                                        ' reverse. With 4 springs, j = 0 maps to collection index
                                        ' 3 and j = 3 maps to index 0.
                                        If k = 2 Or k = 7 Or k = 3 Or k = 10 Then
                                            BackFound = SpringsOfTypeList.Count - 1 - j
                                        Else
                                            BackFound = j
                                        End If
                                        Spr = SpringsOfTypeList.SpringCollection(BackFound)
                                        disp = BitConverter.ToSingle(filebytes, position)
                                        position += 4
                                        force = BitConverter.ToSingle(filebytes, position)

                                        position += 4
                                        ' Here the extra parameter count is per spring
                                        ' (GetNParam), unlike the panel section, which uses the
                                        ' panel's ExtraSingleSpringParameters.
                                        For ParamIndex = 0 To Spr.GetNParam - 1 'param
                                            extraparam(ParamIndex) = BitConverter.ToSingle(filebytes, position)
                                            position += 4
                                        Next
                                        ' The same values are written into the history of every
                                        ' panel sharing this interface, through erp.PanelHistory,
                                        ' whatever CurrentPanelHistoryInterfaceSpring holds.
                                        For Each Panel In PanelCollectionOfType
                                            InterfaceIndex = Panel.InterfaceIndex
                                            Panel.erp.PanelHistory.SetHistory(k, BackFound, disp, force, extraparam, NFound + LastFound + StartingStep, InterfaceIndex)

                                            Panel.erp.PanelHistory.HasBeenRead(_3DOutFile.WhatToReadEnum.PanelInterfaceSprings, DisplacementPhase, SegmentIndex)

                                        Next
                                    Next

                                End If
                            Next
                        Next

                        ' The counter is placed after all interfaces, so one loop pass is one
                        ' step.
                        NFound += 1
                        If Not IsNothing(frmElementResponse) Then
                            frmElementResponse.IncrementProgressBar()
                        End If
                    Else
                        'never used this option
                        Error 200
                    End If


                Loop
                LastFound += NFound
                If SingleSegment Then Exit Do
                filetype_ = GetFileName(An, Wall, "IntS", LastFound)
                If LastFound = NFiletoRead Then Exit Do
                NFiletoRead = LastFound
            Loop
        End If


        ' In whole-wall mode the histories live on each panel's erp, and the returned value is
        ' just the PanelHistory argument.
        Return PanelHistory

    End Function

    '---------------------------------------------------------------
    Private Sub GetSLQuaD(ByVal An As Analysis, ByVal Wall As Surface, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean)

        Dim i, j As Integer
        Dim fs As FileStream
        Dim Qua As Quad
        Dim QuaResp As QuadResponse
        Dim File As String
        Dim Ndisp As Integer
        Dim disp(), val As Single


        ' Each quad record is 7 displacement singles per step.
        Ndisp = 7
        ReDim disp(6)

        If SegmentStart < 0 Then
            Error 200
        End If

        File = GetFileName(An, Wall, "QuaD", SegmentStart)

        ' A wall without quads is left alone, with no rewind and no read.
        If Wall.Elements.Quads.Count = 0 Then Exit Sub

        If (SegmentStart < 0) OrElse UtilBase.FileExists(File) Then
            '           Rewind the responses
            For i = 0 To Wall.Elements.Quads.Count - 1
                QuaResp = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i)
                ' Displacement parameters are rewound to entry 0 so that the single loaded step
                ' becomes the first entry.
                QuaResp.RewindDisplacementParameters(0)
            Next

            fs = New FileStream(File, FileMode.Open, FileAccess.Read)

            If (OnlyStep > 0) Then
                ' For example, 5 quads at step 2 give 2 * 5 * 7 * 4 = 280 bytes skipped.
                xSeek(fs, OnlyStep * Wall.Elements.Quads.Count * Ndisp * Len(val))
            End If

            For i = 0 To Wall.Elements.Quads.Count - 1
                Qua = Wall.Elements.Quads.QuadCollection(i)
                QuaResp = An.model.Response.WallResponses(Wall.ModelIndex).QuadResponses(i)

                For j = 0 To Ndisp - 1
                    disp(j) = BinRead.GetSingle(fs)
                Next

                ' Quads are read in QuadCollection order, which must match the index order of
                ' QuadResponses.
                QuaResp.AddDisplacementParameters(Qua, disp)

            Next

            fs.Close()
        End If

    End Sub

End Module
