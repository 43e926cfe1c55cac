' Holds the inputs for checking one node at a given analysis step and limit state. It derives a
' joint width and area from the dimensions bw, bc, hc and hjc, and gives text used to label and
' filter the check. A second class keeps running maxima of a frame's absolute end forces and
' moments. Its shared RunEnvelope clears these on the frames of the wall at index 0. Then, for
' each selected analysis and matching limit state, it picks a step, asks _3DOutFile for frame
' forces at that step, and folds them into each frame's envelope.
Imports BaseLyr
Imports lang3dm

Public Class FrameCheckNodoSettings

    Public Analysis As AUStatic
    Public CurrentStep As Integer
    Public LimitState As String
    Public Nodo As Node
    Public Direction As Vector3F
    Public bw, hw, hjw As Single
    Public bc, hc, hjc As Single
    Public Frames As List(Of Frame)
    Public ReinforcementNode As ReinforcementNodeTemplate
    Public Confined As Boolean
    Public InternalNode As Boolean

    Public Shared tollBeam As Single = 0.00001
    ''' <summary>
    ''' tollColumn is the cosine of 45 degrees, about 0.7071.
    ''' </summary>
    Public Shared tollColumn As Single = Math.Cos(45 * Math.PI / 180)

    ''' <summary>
    ''' Takes the larger of bc and bw, capped by the smaller of each plus half of hc. For example,
    ''' bc = 30, bw = 60, hc = 20 gives min(60, min(40, 70)) = 40.
    ''' </summary>
    Public Function bj() As Single
        Dim bmax As Single = Max(bc, bw)
        Dim bmin As Single = Min(bc + hc / 2, bw + hc / 2)
        Return Min(bmax, bmin)
    End Function

    Public Function Ag() As Single
        Return bj() * hjc
    End Function

    ''' <summary>
    ''' The result opens with a double-quote character and each id is followed by " - ", so ids 3
    ''' and 7 give "3 - 7 - . Frames must not be Nothing.
    ''' </summary>
    Public Function GetFramesID() As String
        Dim r As String = Chr(34)
        For Each fr As Frame In Frames
            r &= fr.Id.ToString & " - "
        Next
        Return r
    End Function

    Public Function GetDirection() As String
        ' Uses exact comparison, checking x first, so only a component of exactly 1 or -1 maps to
        ' a letter. (0, -1, 0) gives Y, while (0.6, 0.8, 0) falls through to ToString.
        If Math.Abs(Direction.x) = 1 Then
            Return "X"
        ElseIf Math.Abs(Direction.y) = 1 Then
            Return "Y"
        ElseIf Math.Abs(Direction.z) = 1 Then
            Return "Z"
        Else
            Return Direction.ToString
        End If
    End Function

    ''' <summary>
    ''' Returns at the first match among analysis name, limit state and node id. For the "step"
    ''' limit state it also tries the localized step label plus the step number, with Trim removing
    ''' the leading space that Str adds.
    ''' </summary>
    Public Function SatisfyFilter(filter As String) As Boolean

        If Analysis IsNot Nothing Then
            If UtilModel.SatisfyFilter(Analysis.Name, filter) Then Return True
        End If
        If UtilModel.SatisfyFilter(LimitState, filter) Then Return True
        If Nodo IsNot Nothing Then
            If UtilModel.SatisfyFilter(Nodo.Id, filter) Then Return True
        End If

        If LimitState = "step" Then
            If UtilModel.SatisfyFilter(Language.GetFromDictionary("Checker", "Checker_Msg020") & Trim(Str(CurrentStep)), filter) Then Return True
        End If

        Return False

    End Function

End Class

