' Reads per-frame result histories of an analysis from binary step files written per wall and per
' segment, and loads shear and ductility values for single steps. GetFrameHistory first decides,
' frame by frame, which FrameHistory receives data. It gives each routed frame a fresh
' FrameResponse and, from the segment's WhatHasBeenRead flags, marks which result kinds still need
' reading. It then walks the displacement, force, shear, spring and spring-status files in that
' order; each file holds whole steps, and each step holds one block of 4-byte values per frame in
' collection order. GetSLFrmV fills or envelopes shear values in each frame's FrameResponse. The
' public GetSLFrmDuct maps a combined force-then-displacement step onto an analysis and segment,
' and the private overload seeks to that step in the ductility file. The per-frame
' CurrentFrameHistory* pointers and GlobalToCatch set in the first pass are shared state for the
' reading loops, so that pass must run before any file is read.
Imports BaseLyr
Imports BaseLyr.UtilBase
Imports BaseLyr.BinRead
Imports System.IO
Imports Res3dm.UtilResources
Imports Microsoft.VisualBasic.FileIO
Imports System.Linq

Partial Public Module _3DOutFile

  '   -------------------- Frame Results -------------------

  ''' <summary>
  ''' Gets one or more Frame results
  ''' </summary>
  ''' <param name="An">Current analysis</param>
  ''' <param name="Frame0">Pointer to a frame. If null, all frames in the analysis will be processed</param>
  ''' <param name="SegmentStart">Index of the first segment to be processed</param>
  ''' <param name="FrameHistory">Pointer to the Frame history object that will be used (and updated) to store results</param>
  ''' <param name="TotalStepsForAllocation">Number of storable steps</param>
  ''' <param name="StartingStep">Starting step</param>
  ''' <param name="OnlyForChecker">Used by the checker for memory analysis</param>
  ''' <param name="AllWall">Wall that will contain the Frames where the response(s) will be read</param>
  ''' <param name="OnlyGlobalInWall">If nonzero, only THIS frames that are included in the wall will be read (needed for optimization)</param>
  ''' <param name="SingleSegment">Is true if only one segment must be read from the file.</param>
  ''' <remarks> Local variables:
  ''' nn    : index of frame
  ''' i     : index of parameters
  ''' NPar  : number of parameters
  ''' ic    : counter of previous steps read</remarks>
  Public Function GetFrameHistory(
    ByVal An As Analysis,
    ByVal Frame0 As Frame,
    ByVal SegmentStart As Integer,
    Optional ByVal FrameHistory As FrameHistory = Nothing,
    Optional ByVal TotalStepsForAllocation As Integer = 0,
    Optional ByVal StartingStep As Integer = 0,
    Optional ByVal OnlyForChecker As Boolean = False,
    Optional ByVal AllWall As Surface = Nothing,
    Optional ByVal frmElementResponse As frmElementResponse = Nothing,
    Optional ByVal OnlyGlobalInWall As Surface = Nothing,
    Optional ByVal WhatToRead As Byte = 255,
    Optional ByVal DisplacementPhase As Boolean = False,
    Optional ByVal SingleSegment As Boolean = False) _
          As FrameHistory

    Dim nn As Integer
    Dim i As Integer
    Dim ns As Integer
    Dim ic As Integer = 0
    Dim Model As Model = An.model
    Dim ns3 As Integer          'number of position in the separatelly written file 
    Dim NPar As Integer
    Dim Frame As Frame
    Dim FRes As FrameResponse
    Dim SpCol As SpringCollection
    Dim IInt As Integer
    Dim nAxialPar As Integer
    Dim nFlexPar As Integer


    ' These fixed buffers hold 21 values each (indexes 0 to 20), so every per-frame axial,
    ' flexural and spring parameter count read into them must stay at 21 or below.
    Dim UParam(20) As Single
    Dim ULoc(20) As Single
    Dim Ut(20) As Single
    Dim SpringForce As Single
    Dim SpringDisplacement As Single
    Dim U(20) As Single

    ' Variables for setting limit of while loop 
    Dim ic_temp As Integer = 0
    ' icold keeps the step count reached after the previous file; if reading a file leaves ic
    ' unchanged, the file loop stops instead of reopening the same name forever.
    Dim icold As Integer = 0
    Dim contents() As Byte
    Dim nc As Integer
    Dim nb As Integer
    ' InQDuct holds the whole FrmQ file, nDuct is its length in bytes and nbDuct its read offset,
    ' which runs across all steps of the file and is reset only when a new file is loaded.
    Dim InQDuct() As Byte, nDuct As Integer, nbDuct As Integer

    Dim NOfSteps As Integer
    Dim SegIdx As Integer = 0
    ' Bit flags for one segment telling which result kinds this history already holds; a set bit
    ' makes the matching phase skip the frame.
    Dim WhatHasBeenRead As WhatToReadEnum

    Dim FrameCheck As Boolean
    Dim CurrentFrameHistory As FrameHistory

    If SingleSegment Then
      ' Only a single-segment read computes a segment slot; otherwise SegIdx stays 0, so flags are
      ' checked and recorded against the first slot.
      SegIdx = SegmentIndex(SegmentStart, An.NStepsInSegment)
    End If

    ' This order (axial, then the two flexural types) is the order in which each frame's spring
    ' blocks appear in the spring and spring-status files, so both reading loops walk it the same
    ' way.
    Dim SpringType() As Model.SpringType = {Model.SpringType.FrameAxial, Model.SpringType.FrameFlex1, Model.SpringType.FrameFlex2}

    ' Restricting to one wall's frames disables the single-frame and explicit-wall paths, and the
    ' first wall of the model becomes the source of the file names.
    If OnlyGlobalInWall IsNot Nothing Then
      Frame0 = Nothing
      AllWall = Nothing
    End If

    ' A new history is created whenever a single frame is asked for, replacing any passed
    ' FrameHistory; for all frames, allocation happens only when no FrameHistory was passed.
    Dim DefaultAlloc As Boolean = If(Frame0 Is Nothing, If(FrameHistory Is Nothing, True, False), True)

    ' If SegmentStart is negative everything will be overwritten so no need to read something
    If SegmentStart < 0 Then
      ' The legacy Error statement raises a run-time error with this number, so a negative
      ' SegmentStart never reaches the file-name or reading code below.
      Error 200
    End If

    ' Deals with the possibility to only read one wall
    '-----------------------------------------------------------------
    ' Taking the names
    Dim Wall As Surface = If(OnlyGlobalInWall Is Nothing, If(Frame0 Is Nothing, AllWall, Frame0.Wall), Model.Elements.Walls.WallCollection(0))
    ' Every step block in the files lists frames in this collection's order, so every pass below
    ' iterates the same collection by index.
    Dim Frames As FrameCollection = Wall.GetFrames(True)
    '-----------------------------------------------------------------

    ' Allocating the FrameHistory objects (one per Frame)
    If DefaultAlloc Then
      If Frame0 Is Nothing Then
        For Each Frame In Frames
          If OnlyGlobalInWall Is Nothing OrElse Frame.BelongsToWall(OnlyGlobalInWall) Then
            ' Existing histories are kept, so repeated calls write into the same object; frames
            ' without erf get no history and are skipped when reading.
            If Frame.erf IsNot Nothing AndAlso Frame.erf.FrameHistory Is Nothing Then
              Frame.erf.FrameHistory = New FrameHistory(frmElementResponse, TotalStepsForAllocation, Frame, An)
            End If
          End If
        Next
      Else
        ' This new object is the one returned at the end, and only Frame0 is routed to it.
        FrameHistory = New _3DMCore.FrameHistory(frmElementResponse, TotalStepsForAllocation, Frame0, An)
      End If
    End If

    Dim DisplacementReadForAnalysis As Boolean = False
    Dim ForceReadForAnalysis As Boolean = False
    Dim ShearReadForAnalysis As Boolean = False
    Dim SpringReadForAnalysis As Boolean = False
    Dim SpringStatusReadForAnalysis As Boolean = False

    ' First pass: route each frame and decide, per result kind, whether it still needs reading.
    For nn = 0 To Frames.Count - 1
      Frame = Frames.FrameCollection(nn)

      FrameCheck = False
      If OnlyGlobalInWall IsNot Nothing Then
        FrameCheck = Frame.BelongsToWall(OnlyGlobalInWall)
      End If

      CurrentFrameHistory = Nothing

      ' Routing rule: a frame in the filtered wall, or any frame when neither filter nor Frame0 is
      ' given, uses its own erf history; otherwise only Frame0 uses the passed or new history.
      If FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing) Then
        If Frame.erf IsNot Nothing Then
          CurrentFrameHistory = Frame.erf.FrameHistory
        End If
      ElseIf Frame Is Frame0 Then
        CurrentFrameHistory = FrameHistory
      End If

      If CurrentFrameHistory IsNot Nothing Then
        '------------------------------
        'Verify if it has been read for this specific phase
        If DisplacementPhase Then
          ' The displacement slot index is clamped to the last existing slot; the clamped SegIdx
          ' persists for later frames and for the flags recorded while reading.
          If SegIdx >= CurrentFrameHistory.WhatHasBeenReadDispl.Count Then
            SegIdx = CurrentFrameHistory.WhatHasBeenReadDispl.Count - 1
          End If
          WhatHasBeenRead = CurrentFrameHistory.WhatHasBeenReadDispl(SegIdx)
        Else
          WhatHasBeenRead = CurrentFrameHistory.WhatHasBeenReadForce(SegIdx)
        End If
        '------------------------------
      End If


      If CurrentFrameHistory IsNot Nothing Then
        ' Each routed frame gets a fresh response, with one internal block per inner joint
        ' (nSegment - 1) and nSegment + 1 shear slots, so values from earlier calls do not carry
        ' over.
        Frame.FrameResponse = New FrameResponse(1, Frame.nSegment, Frame)
        Frame.FrameResponse.Alloc(FrameResponseParameterGroupId.External, 0)
        Frame.FrameResponse.Alloc(FrameResponseParameterGroupId.ExternalForces, 0)
        For ns = 0 To Frame.nSegment - 2
          Frame.FrameResponse.Alloc(FrameResponseParameterGroupId.Internal, ns)
        Next
        For IInt = 0 To Frame.nSegment
          Frame.FrameResponse.Alloc(FrameResponseParameterGroupId.Shear, IInt)
        Next


        ' A set bit means the kind is already stored, so the pointer is cleared and the reader
        ' only skips this frame's bytes; for example, flags FrameDisplacements Or FrameForces
        ' leave only shear, springs and status to read.
        If (WhatHasBeenRead And WhatToReadEnum.FrameDisplacements) Then
          Frame.CurrentFrameHistoryDispl = Nothing
        Else
          Frame.CurrentFrameHistoryDispl = CurrentFrameHistory
          DisplacementReadForAnalysis = True
        End If

        If (WhatHasBeenRead And WhatToReadEnum.FrameForces) Then
          Frame.CurrentFrameHistoryForce = Nothing
        Else
          Frame.CurrentFrameHistoryForce = CurrentFrameHistory
          ForceReadForAnalysis = True
        End If

        If (WhatHasBeenRead And WhatToReadEnum.FrameShear) Then
          Frame.CurrentFrameHistoryShear = Nothing
        Else
          Frame.CurrentFrameHistoryShear = CurrentFrameHistory
          ShearReadForAnalysis = True
        End If
        If (WhatHasBeenRead And WhatToReadEnum.FrameSprings) Then
          Frame.CurrentFrameHistorySpring = Nothing
        Else
          Frame.CurrentFrameHistorySpring = CurrentFrameHistory
          SpringReadForAnalysis = True
        End If

        If (WhatHasBeenRead And WhatToReadEnum.FrameSpringsStatus) Then
          Frame.CurrentFrameHistorySpringStatus = Nothing
        Else
          Frame.CurrentFrameHistorySpringStatus = CurrentFrameHistory
          SpringStatusReadForAnalysis = True
        End If
      Else
        ' Unrouted frames get every pointer cleared, so all reading loops advance past their bytes
        ' without storing anything.
        Frame.CurrentFrameHistoryDispl = Nothing
        Frame.CurrentFrameHistoryForce = Nothing
        Frame.CurrentFrameHistoryShear = Nothing
        Frame.CurrentFrameHistorySpring = Nothing
        Frame.CurrentFrameHistorySpringStatus = Nothing
      End If

      ' Wall membership is cached on the frame because the reading loops test GlobalToCatch
      ' instead of calling BelongsToWall again.
      Frame.GlobalToCatch = FrameCheck

    Next


    ' ***********************************************************************************
    '                Now processing
    ' -----------------------------------------------------------------------------------

    Dim FileName As String

    '------------------------(only for displacement phase)---------------------------
    If WhatToRead And WhatToReadEnum.FrameDisplacements Then
      ' At least one frame must still need displacements; checker-only calls read no displacement
      ' file.
      If DisplacementReadForAnalysis AndAlso Not OnlyForChecker Then
        ' The first file is named by SegmentStart; later ones are named by ic, the number of steps
        ' read so far in this phase (for example, after a first file of 50 steps the next name
        ' uses 50).
        FileName = GetFileName(An, Wall, "FrmD", SegmentStart)
        Do While FileExists(FileName)

          contents = My.Computer.FileSystem.ReadAllBytes(FileName)
          ' Byte count of the file; the step loop below runs until the offset reaches it, so a
          ' file must hold whole step blocks.
          nc = contents.GetUpperBound(0) + 1
          ic_temp = 0
          nb = 0

          ' Moving every step
          While ic_temp < nc
            ' Moving every frame
            For nn = 0 To Frames.Count - 1
              ' Per step, each frame's displacement block is its axial values, its flexural
              ' values, then nSegment - 1 pairs for the XY plane and, when InternalParameters
              ' exceeds 2, another nSegment - 1 pairs for the XZ plane.
              Frame = Frames.FrameCollection(nn)
              FrameCheck = Frame.GlobalToCatch
              CurrentFrameHistory = Frame.CurrentFrameHistoryDispl
              If CurrentFrameHistory IsNot Nothing Then
                FRes = Frame.FrameResponse
              End If
              If CurrentFrameHistory IsNot Nothing Then
                ' Reading displacements
                For i = 0 To Frame.AxialParameters - 1
                  ULoc(i) = BitConverter.ToSingle(contents, ic_temp)
                  ic_temp += 4
                Next
                For i = 0 To Frame.FlexParameters - 1
                  U(i) = BitConverter.ToSingle(contents, ic_temp)
                  ic_temp += 4
                Next
                For IInt = 0 To Frame.nSegment - 2
                  For i = 0 To 1
                    Ut(i) = BitConverter.ToSingle(contents, ic_temp)
                    ic_temp += 4
                  Next
                  If CurrentFrameHistory IsNot Nothing Then
                    FRes.SetInternalParameters(FramePlaneEnum.XYPlane, Ut, IInt, 0)
                  End If
                Next IInt
                If Frame.InternalParameters > 2 Then   ' reads additional parameters when there are more than 2
                  For IInt = 0 To Frame.nSegment - 2
                    For i = 0 To 1
                      Ut(i) = BitConverter.ToSingle(contents, ic_temp)
                      ic_temp += 4
                    Next
                    If CurrentFrameHistory IsNot Nothing Then
                      FRes.SetInternalParameters(FramePlaneEnum.XZPlane, Ut, IInt, 0)
                    End If
                  Next IInt
                End If
                ' Global step index is ic + nb + StartingStep; for example, StartingStep 100, a
                ' second file after 50 steps and the third step in it give 152.
                If FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing) Then
                  FRes.SetAxialParameters(Frame.AxialParameters, ULoc, 0)
                  FRes.SetFlexParameters(Frame.FlexParameters, U, 0)
                  ' The read flag is raised only when SetHistory reports success, whereas the
                  ' Frame0 branch raises it unconditionally.
                  If CurrentFrameHistory.SetHistory(FrameHistory.ResultTypeEnum.Displacement, FRes, ic + nb + StartingStep) Then
                    CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameDisplacements, DisplacementPhase, SegIdx)
                  End If
                ElseIf Frame Is Frame0 Then
                  FRes.SetAxialParameters(nAxialPar, ULoc, 0)
                  FRes.SetFlexParameters(nFlexPar, U, 0)
                  CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameDisplacements, DisplacementPhase, SegIdx)
                End If
              Else
                ' The skip width must equal the bytes a routed frame consumes, otherwise every
                ' later frame and step in the file would be read at a shifted offset.
                ic_temp += 4 * (Frame.AxialParameters + Frame.FlexParameters + Frame.TotalInternalParameters)
              End If
            Next nn

            ' nb counts steps read from the current file and offsets the stored step index.
            nb += 1
            If frmElementResponse IsNot Nothing Then
              frmElementResponse.IncrementProgressBar()
            End If
          End While

          ' ic accumulates steps across files and drives both the next file name and the stored
          ' step index.
          ic += nb

          If SingleSegment Then
            ' A single-segment read stops after the first file.
            Exit Do
          End If
          FileName = GetFileName(An, Wall, "FrmD", ic)

          If ic = icold Then
            Exit Do
          Else
            icold = ic
          End If
        Loop
      End If

    End If

    '------------------------(only for force phase)-------------------------------
    If (WhatToRead And WhatToReadEnum.FrameForces) And ForceReadForAnalysis Then
      If Not OnlyForChecker Then
        FileName = GetFileName(An, Wall, "FrmF", SegmentStart)
        ' ic restarts from zero for this phase, so force steps are stored at the same indexes as
        ' displacement steps.
        ic = 0
        Do While FileExists(FileName)


          contents = My.Computer.FileSystem.ReadAllBytes(FileName)
          nc = contents.GetUpperBound(0) + 1
          ic_temp = 0
          nb = 0

          ' Moving every step
          While ic_temp < nc
            ' Moving every frame
            For nn = 0 To Frames.Count - 1
              Frame = Frames.FrameCollection(nn)
              FrameCheck = Frame.GlobalToCatch
              CurrentFrameHistory = Frame.CurrentFrameHistoryForce
              If CurrentFrameHistory IsNot Nothing Then
                FRes = Frame.FrameResponse
              End If
              If CurrentFrameHistory IsNot Nothing Then
                ' Reading force
                For i = 0 To Frame.AxialParameters - 1
                  ULoc(i) = BitConverter.ToSingle(contents, ic_temp)
                  ic_temp += 4
                Next
                For i = 0 To Frame.FlexParameters - 1
                  U(i) = BitConverter.ToSingle(contents, ic_temp)
                  ic_temp += 4
                Next
                ' Force files carry the internal values too, but only axial and flexural forces
                ' are kept; the internal ones are stepped over.
                ic_temp += 4 * Frame.TotalInternalParameters
                If FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing) Then
                  FRes.SetAxialForceParameters(Frame.AxialParameters, ULoc, 0)
                  FRes.SetFlexForceParameters(Frame.FlexParameters, U, 0)
                  If CurrentFrameHistory.SetHistory(FrameHistory.ResultTypeEnum.Force, FRes, ic + nb + StartingStep) Then
                    CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameForces, DisplacementPhase, SegIdx)
                  End If
                ElseIf Frame Is Frame0 Then
                  ' For Frame0 the Add variants are used instead of Set, and the history is
                  ' written without checking SetHistory's result.
                  FRes.AddAxialForceParameters(Frame.AxialParameters, ULoc)
                  FRes.AddFlexForceParameters(Frame.FlexParameters, U)
                  CurrentFrameHistory.SetHistory(FrameHistory.ResultTypeEnum.Force, FRes, ic + nb + StartingStep)
                  CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameForces, DisplacementPhase, SegIdx)
                End If
              Else
                ic_temp += 4 * (Frame.AxialParameters + Frame.FlexParameters + Frame.TotalInternalParameters)
              End If
            Next nn

            nb += 1
            If frmElementResponse IsNot Nothing Then
              frmElementResponse.IncrementProgressBar()
            End If
          End While

          ic += nb

          If SingleSegment Then
            Exit Do
          End If
          FileName = GetFileName(An, Wall, "FrmF", ic)

          If ic = icold Then
            Exit Do
          Else
            icold = ic
          End If
        Loop


      End If
    End If

    '------------------------(only for shear phase)-------------------------------
    'In this case we can read shear almost everytime, because if we are adopting detailed interactions we are reading somewhere the displacement, while if we read the shear results while we are reading the displacements everything would become a mess because the parameters that are contained for each frame would not be the ones that we expect and the displacements reading would occour occasionally.
    'In addition during the shear phase the step reading is wrong because we must first read every displacement to make the procedure converge and then only make the graph (or envelope so on...) calling the shear phase
    If (WhatToRead And WhatToReadEnum.FrameShear) And ShearReadForAnalysis Then
      ' For one frame, shear is read only if that frame has an interaction; for all frames the
      ' phase always runs.
      Dim Interazione As Boolean = True
      If Frame0 Is Nothing Then
        Interazione = True
      Else
        Interazione = Frame0.GetInteraction        ' case just one frame, only computes results if this frame has an interaction
      End If
      If Interazione Then
        FileName = GetFileName(An, Wall, "FrmV", SegmentStart)  ' Frame Shear
        ' The FrmQ file runs alongside FrmV and supplies the external-load value paired with each
        ' frame's shear.
        Dim QFileName As String = GetFileName(An, Wall, "FrmQ", SegmentStart) ' External Loads Frame (q)
        Dim ShearForce2, sShearForce2 As Single
        Dim ShearForce3, sShearForce3 As Single
        ' Whether a ductility file exists for SegmentStart is checked once; when it does, every
        ' frame has a block in the shear files, otherwise only frames with an interaction do.
        Dim ExistingFrameDuct As Boolean = System.IO.File.Exists(GetFileName(An, Wall, "Frmduct", SegmentStart))
        ic = 0
        Do While FileExists(FileName)
          contents = My.Computer.FileSystem.ReadAllBytes(FileName)
          nc = contents.GetUpperBound(0) + 1
          ic_temp = 0

          'Dealing with q from frames
          If FileExists(QFileName) Then
            InQDuct = My.Computer.FileSystem.ReadAllBytes(QFileName)
            nDuct = InQDuct.GetUpperBound(0) + 1
            nbDuct = 0
          Else
            nDuct = 0
          End If

          nb = 0
          ' Moving every step
          While ic_temp < nc
            ' Moving every frame
            For nn = 0 To Frames.Count - 1
              Frame = Frames.FrameCollection(nn)

              'Check if a frame is in a Duct or if it has interactions
              If ExistingFrameDuct OrElse Frame.GetInteraction = True Then
                FrameCheck = Frame.GlobalToCatch
                CurrentFrameHistory = Frame.CurrentFrameHistoryShear
                ' Load values are consumed for every frame that passes the test, routed or not, so
                ' the FrmQ offset stays aligned: one value per frame, two for F3D frames.
                If nDuct > 0 Then
                  sShearForce2 = BitConverter.ToSingle(InQDuct, nbDuct)
                  nbDuct += 4
                  If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
                    sShearForce3 = BitConverter.ToSingle(InQDuct, nbDuct)
                    nbDuct += 4
                  End If
                End If

                If CurrentFrameHistory IsNot Nothing Then
                  FRes = Frame.FrameResponse
                End If
                If CurrentFrameHistory IsNot Nothing Then
                  ' Reading shear forces in the x direction
                  For IInt = 0 To Frame.nSegment - 1
                    ShearForce2 = BitConverter.ToSingle(contents, ic_temp)
                    ic_temp += 4
                    If FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing) Then
                      FRes.SetShear2BothParameters(ShearForce2, IInt, 0, sShearForce2)
                    ElseIf Frame Is Frame0 Then
                      FRes.AddShear2BothParameters(ShearForce2, IInt, sShearForce2)
                    End If
                  Next
                  'Only if the behaviour is Buckling -> reading shear in the y direction
                  If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
                    For IInt = 0 To Frame.nSegment - 1
                      ShearForce3 = BitConverter.ToSingle(contents, ic_temp)
                      ic_temp += 4
                      If FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing) Then
                        FRes.SetShear3BothParameters(ShearForce3, IInt, 0, sShearForce3)
                      ElseIf Frame Is Frame0 Then
                        FRes.AddShear3BothParameters(ShearForce3, IInt, sShearForce3)
                      End If
                    Next
                  End If

                  If CurrentFrameHistory IsNot Nothing Then
                    ' In the all-frames or wall mode, history is stored only for frames with an
                    ' interaction; frames present only because a ductility file exists get their
                    ' response filled but no history entry.
                    If (FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing)) AndAlso Frame.GetInteraction Then
                      If CurrentFrameHistory.SetHistory(FrameHistory.ResultTypeEnum.Shear, FRes, ic + nb + StartingStep) Then
                        CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameShear, DisplacementPhase, SegIdx)
                      End If
                    ElseIf Frame Is Frame0 Then
                      CurrentFrameHistory.SetHistory(FrameHistory.ResultTypeEnum.Shear, FRes, ic + nb + StartingStep)
                      CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameShear, DisplacementPhase, SegIdx)
                    End If
                  End If
                Else
                  ' Skips the frame's shear block, TotalShearParameters values of 4 bytes each.
                  ic_temp += 4 * Frame.TotalShearParameters
                End If
              End If
            Next nn

            nb += 1
            If frmElementResponse IsNot Nothing Then
              frmElementResponse.IncrementProgressBar()
            End If
          End While

          ic += nb
          If SingleSegment Then
            Exit Do
          End If
          ' Both names advance together so the load file stays paired with its shear file.
          FileName = GetFileName(An, Wall, "FrmV", ic)
          QFileName = GetFileName(An, Wall, "FrmQ", ic)
          If ic = icold Then
            Exit Do
          Else
            icold = ic
          End If
        Loop
      End If
    End If

    '------------------------(only for spring phase)-------------------------------
    If (WhatToRead And WhatToReadEnum.FrameSprings) Then
      If Not OnlyForChecker Then         ' I pass here if I'm reading the frame data but if I'm just evaluating the checker memory requirements I'm not interested. Actually it is possible this is not true if there is no read of other data in the checker phase and there is only the phase variable processing
        If SpringReadForAnalysis Then
          FileName = GetFileName(An, Wall, "FrmS", SegmentStart)  ' Frame Spring
          ic = 0
          Dim ii As Integer
          Do While FileExists(FileName)
            contents = My.Computer.FileSystem.ReadAllBytes(FileName)
            ic_temp = 0
            nc = contents.GetUpperBound(0) + 1
            nb = 0
            ' Moving every step
            While ic_temp < nc
              ' Moving every frame
              For nn = 0 To Frames.Count - 1
                Frame = Frames.FrameCollection(nn)
                FrameCheck = Frame.GlobalToCatch
                CurrentFrameHistory = Frame.CurrentFrameHistorySpring
                If CurrentFrameHistory IsNot Nothing Then


                  ' NOfSteps holds the spring type here; each spring contributes a force, a
                  ' displacement and GetNParam parameters. For example, two axial springs with 3
                  ' parameters each take 2 × (2 + 3) × 4 = 40 bytes.
                  For ii = 0 To 2
                    NOfSteps = SpringType(ii)
                    SpCol = Frame.GetSpringsOfType(NOfSteps)
                    If SpCol IsNot Nothing Then
                      For i = 0 To SpCol.Count - 1
                        SpringForce = BitConverter.ToSingle(contents, ic_temp)
                        ic_temp += 4
                        SpringDisplacement = BitConverter.ToSingle(contents, ic_temp)
                        ic_temp += 4
                        NPar = SpCol.SpringCollection(i).GetNParam()
                        For ns3 = 0 To NPar - 1
                          UParam(ns3) = BitConverter.ToSingle(contents, ic_temp)
                          ic_temp += 4
                        Next
                        If FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing) Then
                          ' This overload stores the values keyed by spring type and spring index
                          ' within that type.
                          If CurrentFrameHistory.SetHistory(NOfSteps, i, SpringForce, SpringDisplacement, UParam, ic + nb + StartingStep) Then
                            CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameSprings, DisplacementPhase, SegIdx)
                          End If
                        ElseIf Frame Is Frame0 Then
                          CurrentFrameHistory.SetHistory(NOfSteps, i, SpringForce, SpringDisplacement, UParam, ic + nb + StartingStep)
                          CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameSprings, DisplacementPhase, SegIdx)
                        End If
                      Next i
                    End If

                  Next ii
                Else
                  ' Unrouted frames are skipped by TotalSpringParameters values, which must match
                  ' the force, displacement and parameter count walked above.
                  ic_temp += 4 * (Frame.TotalSpringParameters)
                End If
              Next nn

              nb += 1
              If frmElementResponse IsNot Nothing Then
                frmElementResponse.IncrementProgressBar()
              End If
            End While

            ic += nb

            If SingleSegment Then
              Exit Do
            End If
            FileName = GetFileName(An, Wall, "FrmS", ic)

            If ic = icold Then
              Exit Do
            Else
              icold = ic
            End If
          Loop
        End If
      End If
    End If

    '------------------------(only for springstatus phase)-------------------------
    If (WhatToRead And WhatToReadEnum.FrameSpringsStatus) Then
      If Not OnlyForChecker Then         ' I pass here if I'm reading the frame data but if I'm just evaluating the checker memory requirements I'm not interested
        If SpringStatusReadForAnalysis Then
          FileName = GetFileName(An, Wall, "FrmSt", SegmentStart)  ' Frame Spring Status
          ic = 0
          Dim ii As Integer
          Dim Stato As Integer
          Do While FileExists(FileName)
            contents = My.Computer.FileSystem.ReadAllBytes(FileName)
            ic_temp = 0
            nc = contents.GetUpperBound(0) + 1
            nb = 0
            ' Moving every step
            While ic_temp < nc
              ' Moving every frame
              For nn = 0 To Frames.Count - 1
                Frame = Frames.FrameCollection(nn)
                FrameCheck = Frame.GlobalToCatch
                CurrentFrameHistory = Frame.CurrentFrameHistorySpringStatus
                If CurrentFrameHistory IsNot Nothing Then
                  ' Reading spring states

                  For ii = 0 To 2
                    NOfSteps = SpringType(ii)
                    SpCol = Frame.GetSpringsOfType(NOfSteps)
                    If SpCol IsNot Nothing Then
                      For i = 0 To SpCol.Count - 1
                        ' Status files store one 32-bit integer per spring and nothing else, so
                        ' the skip below is 4 bytes per spring.
                        Stato = BitConverter.ToInt32(contents, ic_temp)
                        ic_temp += 4
                        If FrameCheck Or (OnlyGlobalInWall Is Nothing And Frame0 Is Nothing) Then
                          If CurrentFrameHistory.SetHistoryState(NOfSteps, i, Stato, ic + nb + StartingStep) Then
                            CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameSpringsStatus, DisplacementPhase, SegIdx)
                          End If
                        ElseIf Frame Is Frame0 Then
                          CurrentFrameHistory.SetHistoryState(NOfSteps, i, Stato, ic + nb + StartingStep)
                          CurrentFrameHistory.HasBeenRead(WhatToReadEnum.FrameSpringsStatus, DisplacementPhase, SegIdx)
                        End If
                      Next i
                    End If

                  Next ii
                Else
                  ic_temp += 4 * Frame.TotalSpringCount
                End If
              Next nn

              nb += 1
              If frmElementResponse IsNot Nothing Then
                frmElementResponse.IncrementProgressBar()
              End If
            End While

            ic += nb

            If SingleSegment Then
              Exit Do
            End If
            FileName = GetFileName(An, Wall, "FrmSt", ic)

            If ic = icold Then
              Exit Do
            Else
              icold = ic
            End If
          Loop
        End If
      End If
    End If
    ' The passed FrameHistory, or the one made for Frame0, is returned; in the all-frames mode
    ' with default allocation this is Nothing and the results sit in each frame's
    ' erf.FrameHistory.
    Return FrameHistory
  End Function


  ''' <summary>
  ''' get Frame shear force in direction local 2 (and local 3 if is for buckling)
  ''' </summary>
  Private Sub GetSLFrmV(ByVal An As Analysis, ByVal Wall As Surface, Frames As FrameCollection, ByVal SegmentStart As Integer, ByVal OnlyStep As Integer, ByVal SetUntilStep As Boolean, Optional ByVal Envelope As Boolean = False, Optional ByVal UntilStep As Integer = -1, Optional ByVal IgnoreSimplemode As Boolean = False, Optional ByVal totalsteps As Integer = 0)

    ' Reads shear per segment from FrmV files into each frame's FrameResponse, either one step
    ' directly or an envelope over steps; nothing is read in simple mode unless IgnoreSimplemode
    ' lets the check pass.
    If Wall.model.Response.IsSimpleMode(IgnoreSimplemode) Then
      Exit Sub
    End If

    Dim ic As Integer
    Dim nS As Integer, ns3 As Integer
    Dim NN As Integer
    Dim Frame As Frame
    Dim FRes As FrameResponse
    Dim Debug As Boolean
    Dim Shear As Single
    Dim ForzaAssiale As Single

    ' If SegmentStart is negative everything will be overwritten so no need to read something
    If SegmentStart < 0 Then
      Error 200
    End If
    If Frames Is Nothing Then Frames = Wall.GetFrames(True) 'only executed the one time
    Dim FileName As String = GetFileName(An, Wall, "FrmV", SegmentStart)

    If Frames.Count = 0 Then Exit Sub
    ' A missing first file leaves every response untouched.
    If SegmentStart >= 0 AndAlso Not FileExists(FileName) Then Exit Sub

    ' Rewind to a fake start (nonzero in case we are being called inside an envelope)
    Dim N As Integer
    N = Frames.Count - 1
    ' Responses are reset before adding: nStep becomes totalsteps when SetUntilStep is set,
    ' otherwise 1, and the shear slot is rewound.
    For NN = 0 To N
      Frame = Frames.FrameCollection(NN)
      FRes = Frame.FrameResponse
      If SetUntilStep Then
        FRes.nStep = totalsteps
      Else
        FRes.nStep = 1
      End If
      FRes.RewindShear(0)
    Next NN

    Dim br As System.IO.FileStream
    br = New System.IO.FileStream(FileName, FileMode.Open, FileAccess.Read)
    ' To reach OnlyStep the reader skips whole step blocks; for example, two interacting frames of
    ' 3 segments, one of them F3D, give tt = 3 + 3 + 3 = 9 values, so step 4 starts at 4 × 9 × 4 =
    ' 144 bytes.
    If OnlyStep > 0 Then
      Dim tt As Integer = 0
      N = Frames.Count - 1
      For NN = 0 To N
        Frame = Frames.FrameCollection(NN)
        ' Frames whose behaviour value is 1 are left out here and in the reading loop below.
        If Frame.GetBehaviour <> 1 And Frame.GetInteraction Then
          tt += Frame.nSegment
          If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then tt += Frame.nSegment
        End If
      Next NN
      xSeek(br, OnlyStep * tt * Len(ForzaAssiale))
    End If
    ic = 0      'Progressive file counter
    ' A negative UntilStep means read up to the analysis' last step.
    If UntilStep < 0 Then UntilStep = An.nStep
    While (True)
      ' As in GetFrameHistory, a ductility file for the current segment means every frame, not
      ' only interacting ones, has a block in the shear file.
      Debug = FileExists(GetFileName(An, Wall, "FrmDuct", SegmentStart))

      nS = 0
      ' In envelope mode up to NStepsInSegment steps are read per file and the total stops at
      ' UntilStep; otherwise exactly one step is read.
      Do While (Envelope And nS < An.NStepsInSegment And ic < UntilStep) Or (Not Envelope And nS = 0)
        N = Frames.Count - 1
        For NN = 0 To N
          Frame = Frames.FrameCollection(NN)
          If Frame.GetBehaviour <> 1 Then
            If Debug OrElse Frame.GetInteraction = True Then
              FRes = Frame.FrameResponse
              For ns3 = 0 To Frame.nSegment - 1
                Shear = BinRead.GetSingle(br)
                ' The first step overall, or any step when SetUntilStep is set, is added directly;
                ' later steps are passed to the envelope with the running step counter.
                If ic = 0 Or SetUntilStep Then
                  FRes.AddShear2Parameters(Shear, ns3)
                Else
                  FRes.EnvelopeShear2Parameters(Shear, ns3, ic)
                End If
              Next ns3
              If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
                For ns3 = 0 To Frame.nSegment - 1
                  Shear = BinRead.GetSingle(br)
                  If ic = 0 Or SetUntilStep Then
                    FRes.AddShear3Parameters(Shear, ns3)
                  Else
                    FRes.EnvelopeShear3Parameters(Shear, ns3, ic)
                  End If
                Next ns3
              End If
            End If
          End If
        Next NN
        nS += 1
        ic += 1
      Loop
      br.Close()
      If Not Envelope Then Exit While

      ' The next file follows by segment size; once ic has reached UntilStep the inner loop reads
      ' nothing, but files are still opened and closed until one is missing.
      SegmentStart += An.NStepsInSegment
      FileName = GetFileName(An, Wall, "FrmV", SegmentStart)

      If Not My.Computer.FileSystem.FileExists(FileName) Then Exit While
      br = New System.IO.FileStream(FileName, FileMode.Open, FileAccess.Read)
    End While
  End Sub


  ''' <summary>
  ''' Maps a step counted over the force analysis followed by the displacement analysis onto one of
  ''' them. For example, with 200 force steps and 50 steps per segment, step 130 reads step 30 of
  ''' the file for segment 100, and step 250 becomes displacement step 50, i.e. step 0 of segment
  ''' 50. The segment size of the force analysis is used in both branches.
  ''' </summary>
  Public Sub GetSLFrmDuct(ByVal An As AUStatic, ByVal stp As Integer, ByVal Wall As Wall,
                                     ByVal frames As FrameCollection,
                                     Optional ByVal frame0 As Frame = Nothing)
    'Read from the step we have now and then we increase until the maximum step we read before  (in this case we don't have to read all of them again because it is still memorize)
    If stp < An.ForceAnalysis.nStep Then
      stp = Min(stp, An.ForceAnalysis.nStep)

      Dim SegIdx As Integer = CInt(stp \ An.ForceAnalysis.NStepsInSegment) * An.ForceAnalysis.NStepsInSegment
      stp -= If(SegIdx > 0, SegIdx, 0)
      ' True is passed as IgnoreSimplemode to the reader.
      GetSLFrmDuct(An.ForceAnalysis, Wall, frames, frame0, SegIdx, stp, True)
    Else
      stp = Min(stp - An.ForceAnalysis.nStep, An.DisplacementAnalysis.nStep)

      Dim SegIdx As Integer = CInt(stp \ An.ForceAnalysis.NStepsInSegment) * An.ForceAnalysis.NStepsInSegment
      stp -= If(SegIdx > 0, SegIdx, 0)
      GetSLFrmDuct(An.DisplacementAnalysis, Wall, frames, frame0, SegIdx, stp, True)
    End If
  End Sub

  ''' <summary>
  ''' Returns False in simple mode or when there are no frames or no file, and True after reading
  ''' one step of ductility and rotation values.
  ''' </summary>
  Private Function GetSLFrmDuct(ByVal An As Analysis, ByVal Wall As Surface, Frames As FrameCollection,
                                     ByVal Frame0 As Frame,
                                     ByVal SegmentStart As Integer,
                                     ByVal stp As Integer,
                                     Optional ByVal IgnoreSimplemode As Boolean = False) As Boolean

    If Wall.model.Response.IsSimpleMode(IgnoreSimplemode) Then
      Return False
    End If


    ' If SegmentStart is negative everything will be overwritten so no need to read something
    If SegmentStart < 0 Then
      Error 200
    End If
    If Frames Is Nothing Then Frames = Wall.GetFrames(True) 'only executed the one time
    Dim FileName As String = GetFileName(An, Wall, "frmduct", SegmentStart)

    If Frames.Count = 0 Then Exit Function
    If SegmentStart >= 0 AndAlso Not FileExists(FileName) Then Exit Function

    Dim br As New FileStream(FileName, FileMode.Open, FileAccess.Read)
    Dim tt As Integer
    Dim NN As Integer
    Dim Frame As Frame
    Dim FRes As FrameResponse
    Dim I As Integer
    Dim Duct2 As Single
    Dim RotY2 As Single
    Dim Duct3 As Single
    Dim RotY3 As Single

    ' tt is the number of values in one step: two per segment (ductility and rotation) for each
    ' frame whose behaviour value is not 1, doubled for F3D frames; for example, a plain frame and
    ' an F3D frame of 4 segments each give 8 + 16 = 24.
    tt = 0
    For NN = 0 To Frames.Count - 1
      Frame = Frames.FrameCollection(NN)
      If Frame.GetBehaviour <> 1 Then
        tt += Frame.nSegment * 2
        If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then tt += Frame.nSegment * 2
      End If
    Next NN


    Dim c As Integer = 0

    ' c is Frame0's offset inside a step, the sum of the blocks of the frames before it, matched
    ' by Id; if Frame0 is not found, c becomes the whole step.
    If Frame0 IsNot Nothing Then
      For NN = 0 To Frames.Count - 1
        Frame = Frames.FrameCollection(NN)
        If Frame.Id = Frame0.Id Then Exit For
        If Frame.GetBehaviour <> 1 Then
          c += Frame.nSegment * 2
          If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then c += Frame.nSegment * 2
        End If
      Next NN
    End If

    ' Continuing the example, step 3 with Frame0 second after the plain 4-segment frame gives (3 ×
    ' 24 + 8) × 4 = 320 bytes.
    xSeek(br, (stp * tt + c) * Len(Duct2))

    ' Values come in pairs per segment, ductility then rotation, first for local 2 and then, for
    ' F3D frames, for local 3.
    If Frame0 IsNot Nothing Then
      Frame = Frame0
      If Frame.GetBehaviour <> 1 Then
        FRes = Frame.FrameResponse
        For I = 0 To Frame.nSegment - 1
          Duct2 = BinRead.GetSingle(br)
          RotY2 = BinRead.GetSingle(br)
          FRes.Duct2(I) = Duct2
          FRes.RotY2(I) = RotY2
        Next I
        If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
          For I = 0 To Frame.nSegment - 1
            Duct3 = BinRead.GetSingle(br)
            RotY3 = BinRead.GetSingle(br)
            FRes.Duct3(I) = Duct3
            FRes.RotY3(I) = RotY3
          Next I
        End If
      End If
    Else 'modified without frame0 in ReadBinFileStep
      ' Without Frame0, every frame of the step is read in collection order, matching the layout
      ' used to compute tt.
      For NN = 0 To Frames.Count - 1
        Frame = Frames.FrameCollection(NN)
        If Frame.GetBehaviour <> 1 Then
          FRes = Frame.FrameResponse
          For I = 0 To Frame.nSegment - 1
            Duct2 = BinRead.GetSingle(br)
            RotY2 = BinRead.GetSingle(br)
            FRes.Duct2(I) = Duct2
            FRes.RotY2(I) = RotY2
          Next I
          If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
            For I = 0 To Frame.nSegment - 1
              Duct3 = BinRead.GetSingle(br)
              RotY3 = BinRead.GetSingle(br)
              FRes.Duct3(I) = Duct3
              FRes.RotY3(I) = RotY3
            Next I
          End If
        End If
      Next NN
    End If
    br.Close()
    Return True
  End Function


End Module
