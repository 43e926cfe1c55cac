' Records, step by step, the results of one frame element split into segments, and hands them back
' as station-by-station lists for diagrams. The constructor creates one NumericList per station
' for each result direction. It creates only the directions the frame's behaviour code enables,
' and lays out shear by the frame's interaction flag. Two SetHistory overloads fill a step: one
' copies end and interior values from a FrameResponse, the other takes a single spring reading
' into the moment arrays and the matching HingeHistory. The Get...AtStep methods check through the
' owning frmElementResponse that this Analysis is current, then return abscissas or values for one
' step that pair element by element. HasBeenRead and ResetNewResults keep per-segment read flags
' and a NewResults flag telling callers when a read added something new.
Imports BaseLyr
Imports BaseLyr.BaseMain
Imports BaseLyr.UtilBase
Imports _3DMCore.Model

''' <summary>
''' Stations count from the start end, which is always index 0, with interior stations following in
''' segment order. The final end sits at index nSegment for node results (displacements and
''' rotations) and at nSegment+1 for moments and end-only shears.
''' </summary>
Public Class FrameHistory
    ''' <summary>
    ''' Upper bound of the two read-flag arrays, which therefore hold MaxNSegments+1 = 501 bytes.
    ''' The SegmentStartIndex given to HasBeenRead must lie in 0..500, the range the constructor
    ''' clears.
    ''' </summary>
    Public Const MaxNSegments As Integer = 500

    ''' <summary>
    ''' Chooses which Frame_Set* methods act in the FrameResponse overload of SetHistory.
    ''' Displacement fills displacements and rotations; Force fills axial forces, shears and end
    ''' moments; Shear fills only the two shear arrays. Every other setter returns True without
    ''' writing.
    ''' </summary>
    Public Enum ResultTypeEnum As Integer
        Displacement = 0
        Force = 1
        Shear = 2
    End Enum

    ''' <summary>
    ''' Chooses what a Get...AtStep method returns: Abscissa gives normalised station positions from
    ''' 0 to 1, Data gives the values at one step. Both lists are built for the same stations, so
    ''' they pair element by element.
    ''' </summary>
    Public Enum DataType As Integer
        Abscissa = 0
        Data = 1
    End Enum

    ' The Frame.GetBehaviour codes tested below: 1 axial only (X), 2 beam in the XY plane, 3 beam
    ' bending in the XZ plane too.
    Private Enum Behaviour
        X = 1
        XY = 2
        XZ = 3
    End Enum

    Public Frame As Frame
    Public Analysis As Analysis
    ''' <summary>
    ''' Once something has been read the bit is on.
    ''' </summary>
    Public WhatHasBeenReadForce(MaxNSegments) As Byte
    ''' <summary>
    ''' Displacement-phase counterpart of WhatHasBeenReadForce; HasBeenRead picks one of the two by
    ''' its DisplacementPhase argument.
    ''' </summary>
    Public WhatHasBeenReadDispl(MaxNSegments) As Byte

    'displacement. segment i stores values of end i-1. It must be initialized to 0
    Public DisplacementXAxial() As NumericList
    ''' <summary>
    ''' Holds nSegment+1 stations: the start end at 0, the nSegment-1 interior segment ends at
    ''' 1..nSegment-1 and the final end at nSegment. Created only when the behaviour code is above
    ''' 1.
    ''' </summary>
    Public DisplacementYShearing() As NumericList
    ''' <summary>
    ''' Same station layout as DisplacementYShearing, created only for behaviour code 3.
    ''' </summary>
    Public DisplacementZShearing() As NumericList
    'displacement. segment i stores values of end i-1. It must be initialized to 0
    Public RotationXTorsional() As NumericList
    ''' <summary>
    ''' The constructor creates nSegment+2 lists, and Frame_SetRotationYBending writes stations
    ''' 0..nSegment with the same node layout as the displacements. Created only for behaviour code
    ''' 3.
    ''' </summary>
    Public RotationYBending() As NumericList
    ''' <summary>
    ''' Same layout as RotationYBending, created when the behaviour code is above 1.
    ''' </summary>
    Public RotationZBending() As NumericList
    'The force comes always out left because the frames swaps left and right. It must be initialized to 0
    Public ForceXAxial() As NumericList
    ''' <summary>
    ''' With interaction on, holds 2*nSegment entries, two per segment: entry 2j is the shear at the
    ''' start of segment j and entry 2j+1 the shear at its end. Otherwise it holds nSegment+2
    ''' entries: the end shears at 0 and nSegment+1, with a linear run between them. Created when
    ''' the behaviour code is above 1.
    ''' </summary>
    Public ForceYShearing() As NumericList
    ''' <summary>
    ''' Same layout as ForceYShearing, created only for behaviour code 3.
    ''' </summary>
    Public ForceZShearing() As NumericList
    'The moment comes always out left because the frames swaps left and right. It must be initialized to 0
    Public MomentXTorsional() As NumericList
    ''' <summary>
    ''' Holds nSegment+2 stations. Station 0 is the start end and nSegment+1 the final end, both
    ''' taken from a FrameResponse; stations 1..nSegment take the moment of spring SpringIndex at
    ''' SpringIndex+1. Created only for behaviour code 3.
    ''' </summary>
    Public MomentYBending() As NumericList
    ''' <summary>
    ''' Same layout as MomentYBending, created when the behaviour code is above 1.
    ''' </summary>
    Public MomentZBending() As NumericList

    ''' <summary>
    ''' One HingeHistory per segment, indexed like SpringIndex, so SpringIndex must lie in
    ''' 0..nHinges-1 in the spring setters.
    ''' </summary>
    Public HingeHistories() As HingeHistory
    ''' <summary>
    ''' Set to the segment count in the constructor and used as the length of HingeHistories.
    ''' </summary>
    Public nHinges As Integer
    ''' <summary>
    ''' Declared as a plain Form, but every use casts it to frmElementResponse, so it must hold that
    ''' type.
    ''' </summary>
    Public frm As System.Windows.Forms.Form
    ''' <summary>
    ''' Raised by HasBeenRead when a read flag gains a bit and cleared only by ResetNewResults.
    ''' </summary>
    Public NewResults As Boolean
    ''' <summary>
    ''' Sizes every array from the frame's segment count, behaviour code and interaction flag as
    ''' they stand now. The getters and setters index these arrays with the live Frame values, so
    ''' those values must not change while this object is in use. Each NumericList is created with
    ''' nSteps.
    ''' </summary>
    Public Sub New(ByVal frm_ As frmElementResponse, ByVal nSteps As Integer, ByVal frame_ As Frame, ByVal an As Analysis)
        Dim I As Integer

        Me.Frame = frame_
        Me.frm = frm_
        Me.Analysis = an
        ' For nSegment = 3: NOUVN = 5 stations (two ends plus three hinge stations used for
        ' moments) and NOUVND = 6, two shear entries per segment.
        Dim NOUVN As Integer = Me.Frame.nSegment + 2
        Dim NOUVND As Integer = Me.Frame.nSegment * 2
        Me.nHinges = Me.Frame.nSegment
        Dim ND As Integer
        ' ND sizes only the shear arrays: 2*nSegment entries with interaction on, nSegment+2
        ' otherwise. These match the two layouts written by Frame_SetForceYShearing and
        ' Frame_SetForceZShearing.
        If Me.Frame.GetInteraction = True Then
            ND = NOUVND
        Else
            ND = NOUVN
        End If

        ' Behaviour code 1 gets only the axial arrays, 2 adds the XY-plane arrays and 3 adds the
        ' XZ-plane ones as well. Arrays for directions left out stay Nothing, and the getters turn
        ' a missing array into zeros.
        Dim SEZ As Integer = Me.Frame.GetBehaviour()
        ' Clears both read-flag arrays over the full 0..MaxNSegments range, whatever the frame's
        ' segment count.
        For i = 0 To MaxNSegments
            Me.WhatHasBeenReadForce(i) = 0
            Me.WhatHasBeenReadDispl(i) = 0
        Next
        'these vectors are topological and only registers the order of SO(i) to SO(j)
        'both displ and force

        ReDim Me.DisplacementXAxial(NOUVN - 1)
        ' The axial force array gets NOUVN slots, but only the two end entries receive lists.
        ' Every reader of ForceXAxial touches only indexes 0 and 1.
        ReDim Me.ForceXAxial(NOUVN - 1)
        For i = 0 To NOUVN - 1
            Me.DisplacementXAxial(i) = New NumericList(nSteps, False)
        Next
        Me.ForceXAxial(0) = New NumericList(nSteps, False)
        Me.ForceXAxial(1) = New NumericList(nSteps, False)
        ' Codes 2 and 3 both pass this test. The Y shear array gets ND entries, while the Y
        ' displacement, Z rotation and Z moment arrays are sized from NOUVN.
        If SEZ > Behaviour.X Then
            ' Upper bound NOUVN-2 gives nSegment+1 node stations, one fewer than the rotation and
            ' moment arrays.
            ReDim Me.DisplacementYShearing(NOUVN - 2)
            ReDim Me.RotationZBending(NOUVN - 1)
            ReDim Me.ForceYShearing(ND - 1)
            ReDim Me.MomentZBending(NOUVN - 1)
            For i = 0 To NOUVN - 2
                Me.DisplacementYShearing(i) = New NumericList(nSteps, False)
            Next
            For i = 0 To NOUVN - 1
                Me.RotationZBending(i) = New NumericList(nSteps, False)
                Me.MomentZBending(i) = New NumericList(nSteps, False)
            Next
            For i = 0 To ND - 1
                Me.ForceYShearing(i) = New NumericList(nSteps, False)
            Next
        End If
        ' This test is separate from the one above, so code 3 gets both the XY and the XZ arrays
        ' while code 2 gets only the XY ones.
        If SEZ = Behaviour.XZ Then
            ReDim Me.DisplacementZShearing(NOUVN - 2)
            ReDim Me.RotationYBending(NOUVN - 1)
            ReDim Me.ForceZShearing(ND - 1)
            ReDim Me.MomentYBending(NOUVN - 1)
            For i = 0 To NOUVN - 2
                Me.DisplacementZShearing(i) = New NumericList(nSteps, False)
            Next
            For i = 0 To NOUVN - 1
                Me.RotationYBending(i) = New NumericList(nSteps, False)
                Me.MomentYBending(i) = New NumericList(nSteps, False)
            Next
            For i = 0 To ND - 1
                Me.ForceZShearing(i) = New NumericList(nSteps, False)
            Next
        End If
        ' Each hinge history receives its segment index i, which is the SpringIndex the spring
        ' setters use to reach it.
        ReDim Me.HingeHistories(Me.nHinges - 1)
        For i = 0 To Me.nHinges - 1
            Me.HingeHistories(i) = New HingeHistory(nSteps, Me.Frame, i)
        Next
    End Sub

    ''' <summary>
    ''' Returns the Y shear at one hinge for step stp. With interaction on, it averages the start
    ''' and end shears of segment hingeindex, entries 2*hingeindex and 2*hingeindex+1: shears of 10
    ''' and 6 give 8. Otherwise only end values are stored, so hingeindex 0 gives the start-end
    ''' shear and any other index gives the final-end shear.
    ''' </summary>
    Public Function GetForceYShearing(ByVal hingeindex As Integer, ByVal stp As Integer) As Single

        If Me.Frame.GetInteraction() = True Then
            Dim f1 As Single = Me.ForceYShearing(2 * hingeindex).Data(stp)
            Dim f2 As Single = Me.ForceYShearing(2 * hingeindex + 1).Data(stp)
            Return (f1 + f2) / 2
        Else
            If hingeindex = 0 Then
                GetForceYShearing = Me.ForceYShearing(0).Data(stp)
            Else
                GetForceYShearing = Me.ForceYShearing(Me.Frame.nSegment + 1).Data(stp)
            End If
        End If

    End Function

    ''' <summary>
    ''' Mirrors GetForceYShearing for the Z shear, whose array exists only for behaviour code 3.
    ''' </summary>
    Public Function GetForceZShearing(ByVal hingeindex As Integer, ByVal stp As Integer) As Single

        If Me.Frame.GetInteraction = True Then
            Dim f1 As Single = Me.ForceZShearing(2 * hingeindex).Data(stp)
            Dim f2 As Single = Me.ForceZShearing(2 * hingeindex + 1).Data(stp)
            Return (f1 + f2) / 2
        Else
            If hingeindex = 0 Then
                GetForceZShearing = Me.ForceZShearing(0).Data(stp)
            Else
                GetForceZShearing = Me.ForceZShearing(Me.Frame.nSegment + 1).Data(stp)
            End If
        End If

    End Function

    ''' <summary>
    ''' Sets history for frame for given step.
    ''' </summary>
    Public Function SetHistory(ByVal ResultType As ResultTypeEnum,
                               ByVal FrameResponse As FrameResponse,
                               ByVal nStep As Integer) As Boolean

        'Set values
        If Frame_SetDisplacementXAxial(ResultType,
                                       FrameResponse,
                                       nStep) = False Then Return False

        ' The setters run in a fixed order, and the first False stops the chain, leaving arrays
        ' already written for this step in place. A setter that does not handle ResultType returns
        ' True untouched, so one call writes only the arrays of its result type.
        If Frame_SetForceXAxial(ResultType,
                                FrameResponse,
                                nStep) = False Then Return False

        ' Behaviour codes above 1 add the Y displacement, Y shear, Z moment and Z rotation arrays,
        ' the same ones the constructor created under this test.
        If Me.Frame.GetBehaviour() > Behaviour.X Then
            If Frame_SetDisplacementYShearing(ResultType,
                                              FrameResponse,
                                              nStep) = False Then Return False
            If Frame_SetForceYShearing(ResultType,
                                       FrameResponse,
                                       nStep) = False Then Return False
            If Frame_SetMomentZBending(ResultType,
                                       FrameResponse,
                                       nStep) = False Then Return False
            If Frame_SetRotationZBending(ResultType,
                                         FrameResponse,
                                         nStep) = False Then Return False
        End If

        ' This block runs for code 3, matching the constructor's Behaviour.XZ test that created
        ' the Z arrays.
        If Me.Frame.GetBehaviour() > Behaviour.XY Then
            If Frame_SetDisplacementZShearing(ResultType,
                                              FrameResponse,
                                              nStep) = False Then Return False
            If Frame_SetRotationYBending(ResultType,
                                         FrameResponse,
                                         nStep) = False Then Return False
            If Frame_SetForceZShearing(ResultType,
                                       FrameResponse,
                                       nStep) = False Then Return False
            If Frame_SetMomentYBending(ResultType,
                                       FrameResponse,
                                       nStep) = False Then Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' Stores one spring reading for step nStep. SpringType arrives as an Integer and is converted
    ''' to the SpringType enum for the private setters. Of the setters called here, only the two
    ''' moment setters and Spring_SetHinge write anything; the others return True at once.
    ''' </summary>
    Public Function SetHistory(ByVal SpringType As Integer,
                                 ByVal SpringIndex As Integer,
                                 ByVal u As Single,
                                 ByVal f As Single,
                                 ByVal param() As Single,
                                 ByVal nStep As Integer) As Boolean


        If Spring_SetDisplacementXAxial(SpringType,
                                                  SpringIndex,
                                                  u,
                                                  f,
                                                  param,
                                                  nStep) = False Then Return False

        If Spring_SetForceXAxial(SpringType,
                                            SpringIndex,
                                            u,
                                            f,
                                            param,
                                            nStep) = False Then Return False


        If Me.Frame.GetBehaviour() > Behaviour.X Then
            If Spring_SetDisplacementYShearing(SpringType,
                                                      SpringIndex,
                                                      u,
                                                      f,
                                                      param,
                                                      nStep) = False Then Return False

            ' Station SpringIndex+1 of MomentZBending receives this spring's moment, so the hinge
            ' moments fall between the two end moments written from FrameResponse.
            If Spring_SetMomentZBending(SpringType,
                                                   SpringIndex,
                                                   u,
                                                   f,
                                                   param,
                                                   nStep) = False Then Return False

            If Spring_SetRotationZBending(SpringType,
                                                   SpringIndex,
                                                   u,
                                                   f,
                                                   param,
                                                   nStep) = False Then Return False

            ' Spring_SetHinge is called here for codes 2 and 3 and in the code-1 block further
            ' down. It therefore runs exactly once on each call whose behaviour code is 1, 2 or 3.
            If Spring_SetHinge(SpringType, SpringIndex, u, f, param, nStep) = False Then Return False

        End If

        If Me.Frame.GetBehaviour() > Behaviour.XY Then
            If Spring_SetDisplacementZShearing(SpringType,
                                                      SpringIndex,
                                                      u,
                                                      f,
                                                      param,
                                                      nStep) = False Then Return False


            ' In PMM mode a FrameFlex1 reading also fills this array, from param(4), so a single
            ' reading can set both bending moments.
            If Spring_SetMomentYBending(SpringType,
                                                    SpringIndex,
                                                    u,
                                                    f,
                                                    param,
                                                    nStep) = False Then Return False

            If Spring_SetRotationYBending(SpringType,
                                                   SpringIndex,
                                                   u,
                                                   f,
                                                   param,
                                                   nStep) = False Then Return False
        End If

        ' Code 1 skipped the block above, so the hinge reading is stored here instead.
        If Me.Frame.GetBehaviour() = Behaviour.X Then
            If Spring_SetHinge(SpringType, SpringIndex, u, f, param, nStep) = False Then Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Forwards a hinge state for step nStep to HingeHistories(SpringIndex); the spring type plays
    ''' no part in where it goes.
    ''' </summary>
    Public Function SetHistoryState(ByVal SpringType As Integer,
                              ByVal SpringIndex As Integer,
                              ByVal state_ As Integer,
                              ByVal nStep As Integer) As Boolean

        If Spring_SetHingeState(SpringType, SpringIndex, state_, nStep) = False Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Writes only stations 0 and 1, the start and final ends, and only for a Displacement result.
    ''' </summary>
    Private Function Frame_SetDisplacementXAxial(ByVal ResultType As ResultTypeEnum,
                                               ByVal FrameResponse As FrameResponse,
                                               ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Displacement

                ' displacementXShearing dell'estr iniziale 
                If SafeSet(DisplacementXAxial(0), nStep) Then
                    ' Each FrameResponse component is read at element 0 of its list, one value per
                    ' end per step.
                    DisplacementXAxial(0).Data(nStep) = FrameResponse.External(0).xAxial.Data(0)
                Else
                    Return False
                End If

                'displacementXShearing dell'estr finale
                If SafeSet(DisplacementXAxial(1), nStep) Then
                    DisplacementXAxial(1).Data(nStep) = FrameResponse.External(1).xAxial.Data(0)
                Else
                    Return False
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Only a Force result writes here, and not Shear. The start-end axial force is stored negated
    ''' and the final-end force as given: end readings of 5 and 5 are stored as -5 and 5.
    ''' </summary>
    Private Function Frame_SetForceXAxial(ByVal ResultType As ResultTypeEnum,
                                           ByVal FrameResponse As FrameResponse,
                                           ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Force

                ' forza assiale iniziale
                If SafeSet(ForceXAxial(0), nStep) Then
                    ' Negated so that the start end shares the sign convention of the final end
                    ' stored below.
                    ForceXAxial(0).Data(nStep) = -FrameResponse.ExternalForces(0).xAxial.Data(0)
                Else
                    Return False
                End If

                ' forza assiale finale
                If SafeSet(ForceXAxial(1), nStep) Then
                    ForceXAxial(1).Data(nStep) = FrameResponse.ExternalForces(1).xAxial.Data(0)
                Else
                    Return False
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Writes the Y shear for Force and Shear results in one of the two layouts chosen by the
    ''' interaction flag in the constructor. The flag must read the same now as it did then, or the
    ''' indexes stop matching the array's size.
    ''' </summary>
    Private Function Frame_SetForceYShearing(ByVal ResultType As ResultTypeEnum,
                                             ByVal FrameResponse As FrameResponse,
                                             ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Force, ResultTypeEnum.Shear

                If Me.Frame.GetInteraction() = True Then

                    Dim CIndex As Integer = 0

                    ' Segment j fills entries 2j and 2j+1 through CIndex, so the loop writes
                    ' exactly 2*nSegment entries. For nSegment = 2 the order is start of 0, end of
                    ' 0, start of 1, end of 1.
                    For j As Integer = 0 To Me.Frame.nSegment - 1

                        'forza di taglio iniziale
                        If FrameResponse.Shear2(j) IsNot Nothing Then
                            If SafeSet(ForceYShearing(CIndex), nStep) Then
                                ForceYShearing(CIndex).Data(nStep) = FrameResponse.Shear2(j).Data(0)
                            Else
                                Return False
                            End If
                        Else
                            ' A segment with no shear list on this side is stored as 0 rather than
                            ' skipped, which keeps CIndex aligned with the pair layout.
                            If SafeSet(ForceYShearing(CIndex), nStep) Then
                                ForceYShearing(CIndex).Data(nStep) = 0.0F
                            Else
                                Return False
                            End If
                        End If
                        ' CIndex moves to the odd entry 2j+1 for the end shear of segment j. That
                        ' shear is read at index j+1 of Shear2left, while the start shear came
                        ' from index j of Shear2.
                        CIndex += 1
                        'forza di taglio finale
                        If FrameResponse.Shear2left(j + 1) IsNot Nothing Then
                            If SafeSet(ForceYShearing(CIndex), nStep) Then
                                ForceYShearing(CIndex).Data(nStep) = FrameResponse.Shear2left(j + 1).Data(0)
                            Else
                                Return False
                            End If
                        Else
                            If SafeSet(ForceYShearing(CIndex), nStep) Then
                                ForceYShearing(CIndex).Data(nStep) = 0.0F
                            Else
                                Return False
                            End If
                        End If
                        CIndex += 1
                    Next


                Else

                    ' Without interaction only the two end shears are known; f2 is the final-end
                    ' shear with its sign flipped.
                    Dim f1 As Single = FrameResponse.ExternalForces(0).yShearing.Data(0)
                    Dim f2 As Single = -FrameResponse.ExternalForces(1).yShearing.Data(0)

                    'forza di taglio iniziale
                    If SafeSet(ForceYShearing(0), nStep) Then
                        ForceYShearing(0).Data(nStep) = f1
                    Else
                        Return False
                    End If

                    ' forza di taglio interne
                    For j As Integer = 1 To Me.Frame.nSegment
                        ' Interior entries step linearly down from f1 by (f1-f2)/nSegment. With
                        ' nSegment = 2, f1 = 10 and f2 = 4 the step is 3, giving 10, 7, 4. Each
                        ' entry builds on the previous one at the same step, so the loop must run
                        ' in order from 1.
                        If SafeSet(ForceYShearing(j), nStep) Then
                            ForceYShearing(j).Data(nStep) = ForceYShearing(j - 1).Data(nStep) - (f1 - f2) / Me.Frame.nSegment
                        Else
                            Return False
                        End If
                    Next

                    'forza di taglio finale
                    If SafeSet(ForceYShearing(Me.Frame.nSegment + 1), nStep) Then
                        ' Entry nSegment+1 is set to f2 directly rather than taken from the linear
                        ' run, so the end value read by the getters carries no accumulated
                        ' rounding.
                        ForceYShearing(Me.Frame.nSegment + 1).Data(nStep) = f2
                    Else
                        Return False
                    End If

                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Z-direction counterpart of Frame_SetForceYShearing. With interaction it reads Shear3 and
    ''' Shear3left; without interaction it reads the zShearing end forces. The same pair layout and
    ''' linear run apply.
    ''' </summary>
    Private Function Frame_SetForceZShearing(ByVal ResultType As ResultTypeEnum,
                                             ByVal FrameResponse As FrameResponse,
                                             ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Force, ResultTypeEnum.Shear

                'forza di taglio iniziale

                If Me.Frame.GetInteraction() = True Then

                    Dim CIndex2 As Integer = 0
                    For j As Integer = 0 To Me.Frame.nSegment - 1
                        If FrameResponse.Shear3(j) IsNot Nothing Then
                            If SafeSet(ForceZShearing(CIndex2), nStep) Then
                                ForceZShearing(CIndex2).Data(nStep) = FrameResponse.Shear3(j).Data(0)
                            Else
                                Return False
                            End If
                        Else
                            If SafeSet(ForceZShearing(CIndex2), nStep) Then
                                ForceZShearing(CIndex2).Data(nStep) = 0.0F
                            Else
                                Return False
                            End If
                        End If
                        CIndex2 += 1
                        'forza di taglio finale
                        If FrameResponse.Shear3left(j + 1) IsNot Nothing Then
                            If SafeSet(ForceZShearing(CIndex2), nStep) Then
                                ForceZShearing(CIndex2).Data(nStep) = FrameResponse.Shear3left(j + 1).Data(0)
                            Else
                                Return False
                            End If
                        Else
                            If SafeSet(ForceZShearing(CIndex2), nStep) Then
                                ForceZShearing(CIndex2).Data(nStep) = 0.0F
                            Else
                                Return False
                            End If
                        End If
                        CIndex2 += 1
                    Next


                Else

                    ' As in the Y case, f2 is the final-end Z shear with its sign flipped before
                    ' the linear run is built.
                    Dim f1 As Single = FrameResponse.ExternalForces(0).zShearing.Data(0)
                    Dim f2 As Single = -FrameResponse.ExternalForces(1).zShearing.Data(0)

                    'forza di taglio iniziale
                    If SafeSet(ForceYShearing(0), nStep) Then
                        ForceZShearing(0).Data(nStep) = f1
                    Else
                        Return False
                    End If

                    'forza di taglio interne
                    For j As Integer = 1 To Me.Frame.nSegment
                        If SafeSet(ForceZShearing(j), nStep) Then
                            ForceZShearing(j).Data(nStep) = ForceZShearing(j - 1).Data(nStep) - (f1 - f2) / Me.Frame.nSegment
                        Else
                            Return False
                        End If
                    Next

                    ' forza di taglio finale
                    If SafeSet(ForceZShearing(Me.Frame.nSegment + 1), nStep) Then
                        ForceZShearing(Me.Frame.nSegment + 1).Data(nStep) = f2
                    Else
                        Return False
                    End If

                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Fills the nSegment+1 node stations for a Displacement result: the start end from
    ''' External(0), the interior segment ends from Internal, the final end from External(1).
    ''' </summary>
    Private Function Frame_SetDisplacementYShearing(ByVal ResultType As ResultTypeEnum,
                                                   ByVal FrameResponse As FrameResponse,
                                                   ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Displacement

                ' displacementYShearing dell'estr iniziale  
                If SafeSet(DisplacementYShearing(0), nStep) Then
                    DisplacementYShearing(0).Data(nStep) = FrameResponse.External(0).yShearing.Data(0)
                Else
                    Return False
                End If

                ' Internal(j) goes to station j+1. With a single segment the loop body never runs
                ' and only the two ends are written.
                For j As Integer = 0 To Me.Frame.nSegment - 2
                    'displacementYShearing delle estremita' interne
                    If SafeSet(DisplacementYShearing(j + 1), nStep) Then
                        DisplacementYShearing(j + 1).Data(nStep) = FrameResponse.Internal(j).yShearing.Data(0)
                    Else
                        Return False
                    End If
                Next

                'displacementYShearing dell'estr finale
                If SafeSet(DisplacementYShearing(Me.Frame.nSegment), nStep) Then
                    DisplacementYShearing(Me.Frame.nSegment).Data(nStep) = FrameResponse.External(1).yShearing.Data(0)
                Else
                    Return False
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Same station layout as Frame_SetDisplacementYShearing, using the zShearing components.
    ''' </summary>
    Private Function Frame_SetDisplacementZShearing(ByVal ResultType As ResultTypeEnum,
                                                ByVal FrameResponse As FrameResponse,
                                                ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Displacement

                ' displacementZShearing dell'estr iniziale 
                If SafeSet(DisplacementZShearing(0), nStep) Then
                    DisplacementZShearing(0).Data(nStep) = FrameResponse.External(0).zShearing.Data(0)
                Else
                    Return False
                End If

                For j As Integer = 0 To Me.Frame.nSegment - 2
                    'displacementZShearing delle estremita' interne
                    If SafeSet(DisplacementZShearing(j + 1), nStep) Then
                        DisplacementZShearing(j + 1).Data(nStep) = FrameResponse.Internal(j).zShearing.Data(0)
                    Else
                        Return False
                    End If
                Next

                'displacementZShearing dell'estr finale
                If SafeSet(DisplacementZShearing(Me.Frame.nSegment), nStep) Then
                    DisplacementZShearing(Me.Frame.nSegment).Data(nStep) = FrameResponse.External(1).zShearing.Data(0)
                Else
                    Return False
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Same node layout as the displacement setters, using the yBending components, so stations
    ''' 0..nSegment are written for a Displacement result.
    ''' </summary>
    Private Function Frame_SetRotationYBending(ByVal ResultType As ResultTypeEnum,
                                               ByVal FrameResponse As FrameResponse,
                                               ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Displacement

                ' rotationYShearing dell'estr iniziale 
                If SafeSet(RotationYBending(0), nStep) Then
                    RotationYBending(0).Data(nStep) = FrameResponse.External(0).yBending.Data(0)
                Else
                    Return False
                End If

                For j As Integer = 0 To Me.Frame.nSegment - 2
                    'rotationYShearing delle estremita' interne
                    If SafeSet(RotationYBending(j + 1), nStep) Then
                        RotationYBending(j + 1).Data(nStep) = FrameResponse.Internal(j).yBending.Data(0)
                    Else
                        Return False
                    End If
                Next

                'rotationYShearing dell'estr finale
                If SafeSet(RotationYBending(Me.Frame.nSegment), nStep) Then
                    RotationYBending(Me.Frame.nSegment).Data(nStep) = FrameResponse.External(1).yBending.Data(0)
                Else
                    Return False
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Z-bending counterpart of Frame_SetRotationYBending, using the zBending components.
    ''' </summary>
    Private Function Frame_SetRotationZBending(ByVal ResultType As ResultTypeEnum,
                                              ByVal FrameResponse As FrameResponse,
                                              ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Displacement

                ' rotationZShearing dell'estr iniziale 
                If SafeSet(RotationZBending(0), nStep) Then
                    RotationZBending(0).Data(nStep) = FrameResponse.External(0).zBending.Data(0)
                Else
                    Return False
                End If

                For j As Integer = 0 To Me.Frame.nSegment - 2
                    'rotationZShearing delle estremita' interne
                    If SafeSet(RotationZBending(j + 1), nStep) Then
                        RotationZBending(j + 1).Data(nStep) = FrameResponse.Internal(j).zBending.Data(0)
                    Else
                        Return False
                    End If
                Next

                'rotationZShearing dell'estr finale
                If SafeSet(RotationZBending(Me.Frame.nSegment), nStep) Then
                    RotationZBending(Me.Frame.nSegment).Data(nStep) = FrameResponse.External(1).zBending.Data(0)
                Else
                    Return False
                End If


        End Select

        Return True

    End Function

    ''' <summary>
    ''' Writes only the end moments, at stations 0 and nSegment+1, for a Force result; the interior
    ''' stations come from the spring overload of SetHistory. The final-end value is negated: end
    ''' readings of 3 and 3 are stored as 3 and -3.
    ''' </summary>
    Private Function Frame_SetMomentZBending(ByVal ResultType As ResultTypeEnum,
                                             ByVal FrameResponse As FrameResponse,
                                             ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Force
                ' momento nella sez iniziale
                If SafeSet(MomentZBending(0), nStep) Then
                    MomentZBending(0).Data(nStep) = FrameResponse.ExternalForces(0).zBending.Data(0)
                Else
                    Return False
                End If
                ' momento nella sez finale
                If SafeSet(MomentZBending(Me.Frame.nSegment + 1), nStep) Then
                    MomentZBending(Me.Frame.nSegment + 1).Data(nStep) = -FrameResponse.ExternalForces(1).zBending.Data(0)
                Else
                    Return False
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Same stations as Frame_SetMomentZBending, but with the signs the other way round: the
    ''' start-end value is negated and the final-end value kept.
    ''' </summary>
    Private Function Frame_SetMomentYBending(ByVal ResultType As ResultTypeEnum,
                                             ByVal FrameResponse As FrameResponse,
                                             ByVal nStep As Integer) As Boolean

        Select Case ResultType

            Case ResultTypeEnum.Force

                ' momento nella sez iniziale
                If SafeSet(MomentYBending(0), nStep) Then
                    MomentYBending(0).Data(nStep) = -FrameResponse.ExternalForces(0).yBending.Data(0)
                Else
                    Return False
                End If

                ' momento nella sez finale
                If SafeSet(MomentYBending(Me.Frame.nSegment + 1), nStep) Then
                    MomentYBending(Me.Frame.nSegment + 1).Data(nStep) = FrameResponse.ExternalForces(1).yBending.Data(0)
                Else
                    Return False
                End If

        End Select

        Return True

    End Function

    ''' <summary>
    ''' The SpringType argument is not read; the state goes to the hinge of segment SpringIndex.
    ''' </summary>
    Private Function Spring_SetHingeState(ByVal SpringType As SpringType,
                          ByVal SpringIndex As Integer,
                          ByVal state_ As Integer,
                          ByVal nStep As Integer) As Boolean
        Return Me.HingeHistories(SpringIndex).SetState(nStep, state_)

    End Function

    ''' <summary>
    ''' Routes a spring reading to HingeHistories(SpringIndex). For PMM frames only a FrameFlex1
    ''' reading is stored, and the whole param array is passed to SetPMM. Otherwise FrameFlex1,
    ''' FrameFlex2 and FrameAxial readings each go to their own setter with u and f.
    ''' </summary>
    Private Function Spring_SetHinge(ByVal SpringType As SpringType,
                           ByVal SpringIndex As Integer,
                           ByVal u As Single,
                           ByVal f As Single,
                           ByVal param() As Single,
                           ByVal nStep As Integer) As Boolean

        If Me.Frame.GetNMInteraction = FrameTemplate.NMInteractionType.PMM Then
            If SpringType = SpringType.FrameFlex1 Then
                Spring_SetHinge = Me.HingeHistories(SpringIndex).SetPMM(nStep, param)
            End If
        Else
            Select Case SpringType
                Case SpringType.FrameFlex1 : Return Me.HingeHistories(SpringIndex).SetFlex1(nStep, u, f)
                Case SpringType.FrameFlex2 : Return Me.HingeHistories(SpringIndex).SetFlex2(nStep, u, f)
                Case SpringType.FrameAxial : Return Me.HingeHistories(SpringIndex).SetAxial(nStep, u, f)
            End Select
        End If

    End Function

    Private Function Spring_SetDisplacementXAxial(ByVal SpringType As SpringType,
                                    ByVal SpringIndex As Integer,
                                    ByVal u As Single,
                                    ByVal f As Single,
                                    ByVal param() As Single,
                                    ByVal nStep As Integer) As Boolean

        Return True

    End Function

    Private Function Spring_SetDisplacementYShearing(ByVal SpringType As SpringType,
                                    ByVal SpringIndex As Integer,
                                    ByVal u As Single,
                                    ByVal f As Single,
                                    ByVal param() As Single,
                                    ByVal nStep As Integer) As Boolean

        Return True

    End Function

    Private Function Spring_SetDisplacementZShearing(ByVal SpringType As SpringType,
                                     ByVal SpringIndex As Integer,
                                     ByVal u As Single,
                                     ByVal f As Single,
                                     ByVal param() As Single,
                                     ByVal nStep As Integer) As Boolean

        Return True

    End Function

    Private Function Spring_SetRotationYBending(ByVal SpringType As SpringType,
                                    ByVal SpringIndex As Integer,
                                    ByVal u As Single,
                                    ByVal f As Single,
                                    ByVal param() As Single,
                                    ByVal nStep As Integer) As Boolean

        Return True

    End Function

    Private Function Spring_SetRotationZBending(ByVal SpringType As SpringType,
                                    ByVal SpringIndex As Integer,
                                    ByVal u As Single,
                                    ByVal f As Single,
                                    ByVal param() As Single,
                                    ByVal nStep As Integer) As Boolean



        Return True

    End Function

    Private Function Spring_SetForceXAxial(ByVal SpringType As SpringType,
                                 ByVal SpringIndex As Integer,
                                 ByVal u As Single,
                                 ByVal f As Single,
                                 ByVal param() As Single,
                                 ByVal nStep As Integer) As Boolean

        Return True

    End Function

    Private Function Spring_SetForceYShearing(ByVal SpringType As SpringType,
                                ByVal SpringIndex As Integer,
                                ByVal u As Single,
                                ByVal f As Single,
                                ByVal param() As Single,
                                ByVal nStep As Integer) As Boolean

        Return True

    End Function

    Private Function Spring_SetForceZShearing(ByVal SpringType As SpringType,
                                 ByVal SpringIndex As Integer,
                                 ByVal u As Single,
                                 ByVal f As Single,
                                 ByVal param() As Single,
                                 ByVal nStep As Integer) As Boolean


        Return True

    End Function

    ''' <summary>
    ''' Puts this spring's moment at station SpringIndex+1. Without interaction a FrameFlex1 reading
    ''' supplies -f; for PMM a FrameFlex1 reading supplies -param(3), so param must then hold at
    ''' least four values. Other spring types leave the array alone and still return True.
    ''' </summary>
    Private Function Spring_SetMomentZBending(ByVal SpringType As SpringType,
                                    ByVal SpringIndex As Integer,
                                    ByVal u As Single,
                                    ByVal f As Single,
                                    ByVal param() As Single,
                                    ByVal nStep As Integer) As Boolean

        If Me.Frame.GetNMInteraction = FrameTemplate.NMInteractionType.NONE Then
            If SpringType = SpringType.FrameFlex1 Then
                If SafeSet(MomentZBending(SpringIndex + 1), nStep) Then
                    MomentZBending(SpringIndex + 1).Data(nStep) = -f
                Else
                    Return False
                End If
            End If
        ElseIf Me.Frame.GetNMInteraction = FrameTemplate.NMInteractionType.PMM Then
            If SpringType = SpringType.FrameFlex1 Then
                If SafeSet(MomentZBending(SpringIndex + 1), nStep) Then
                    MomentZBending(SpringIndex + 1).Data(nStep) = -param(3)
                Else
                    Return False
                End If
            End If

        Else
            ' Any interaction type other than NONE and PMM raises run-time error 200 through the
            ' Error statement instead of returning False.
            Error 200
        End If

        Return True

    End Function

    ''' <summary>
    ''' Y-direction counterpart of Spring_SetMomentZBending. Without interaction a FrameFlex2
    ''' reading supplies f unnegated. For PMM the FrameFlex1 reading supplies param(4), so param
    ''' must then hold at least five values.
    ''' </summary>
    Private Function Spring_SetMomentYBending(ByVal SpringType As SpringType,
                                    ByVal SpringIndex As Integer,
                                    ByVal u As Single,
                                    ByVal f As Single,
                                    ByVal param() As Single,
                                    ByVal nStep As Integer) As Boolean

        If Me.Frame.GetNMInteraction = FrameTemplate.NMInteractionType.NONE Then
            If SpringType = SpringType.FrameFlex2 Then
                If SafeSet(MomentYBending(SpringIndex + 1), nStep) Then
                    MomentYBending(SpringIndex + 1).Data(nStep) = f
                Else
                    Return False
                End If
            End If
        ElseIf Me.Frame.GetNMInteraction = FrameTemplate.NMInteractionType.PMM Then
            If SpringType = SpringType.FrameFlex1 Then
                If SafeSet(MomentYBending(SpringIndex + 1), nStep) Then
                    MomentYBending(SpringIndex + 1).Data(nStep) = param(4)
                Else
                    Return False
                End If
            End If
        Else
            Error 200
        End If

        Return True

    End Function

    ''' <param name="n">Step</param>
    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetDisplacementXAxialAtStep(ByVal n As Integer,
                                                Optional ByVal datatype As DataType = DataType.Data) As NumericList

        ' ResultsAvailable compares this object's Analysis with the form's current analyses. When
        ' neither matches, the form is told and Nothing is returned, so callers must handle
        ' Nothing.
        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If

        Dim res As NumericList = New NumericList(2, False)
        Dim FlagError As Boolean = False

        ' The axial diagram has only the two ends, placed at abscissas 0 and 1.
        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            res.Data(1) = 1
            Return res
        End If

        For j As Integer = 0 To 1
            If DisplacementXAxial Is Nothing = False Then
                ' If FlagError comes back True for either end, the partial list is dropped and
                ' Nothing is returned.
                res.Add(DisplacementXAxial(j).SafeGet(n, FlagError))
                If FlagError = True Then Return Nothing
            Else
                ' A missing array gives zeros, so a frame without this direction still yields a
                ' two-value list.
                res.Add(0.0)
            End If
        Next

        Return res

    End Function

    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetForceXAxialAtStep(ByVal n As Integer,
                                     Optional ByVal datatype As DataType = DataType.Data) As NumericList
        Dim res As NumericList = New NumericList(2, False)

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If
        Dim FlagError As Boolean = False

        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            res.Data(1) = 1
            Return res
        End If

        For j As Integer = 0 To 1
            If ForceXAxial Is Nothing = False Then
                ' Reads the two end axial forces; the other slots of ForceXAxial hold no list.
                res.Add(ForceXAxial(j).SafeGet(n, FlagError))
                If FlagError = True Then Return Nothing
            Else
                res.Add(0.0)
            End If
        Next

        Return res

    End Function

    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetForceYShearingAtStep(ByVal n As Integer,
                                            Optional ByVal datatype As DataType = DataType.Data) As NumericList

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If

        Dim FlagError As Boolean = False
        ' The interaction flag chooses between the 2*nSegment pair layout and the end-only layout,
        ' matching how Frame_SetForceYShearing wrote the entries.
        If Me.Frame.GetInteraction() = True Then
            Dim res As NumericList = New NumericList(2 * Me.Frame.nSegment, False)
            If datatype = DataType.Abscissa Then
                ' For nSegment = 3 with segment ends at 0.3 and 0.7, this gives 0, 0.3, 0.3, 0.7,
                ' 0.7, 1. That is six abscissas for the six shear entries, so each segment runs
                ' from its start shear to its end shear.
                res.Add(0.0)
                For j As Integer = 0 To Me.Frame.nSegment - 2
                    ' Each interior segment end is added twice. Abscissas run from 0 to 1.
                    res.Add(Me.Frame.SegEnd(j))
                    res.Add(Me.Frame.SegEnd(j))
                Next
                res.Add(1.0)
            Else
                ' Entries are read in the order they were written: start of segment 0, end of
                ' segment 0, start of segment 1, and so on.
                For j As Integer = 0 To (2 * Me.Frame.nSegment) - 1
                    If ForceYShearing Is Nothing = False Then
                        res.Add(ForceYShearing(j).SafeGet(n, FlagError))
                        If FlagError = True Then Return Nothing
                    Else
                        res.Add(0.0)
                    End If
                Next
            End If
            Return res
        Else
            ' Without interaction only the two end shears are returned, entries 0 and nSegment+1;
            ' the linear interior entries are skipped.
            Dim res As NumericList = New NumericList(2, False)
            If datatype = DataType.Abscissa Then
                res.Add(0.0)
                res.Add(1.0)
            Else
                ' When Frame.Beh is 1, both ends are reported as 0 without reading ForceYShearing.
                If Me.Frame.Beh = 1 Then
                    res.Add(0.0)
                    res.Add(0.0)
                Else
                    res.Add(ForceYShearing(0).SafeGet(n, FlagError))
                    res.Add(ForceYShearing(Me.Frame.nSegment + 1).SafeGet(n, FlagError))
                End If

                ' This single FlagError check covers both SafeGet calls above.
                If FlagError = True Then Return Nothing
            End If
            Return res
        End If


    End Function

    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetForceZShearingAtStep(ByVal n As Integer,
                                            Optional ByVal datatype As DataType = DataType.Data) As NumericList

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If

        Dim FlagError As Boolean = False
        If Me.Frame.GetInteraction() = True Then
            Dim res As NumericList = New NumericList(2 * Me.Frame.nSegment, False)
            If datatype = DataType.Abscissa Then
                res.Add(0.0)
                For j As Integer = 0 To Me.Frame.nSegment - 2
                    res.Add(Me.Frame.SegEnd(j))
                    res.Add(Me.Frame.SegEnd(j))
                Next
                res.Add(1.0)
            Else
                ' The Z shear array exists only for behaviour code 3. For other codes a list of
                ' 2*nSegment zeros keeps the data the same length as the abscissas.
                If Me.Frame.GetBehaviour() = 3 Then
                    For j As Integer = 0 To (2 * Me.Frame.nSegment) - 1
                        If ForceZShearing Is Nothing = False Then
                            res.Add(ForceZShearing(j).SafeGet(n, FlagError))
                            If FlagError = True Then Return Nothing
                        Else
                            res.Add(0.0)
                        End If
                    Next
                Else
                    For j As Integer = 0 To (2 * Me.Frame.nSegment) - 1
                        res.Add(0.0)
                    Next
                End If
            End If
            Return res
        Else
            Dim res As NumericList = New NumericList(2, False)
            If datatype = DataType.Abscissa Then
                res.Add(0.0)
                res.Add(1.0)
            Else
                If Me.Frame.GetBehaviour() = 3 Then
                    res.Add(ForceZShearing(0).SafeGet(n, FlagError))
                    res.Add(ForceZShearing(Me.Frame.nSegment + 1).SafeGet(n, FlagError))
                    If FlagError = True Then Return Nothing
                Else
                    res.Add(0.0)
                    res.Add(0.0)
                End If
            End If
            Return res
        End If


    End Function

    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetDisplacementYShearingAtStep(ByVal n As Integer,
                                     Optional ByVal datatype As DataType = DataType.Data) As NumericList

        ' Sized for the nSegment+1 node stations.
        Dim res As NumericList = New NumericList(Me.Frame.nSegment + 1, False)

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If
        Dim FlagError As Boolean = False

        ' Abscissas are normalised positions: 0 for the start end, the Frame.SegEnd values in
        ' between, and 1.0 for the final end.
        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            For j As Integer = 0 To Me.Frame.nSegment - 1
                res.Data(j + 1) = Me.Frame.SegEnd(j)
            Next
            ' This replaces the value the loop wrote at index nSegment, so the final end is
            ' exactly 1.0 whatever SegEnd(nSegment-1) holds.
            res.Data(Me.Frame.nSegment) = 1.0

        Else
            ' Reads stations 0..nSegment, the same node layout that Frame_SetDisplacementYShearing
            ' writes.
            For j As Integer = 0 To Me.Frame.nSegment
                If DisplacementYShearing Is Nothing = False Then
                    res.Add(DisplacementYShearing(j).SafeGet(n, FlagError))
                    If FlagError = True Then Return Nothing
                Else
                    res.Add(0.0)
                End If
            Next
        End If

        Return res

    End Function

    ''' <param name="n">istante</param>
    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetDisplacementZShearingAtStep(ByVal n As Integer,
                                     Optional ByVal datatype As DataType = DataType.Data) As NumericList

        ' Same station layout and abscissas as GetDisplacementYShearingAtStep, for the Z
        ' direction.
        Dim res As NumericList = New NumericList(Me.Frame.nSegment + 1, False)

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If
        Dim FlagError As Boolean = False

        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            For j As Integer = 0 To Me.Frame.nSegment - 1
                res.Data(j + 1) = Me.Frame.SegEnd(j)
            Next
            res.Data(Me.Frame.nSegment) = 1.0

        Else

            For j As Integer = 0 To Me.Frame.nSegment
                If DisplacementZShearing Is Nothing = False Then
                    res.Add(DisplacementZShearing(j).SafeGet(n, FlagError))
                    If FlagError = True Then Return Nothing
                Else
                    res.Add(0.0)
                End If
            Next
        End If

        Return res

    End Function

    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetRotationYBendingAtStep(ByVal n As Integer,
                                       Optional ByVal datatype As DataType = DataType.Data) As NumericList

        Dim res As NumericList = New NumericList(Me.Frame.nSegment + 1, False)

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If
        Dim FlagError As Boolean = False

        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            For j As Integer = 0 To Me.Frame.nSegment - 1
                ' Rotations are stored at the nodes, so each station sits at its segment end.
                ' Index nSegment is then set to exactly 1.0.
                res.Data(j + 1) = Me.Frame.SegEnd(j)
            Next
            res.Data(Me.Frame.nSegment) = 1.0
        Else
            For j As Integer = 0 To Me.Frame.nSegment
                If RotationYBending Is Nothing = False Then
                    res.Add(RotationYBending(j).SafeGet(n, FlagError))
                    If FlagError = True Then Return Nothing
                Else
                    res.Add(0.0)
                End If
            Next
        End If

        Return res

    End Function

    ''' <param name="datatype">
    ''' -abscissa 
    ''' -data
    ''' </param>
    Public Function GetRotationZBendingAtStep(ByVal n As Integer,
                                      Optional ByVal datatype As DataType = DataType.Data) As NumericList

        ' Same node layout and abscissas as GetRotationYBendingAtStep, for Z bending.
        Dim res As NumericList = New NumericList(Me.Frame.nSegment + 1, False)

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If
        Dim FlagError As Boolean = False

        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            For j As Integer = 0 To Me.Frame.nSegment - 1
                res.Data(j + 1) = Me.Frame.SegEnd(j)
            Next
            res.Data(Me.Frame.nSegment) = 1.0

        Else
            For j As Integer = 0 To Me.Frame.nSegment
                If RotationZBending Is Nothing = False Then
                    res.Add(RotationZBending(j).SafeGet(n, FlagError))
                    If FlagError = True Then Return Nothing
                Else
                    res.Add(0.0)
                End If
            Next
        End If

        Return res

    End Function

    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetMomentZBendingAtStep(ByVal n As Integer,
                                   Optional ByVal datatype As DataType = DataType.Data) As NumericList

        ' Sized for nSegment+2 moment stations: both ends plus one hinge station per segment.
        Dim res As NumericList = New NumericList(Me.Frame.nSegment + 2, False)

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If
        Dim FlagError As Boolean = False

        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            For j As Integer = 0 To Me.Frame.nSegment - 1
                ' Hinge j's moment is placed at the middle of segment j: the segment end minus
                ' half the segment's length over the frame length. With SegEnd(0) = 0.4, SegLen(0)
                ' = 4 and Len = 10, station 1 sits at 0.4 - 0.2 = 0.2.
                res.Data(j + 1) = Me.Frame.SegEnd(j) - Me.Frame.SegLen(j) / Me.Frame.Len / 2
            Next
            res.Data(Me.Frame.nSegment + 1) = 1.0
        Else
            ' Reads all nSegment+2 stations: the end moments at 0 and nSegment+1 from
            ' FrameResponse, and the hinge moments between them from the spring readings.
            For j As Integer = 0 To Me.Frame.nSegment + 1
                If MomentZBending Is Nothing = False Then
                    res.Add(MomentZBending(j).SafeGet(n, FlagError))
                    If FlagError = True Then Return Nothing
                Else
                    res.Add(0.0)
                End If
            Next
        End If

        Return res

    End Function

    ''' <param name="datatype">
    ''' -abscissa
    ''' -data
    ''' </param>
    Public Function GetMomentYBendingAtStep(ByVal n As Integer,
                                 Optional ByVal datatype As DataType = DataType.Data) As NumericList

        ' Same stations and midpoint abscissas as GetMomentZBendingAtStep, for Y bending.
        Dim res As NumericList = New NumericList(Me.Frame.nSegment + 2, False)

        If Me.ResultsAvailable = False Then
            Me.NoResultsAvailable()
            Return Nothing
        End If
        Dim FlagError As Boolean = False

        If datatype = DataType.Abscissa Then
            res.Data(0) = 0
            For j As Integer = 0 To Me.Frame.nSegment - 1
                res.Data(j + 1) = Me.Frame.SegEnd(j) - Me.Frame.SegLen(j) / Me.Frame.Len / 2
            Next
            res.Data(Me.Frame.nSegment + 1) = 1.0
        Else
            For j As Integer = 0 To Me.Frame.nSegment + 1
                If MomentYBending Is Nothing = False Then
                    res.Add(MomentYBending(j).SafeGet(n, FlagError))
                    If FlagError = True Then Return Nothing
                Else
                    res.Add(0.0)
                End If
            Next
        End If

        Return res

    End Function


    ''' <summary>
    ''' Returns the largest absolute value, over all steps and stations, of the array behind one
    ''' diagram type. Each list's extremes are refreshed with UpdateMinMax before MaxAbs is read. A
    ''' missing array yields 0, except for ForceZ, which yields 1.0; an unlisted diagram type also
    ''' yields 1.0.
    ''' </summary>
    Public Function GetOverallMaximum(ByVal diatype As FrameDiagramType) As Single

        Dim i As Integer
        Dim m, res As Single

        ' Because res starts at 0 and only ever rises, the result is never negative, and it stays
        ' 0 when the array is absent or all its values are zero.
        res = 0
        Select Case diatype

            Case FrameDiagramType.DisplacementX
                If DisplacementXAxial Is Nothing = False Then
                    For i = 0 To DisplacementXAxial.GetUpperBound(0)
                        DisplacementXAxial(i).UpdateMinMax()
                        m = DisplacementXAxial(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res


            Case FrameDiagramType.DisplacementY
                If DisplacementYShearing Is Nothing = False Then
                    For i = 0 To DisplacementYShearing.GetUpperBound(0)
                        DisplacementYShearing(i).UpdateMinMax()
                        m = DisplacementYShearing(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res


            Case FrameDiagramType.DisplacementZ
                If DisplacementZShearing Is Nothing = False Then
                    For i = 0 To DisplacementZShearing.GetUpperBound(0)
                        DisplacementZShearing(i).UpdateMinMax()
                        m = DisplacementZShearing(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res
            Case FrameDiagramType.RotationY
                If RotationYBending Is Nothing = False Then
                    For i = 0 To RotationYBending.GetUpperBound(0)
                        RotationYBending(i).UpdateMinMax()
                        m = RotationYBending(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res
            Case FrameDiagramType.RotationZ
                If RotationZBending Is Nothing = False Then
                    For i = 0 To RotationZBending.GetUpperBound(0)
                        RotationZBending(i).UpdateMinMax()
                        m = RotationZBending(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res

            ' Only entries 0 and 1 of ForceXAxial hold lists, so the two ends are compared
            ' directly instead of looping over the whole array.
            Case FrameDiagramType.ForceX
                If ForceXAxial Is Nothing = False Then
                    Me.ForceXAxial(0).UpdateMinMax()
                    Me.ForceXAxial(1).UpdateMinMax()
                    Return BaseLyr.UtilBase.Max(Me.ForceXAxial(0).MaxAbs, Me.ForceXAxial(1).MaxAbs)
                Else
                    Return res
                End If

            Case FrameDiagramType.ForceY
                If ForceYShearing Is Nothing = False Then
                    For i = 0 To ForceYShearing.GetUpperBound(0)
                        ForceYShearing(i).UpdateMinMax()
                        m = ForceYShearing(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res

            Case FrameDiagramType.ForceZ
                If ForceZShearing Is Nothing = False Then
                    For i = 0 To ForceZShearing.GetUpperBound(0)
                        ForceZShearing(i).UpdateMinMax()
                        m = ForceZShearing(i).MaxAbs
                        If m > res Then res = m
                    Next
                    Return res
                Else
                    Return 1.0
                End If
            Case FrameDiagramType.MomentY
                If MomentYBending Is Nothing = False Then
                    For i = 0 To MomentYBending.GetUpperBound(0)
                        MomentYBending(i).UpdateMinMax()
                        m = MomentYBending(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res
            Case FrameDiagramType.MomentZ
                If MomentZBending Is Nothing = False Then
                    For i = 0 To MomentZBending.GetUpperBound(0)
                        MomentZBending(i).UpdateMinMax()
                        m = MomentZBending(i).MaxAbs
                        If m > res Then res = m
                    Next
                End If
                Return res
            Case Else
                Return 1.0
        End Select


    End Function

    ''' <summary>
    ''' True only when this object's Analysis is the same instance as the form's current
    ''' ForceAnalysis or DisplacementAnalysis; otherwise the function keeps its default of False. Or
    ''' evaluates both sides, so frm must be a frmElementResponse whose CurrentAnalysis is set.
    ''' </summary>
    Private Function ResultsAvailable() As Boolean

        If Me.Analysis Is CType(frm, frmElementResponse).CurrentAnalysis.ForceAnalysis Or Me.Analysis Is CType(frm, frmElementResponse).CurrentAnalysis.DisplacementAnalysis Then
            ResultsAvailable = True
        End If

    End Function

    ''' <summary>
    ''' Passes the missing-results case to the form's ResultsNotAvailable; the getters call it just
    ''' before returning Nothing.
    ''' </summary>
    Private Sub NoResultsAvailable()
        CType(frm, frmElementResponse).ResultsNotAvailable()
    End Sub

    ''' <summary>
    ''' Records that the data kinds in what have been read for the segment starting at
    ''' SegmentStartIndex, in the displacement or the force flag array. WhatToReadEnum values are
    ''' combined as bits, and NewResults is raised only when the OR adds a bit that was not already
    ''' set.
    ''' </summary>
    Public Sub HasBeenRead(ByVal what As _3DOutFile.WhatToReadEnum,
                           ByVal DisplacementPhase As Boolean,
                           ByVal SegmentStartIndex As Integer)

        Dim TempByte As Byte
        If DisplacementPhase = True Then
            TempByte = Me.WhatHasBeenReadDispl(SegmentStartIndex)
            ' For example, a byte of 1 ORed with 2 becomes 3 and NewResults turns on, while ORing
            ' 2 into 3 leaves the byte and NewResults unchanged.
            Me.WhatHasBeenReadDispl(SegmentStartIndex) = Me.WhatHasBeenReadDispl(SegmentStartIndex) Or what
            If Me.WhatHasBeenReadDispl(SegmentStartIndex) <> TempByte Then
                Me.NewResults = True
            End If
        Else
            TempByte = Me.WhatHasBeenReadForce(SegmentStartIndex)
            Me.WhatHasBeenReadForce(SegmentStartIndex) = Me.WhatHasBeenReadForce(SegmentStartIndex) Or what
            If Me.WhatHasBeenReadForce(SegmentStartIndex) <> TempByte Then
                Me.NewResults = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears NewResults so that the next HasBeenRead that adds a bit can signal fresh data again;
    ''' the read-flag arrays are left as they are.
    ''' </summary>
    Public Function ResetNewResults() As Boolean
        Me.NewResults = False
    End Function
End Class