Public Class FrameResponseEvelope

    Public F0 As New Vector3F
    Public F1 As New Vector3F
    Public M0 As New Vector3F
    Public M1 As New Vector3F
    ''' <summary>
    ''' Must run before a new envelope is gathered, since SetEnvelope only raises the stored values.
    ''' </summary>
    Public Sub SetToZero()
        F0.SetToZero()
        F1.SetToZero()
        M0.SetToZero()
        M1.SetToZero()
    End Sub
    Public Sub SetEnvelope(FrameResponse As FrameResponse)
        ' Reads the first entry of each component at ends 0 and 1 and keeps the larger absolute
        ' value. Moments track only y and z, so M0.x and M1.x stay as set.
        F0.x = Max(F0.x, Math.Abs(FrameResponse.ExternalForces(0).xAxial.Data(0)))
        F0.y = Max(F0.y, Math.Abs(FrameResponse.ExternalForces(0).yShearing.Data(0)))
        F0.z = Max(F0.z, Math.Abs(FrameResponse.ExternalForces(0).zShearing.Data(0)))
        M0.y = Max(M0.y, Math.Abs(FrameResponse.ExternalForces(0).yBending.Data(0)))
        M0.z = Max(M0.z, Math.Abs(FrameResponse.ExternalForces(0).zBending.Data(0)))
        F1.x = Max(F1.x, Math.Abs(FrameResponse.ExternalForces(1).xAxial.Data(0)))
        F1.y = Max(F1.y, Math.Abs(FrameResponse.ExternalForces(1).yShearing.Data(0)))
        F1.z = Max(F1.z, Math.Abs(FrameResponse.ExternalForces(1).zShearing.Data(0)))
        M1.y = Max(M1.y, Math.Abs(FrameResponse.ExternalForces(1).yBending.Data(0)))
        M1.z = Max(M1.z, Math.Abs(FrameResponse.ExternalForces(1).zBending.Data(0)))
    End Sub


    Public Shared Function RunEnvelope(Model As Model, analisiSelected As SortedList(Of String, Boolean), ByVal LimitState As String, capacita As Boolean) As Boolean
        Dim RunEnvelopeElement As Boolean = False
        Dim CurrentStep As Integer
        Dim ColonnaTarget As Integer = 0
        ' Only the wall at index 0 is processed. Its frames' envelopes are cleared first so that
        ' earlier results do not carry over.
        Dim Colonna As Wall = Model.Elements.Walls.WallCollection(ColonnaTarget)
        For Each Fr As Frame In Colonna.Elements.Frames
            Fr.SetEnvelopeToZero()
        Next
        For iAnalysis As Integer = 0 To Model.Elements.AUStatics.Count - 1
            Dim aus As AUStatic = Model.Elements.AUStatics.AUStaticCollection(iAnalysis)
            If analisiSelected.ContainsKey(aus.Name) = True Then
                If analisiSelected(aus.Name) = True Then
                    If aus.LimitStates IsNot Nothing Then
                        For Each LS As AnalysisLimitStateStep In aus.LimitStates
                            If LS.LimitState.LSD.Name = LimitState Then
                                If LS IsNot Nothing Then
                                    CurrentStep = -1
                                    If LS IsNot Nothing Then
                                        ' With capacita the capacity step is used. Otherwise the
                                        ' demand step is used, falling back to capacity when the
                                        ' demand step is negative. A step that is still negative
                                        ' is skipped.
                                        If capacita = True Then
                                            CurrentStep = LS.nStepCapacity
                                        Else
                                            If LS.nStepDemand < 0 Then
                                                CurrentStep = LS.nStepCapacity
                                            Else
                                                CurrentStep = LS.nStepDemand
                                            End If
                                        End If
                                    End If
                                    If CurrentStep >= 0 Then
                                        RunEnvelopeElement = True
                                        _3DOutFile.GetFramesForcesEnvelope(aus, Colonna, CurrentStep)
                                        For Each Fr As Frame In Colonna.Elements.Frames
                                            Fr.SetEnvelope()
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    Else
                        ' An analysis without limit states uses its total step count as the step
                        ' to read.
                        CurrentStep = aus.GetTotalSteps()
                        If CurrentStep >= 0 Then
                            RunEnvelopeElement = True
                            _3DOutFile.GetFramesForcesEnvelope(aus, Colonna, CurrentStep)
                            For Each Fr As Frame In Colonna.Elements.Frames
                                Fr.SetEnvelope()
                            Next
                        End If
                    End If
                End If
            End If
        Next
        ' True when at least one step was read for any selected analysis.
        Return RunEnvelopeElement
    End Function

End Class
