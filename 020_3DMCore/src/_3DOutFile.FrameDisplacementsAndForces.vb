' Loads per-frame displacement and force results for one wall into each frame's FrameResponse. It
' reads them from the binary step files of an analysis, with one file per segment of steps.
' GetSLFrmD reads the "FrmD" displacement files and GetSLFrmF reads the "FrmF" force files, and
' both work the same way: clear the stored results, open the file that GetFileName names for the
' segment start, optionally skip whole steps, then read each step frame by frame in collection
' order. The first step read is added and every later one is merged with the envelope calls, so in
' envelope mode the frames end up holding the envelope across consecutive segment files. The file
' layout must match the frame order and the counts that NParam reports.
Imports System.IO
Imports BaseLyr
Imports ReportBase
Imports ThemeManagementUI.ShowMessage

Partial Public Module _3DOutFile
#Region "Non exported globals"
#End Region

    ''' <summary>
    ''' Reads one step of frame displacements, or with Envelope the envelope of many steps.
    ''' SegmentStart picks the file, OnlyStep is a step offset inside it, and UntilStep caps the
    ''' total steps read. AfterExecution is not read here.
    ''' </summary>
    Private Sub GetSLFrmD(An As Analysis, Wall As Surface, ByVal Frames As FrameCollection, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean, Optional ByVal Envelope As Boolean = False, Optional ByVal UntilStep As Integer = -1)
        Dim ii As Integer, stepsRead As Integer, I1 As Integer, i2 As Integer, I3 As Integer
        Dim AS1 As Single
        Dim FileName As String, ff As Integer, iFrame As Integer, ElemNo As Integer
        Dim StreamR As FileStream
        Dim Frame As Frame
        Dim FrameResponse As FrameResponse
        Dim Behaviour As Integer
        ' Buffers for one frame's values in one step; NParam counts above 21 raise an index error
        ' that the Catch below logs.
        Dim Fld(0 To 20) As Single, P(0 To 20) As Single
        Dim Fli(0 To 20) As Single

        ' Raised before the Try, so a negative segment reaches the caller as a runtime error
        ' instead of being logged.
        If SegmentStart < 0 Then Error 200
        ' With no collection given, all frames of the wall come from GetFrames(True).
        If Frames Is Nothing Then Frames = Wall.GetFrames(True)

        FileName = GetFileName(An, Wall, "FrmD", SegmentStart)
        If Frames.Count = 0 Then Exit Sub
        Try
            If SegmentStart >= 0 Then
                ' A missing file exits before the rewind, so whatever the frames already held is
                ' kept.
                If Not UtilBase.FileExists(FileName) Then Exit Sub
            End If

            'Rewind Storage
            For iFrame = 0 To Frames.Count - 1
                Frame = Frames(iFrame)
                FrameResponse = Frame.FrameResponse
                ' Both the external and the internal displacement stores go back to position 0, so
                ' the Add calls below start from empty storage.
                FrameResponse.RewindExternalDisplacements(0)
                FrameResponse.RewindInternalDisplacements(0)
            Next
            If SegmentStart < 0 Then Exit Sub

            StreamR = New FileStream(FileName, FileMode.Open, FileAccess.Read)

            ' A step record is every frame's block in collection order, and this sums the block
            ' sizes in Singles. For two frames with I1=2, i2=4, I3=2 and nSegment=3, a block is
            ' 2+4+2*2=10, a step is 20 Singles, and OnlyStep=3 seeks 3*20*4=240 bytes, since Len
            ' of a Single is 4.
            If OnlyStep > 0 Then
                ii = 0
                For iFrame = 0 To Frames.Count - 1
                    Frame = Frames(iFrame)
                    Frame.NParam(I1, i2, I3)
                    ii = ii + (I1 + i2 + I3 * (Frame.nSegment - 1))
                Next
                xSeek(StreamR, OnlyStep * ii * Len(AS1))
            End If
            stepsRead = 0
            ' A negative UntilStep means no cap other than the analysis step count.
            If UntilStep < 0 Then UntilStep = An.nStep
            Do
                ElemNo = 0
                ' With Envelope, up to NStepsInSegment steps come from the current file, and
                ' stepsRead caps the running total at UntilStep. Without Envelope the body runs
                ' exactly once, reading the step at the current position.
                Do While (Envelope And ElemNo < An.NStepsInSegment And stepsRead < UntilStep) Or (Not Envelope And ElemNo = 0)
                    For iFrame = 0 To Frames.Count - 1
                        Frame = Frames(iFrame)
                        FrameResponse = Frame.FrameResponse
                        Frame.NParam(I1, i2, I3)
                        Behaviour = Frame.GetBehaviour
                        ' The block layout depends on the behaviour code; codes other than 1, 2
                        ' and 3 consume no bytes.
                        Select Case Behaviour
                            ' Behaviour 1 holds only I1 axial values followed by i2 flexural
                            ' values.
                            Case 1
                                For ff = 0 To I1 - 1
                                    Fld(ff) = BinRead.GetSingle(StreamR)
                                Next
                                ' stepsRead is not reset between files, so only the very first
                                ' step read is stored with Add. Every later step, in this file or
                                ' the next ones, is merged in with Envelope.
                                If stepsRead = 0 Then
                                    FrameResponse.AddAxialParameters(I1, Fld)
                                Else
                                    FrameResponse.EnvelopeAxialParameters(I1, Fld)
                                End If
                                For ff = 0 To i2 - 1
                                    P(ff) = BinRead.GetSingle(StreamR)
                                Next
                                If stepsRead = 0 Then
                                    FrameResponse.AddFlexParameters(i2, P, Behaviour)
                                Else
                                    FrameResponse.EnvelopeFlexParameters(i2, P, Behaviour)
                                End If
                            ' Behaviours 2 and 3 follow the end values with values at the internal
                            ' points.
                            Case 2, 3
                                For ff = 0 To I1 - 1
                                    Fld(ff) = BinRead.GetSingle(StreamR)
                                Next
                                If stepsRead = 0 Then
                                    FrameResponse.AddAxialParameters(I1, Fld)
                                Else
                                    FrameResponse.EnvelopeAxialParameters(I1, Fld)
                                End If
                                For ff = 0 To i2 - 1
                                    P(ff) = BinRead.GetSingle(StreamR)
                                Next
                                If stepsRead = 0 Then
                                    FrameResponse.AddFlexParameters(i2, P, Behaviour)
                                Else
                                    FrameResponse.EnvelopeFlexParameters(i2, P, Behaviour)
                                End If
                                ' One pair of XY-plane values for each of the nSegment - 1
                                ' internal points. ii is reused as the point index, because its
                                ' step-size value was only needed for the seek.
                                For ii = 0 To Frame.nSegment - 2
                                    For ff = 0 To 1
                                        Fli(ff) = BinRead.GetSingle(StreamR)
                                    Next
                                    If stepsRead = 0 Then
                                        FrameResponse.AddInternalParameters(FramePlaneEnum.XYPlane, Fli, ii)
                                    Else
                                        FrameResponse.EnvelopeInternalParameters(FramePlaneEnum.XYPlane, Fli, ii)
                                    End If
                                Next
                                ' A second run of pairs, for the XZ plane, is present only when I3
                                ' exceeds 2.
                                If I3 > 2 Then
                                    For ii = 0 To Frame.nSegment - 2
                                        For ff = 0 To 1
                                            Fli(ff) = BinRead.GetSingle(StreamR)
                                        Next
                                        If stepsRead = 0 Then
                                            FrameResponse.AddInternalParameters(FramePlaneEnum.XZPlane, Fli, ii)
                                        Else
                                            FrameResponse.EnvelopeInternalParameters(FramePlaneEnum.XZPlane, Fli, ii)
                                        End If
                                    Next
                                End If
                        End Select
                    Next
                    ElemNo = ElemNo + 1
                    ' Counts whole steps across all frames and, since it is never reset, across
                    ' files too.
                    stepsRead = stepsRead + 1
                Loop
                StreamR.Close()
                ' Single-step mode reads only the file for the given SegmentStart.
                If Not Envelope Then Exit Do
                ' The next file starts NStepsInSegment steps later; with 10-step segments a start
                ' of 0 moves to 10, then 20. Chaining ends at the first missing file.
                SegmentStart = SegmentStart + An.NStepsInSegment
                FileName = GetFileName(An, Wall, "FrmD", SegmentStart)
                If My.Computer.FileSystem.FileExists(FileName) Then
                    StreamR = New FileStream(FileName, FileMode.Open, FileAccess.Read)
                Else : Exit Do
                End If
            Loop
        Catch ex As Exception
            ' A read can fail with the stream still open; it is closed, the error is logged, and a
            ' message with the stack trace and the file name is shown.
            If StreamR IsNot Nothing Then StreamR.Close()
            Logger.Log(ex)
            ShowMsg(ex.StackTrace & "Errore nella lettura del file " & FileName, vbExclamation, "3DMacro")
        End Try

    End Sub

    ''' <summary>
    ''' Reads frame forces from the "FrmF" files with the same stepping, seeking and envelope
    ''' scheme. It returns at once when Response.IsSimpleMode, given IgnoreSimplemode, reports true.
    ''' </summary>
    Private Sub GetSLFrmF(An As Analysis, Wall As Surface, ByVal Frames As FrameCollection, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal AfterExecution As Boolean, Optional ByVal Envelope As Boolean = False, Optional ByVal UntilStep As Integer = -1, Optional ByVal IgnoreSimplemode As Boolean = False)
        If Wall.model.Response.IsSimpleMode(IgnoreSimplemode) Then Exit Sub
        Dim ii As Integer, stepsRead As Integer, I1 As Integer, i2 As Integer, I3 As Integer
        Dim AS1 As Single
        Dim FileName As String, ff As Integer, iFrame As Integer, ElemNo As Integer
        Dim StreamR As FileStream
        Dim Frame As Frame
        Dim FrameResponse As FrameResponse
        Dim Fld(0 To 20) As Single, P(0 To 20) As Single
        Dim Fli(0 To 20) As Single
        If Frames Is Nothing Then Frames = Wall.GetFrames(True)

        If SegmentStart < 0 Then Error 200
        FileName = GetFileName(An, Wall, "FrmF", SegmentStart)
        If Frames.Count = 0 Then Exit Sub
        Try
            If SegmentStart >= 0 Then
                If Not UtilBase.FileExists(FileName) Then Exit Sub
            End If

            'Rewind Storage
            For iFrame = 0 To Frames.Count - 1
                Frame = Frames(iFrame)
                FrameResponse = Frame.FrameResponse
                ' Only the external force store is rewound before reading.
                FrameResponse.RewindExternalForces(0)
            Next

            StreamR = New FileStream(FileName, FileMode.Open, FileAccess.Read)

            If OnlyStep > 0 Then
                ii = 0
                For iFrame = 0 To Frames.Count - 1
                    Frame = Frames(iFrame)
                    Frame.NParam(I1, i2, I3)
                    ' The step size equals what the loop below reads per frame: I1, plus i2, plus
                    ' I3 for each internal point.
                    ii = ii + (I1 + i2 + I3 * (Frame.nSegment - 1))
                Next
                xSeek(StreamR, OnlyStep * ii * Len(AS1))
            End If
            stepsRead = 0
            If UntilStep < 0 Then UntilStep = An.nStep
            Do
                ElemNo = 0
                ' The same loop rule as the displacement reader: many steps per file with
                ' Envelope, exactly one without.
                Do While (Envelope And ElemNo < An.NStepsInSegment And stepsRead < UntilStep) Or (Not Envelope And ElemNo = 0)
                    For iFrame = 0 To Frames.Count - 1
                        Frame = Frames(iFrame)
                        FrameResponse = Frame.FrameResponse
                        Frame.NParam(I1, i2, I3)
                        ' Unlike displacements, the force block has no behaviour switch, so every
                        ' frame contributes axial, flexural and internal-point values.
                        For ff = 0 To I1 - 1
                            Fld(ff) = BinRead.GetSingle(StreamR)
                        Next
                        ' The first step overall is added and all later steps, including those
                        ' from later files, are enveloped.
                        If stepsRead = 0 Then
                            FrameResponse.AddAxialForceParameters(I1, Fld)
                        Else
                            FrameResponse.EnvelopeAxialForceParameters(I1, Fld)
                        End If
                        For ff = 0 To i2 - 1
                            P(ff) = BinRead.GetSingle(StreamR)
                        Next

                        If stepsRead = 0 Then
                            FrameResponse.AddFlexForceParameters(i2, P)
                        Else
                            FrameResponse.EnvelopeFlexForceParameters(i2, P)
                        End If

                        ' For nSegment=3 and I3=2 this reads two groups of 2 values, for internal
                        ' points 0 and 1.
                        For ii = 0 To Frame.nSegment - 2
                            For ff = 0 To I3 - 1
                                Fli(ff) = BinRead.GetSingle(StreamR)
                            Next
                            If stepsRead = 0 Then
                                FrameResponse.AddInternalForceParameters(I3, Fli, ii)
                            Else
                                FrameResponse.EnvelopeInternalForceParameters(I3, Fli, ii)
                            End If
                        Next
                    Next
                    ElemNo = ElemNo + 1
                    stepsRead = stepsRead + 1
                Loop
                StreamR.Close()
                If Not Envelope Then Exit Do
                SegmentStart = SegmentStart + An.NStepsInSegment
                FileName = GetFileName(An, Wall, "FrmF", SegmentStart)
                If My.Computer.FileSystem.FileExists(FileName) Then
                    StreamR = New FileStream(FileName, FileMode.Open, FileAccess.Read)
                Else : Exit Do
                End If
            Loop
        Catch ex As Exception
            ' Errors here are only logged; no message is shown.
            If StreamR IsNot Nothing Then StreamR.Close()
            Logger.Log(ex)
        End Try

    End Sub
End Module
