' Stores and evaluates one shear check for a frame at a given abscissa, in two local directions
' (fields ending in 2 and 3). Shear2Check and Shear3Check fill the resistance, demand, ratio and
' pass/fail fields from the section's shear resistances, and CheckMinStirrup can fail them on
' minimum-stirrup rules. The results are then shown in ListViews through AddToListView or
' AddToEnvelopeListView, or merged into an envelope checker through EnvelopeWith, which keeps the
' lower ratio per direction. Serialize and inSerialize write and read the same fields as tagged
' binary records. Analyses are written as indices and resolved against model on read, so model
' must be set (by any constructor) before inSerialize runs.
Imports System.Drawing
Imports System.IO
Imports BaseLyr
Imports BaseLyr.FileUtilities
Imports BaseLyr.UtilBase
Imports lang3dm
Public Class Checker
    ''' <summary>
    ''' Record codes for Serialize and inSerialize: each value is written as this code byte followed
    ''' by its payload, so a code must never change or be reused once files exist; BFILE_HINGE also
    ''' marks the end of a checker's records.
    ''' </summary>
    Const BFILE_ANALYSIS As Byte = 1
    Const BFILE_LIMITSTATE As Byte = 2
    Const BFILE_HINGE As Byte = 3
    Const BFILE_NAME As Byte = 4
    Const BFILE_VRSD2 As Byte = 5
    Const BFILE_VRCD2 As Byte = 6
    Const BFILE_VRD2 As Byte = 7
    Const BFILE_VSD2 As Byte = 8
    Const BFILE_CHECK2 As Byte = 9
    Const BFILE_RATIO2 As Byte = 10
    Const BFILE_VRSD3 As Byte = 11
    Const BFILE_VRCD3 As Byte = 12
    Const BFILE_VRD3 As Byte = 13
    Const BFILE_VSD3 As Byte = 14
    Const BFILE_CHECK3 As Byte = 15
    Const BFILE_RATIO3 As Byte = 16
    Const BFILE_ENVELOPENEW As Byte = 17
    Const BFILE_ENVELOPELSD As Byte = 18
    Const BFILE_ENVELOPANALYSIS2 As Byte = 19
    Const BFILE_ENVELOPANALYSIS3 As Byte = 20
    Const BFILE_ENVELOPHINGEINDEX2 As Byte = 21
    Const BFILE_ENVELOPHINGEINDEX3 As Byte = 22
    Const BFILE_FRAMEABSCISSA As Byte = 23
    Const BFILE_GEOMETRYFRAMEABSCISSA As Byte = 24 ' Frame abscissa mapped on geometry
    Const BFILE_NSTEP As Byte = 25
    Const BFILE_ENVELOPESLUANALYSIS As Byte = 26
    Const BFILE_ISSTIRRUMIN As Byte = 27
    Const BFILE_Vr2 As Byte = 29
    Const BFILE_Vw2 As Byte = 30
    Const BFILE_Lv2 As Byte = 31
    Const BFILE_Duct2 As Byte = 32
    Const BFILE_Vr3 As Byte = 33
    Const BFILE_Vw3 As Byte = 34
    Const BFILE_Lv3 As Byte = 35
    Const BFILE_Duct3 As Byte = 36
    Const BFILE_N2 As Byte = 37
    Const BFILE_N3 As Byte = 38
    Const BFILE_Stp2 As Byte = 39
    Const BFILE_Stp3 As Byte = 40
    Public Frame As Frame
    Public FrameHistory As FrameHistory
    Public FrameEnvelope As FrameResponse
    ''' <summary>
    ''' Position along the frame where the check applies; GetSection divides it by Frame.Len to pick
    ''' the section, and envelope copies overwrite it with the governing checker's value.
    ''' </summary>
    Public FrameAbscissa As Single
    Public GeometryFrameAbscissa As Single         ' Abscissa mapped on geometry
    Public Section As Section
    Public Analysis As AUStatic
    Public LimitState As AnalysisLimitStateStep
    ''' <summary>
    ''' Analysis step the check refers to; it goes into ListView group names and Analysis.GetCb, and
    ''' is compared with LimitState.nStepCapacity.
    ''' </summary>
    Public nStep As Integer
    ''' <summary>
    ''' Only filled by inSerialize from BFILE_LIMITSTATE; the shown code never turns it back into a
    ''' LimitState object.
    ''' </summary>
    Public LimitStateIndex As Integer
    Public HingeIndex As Integer
    Public EnvelopeLimitStateDefinition As LimitStateDefinition
    ''' <summary>
    ''' Set to -1 at the start of inSerialize and replaced only when a BFILE_ENVELOPELSD record is
    ''' read, so -1 means the saved checker had no envelope limit-state definition.
    ''' </summary>
    Public EnvelopeLimitStateDefinitionIndex As Integer
    Public EnvelopeSLUAnalysis As AUStatic
    ''' <summary>
    ''' True on a fresh envelope checker; the first EnvelopeWith copies everything and clears it,
    ''' and AddToEnvelopeListView skips checkers where it is still True.
    ''' </summary>
    Public EnvelopeNew As Boolean
    Public TreeNode As TreeNode
    ''' <summary>
    ''' Direction-2 results: Vrsd2 and Vrcd2 are the two resistances from Section.ComputeVr, Vrd2
    ''' the governing resistance and Vsd2 the absolute demand.
    ''' </summary>
    Public Vrsd2 As Single
    Public Vrcd2 As Single
    ''' <summary>
    ''' Output of Section.ComputeVrr; it feeds Vrd2, but no record code exists for it, so it is not
    ''' persisted and CopyCheck2From does not copy it.
    ''' </summary>
    Public Vrrd2 As Single
    Public Vrd2 As Single = 0.0
    Public Vsd2 As Single
    ''' <summary>
    ''' Pass flag for direction 2; GetImageIndex reads it alone for non-3D frames and together with
    ''' check3 for 3D frames.
    ''' </summary>
    Public check2 As Boolean
    ''' <summary>
    ''' Vrd2 / Vsd2, with 0 for 0/0 and a ceiling of 1e10; a value below 1 means the check failed.
    ''' </summary>
    Public SafetyRatio2 As Single
    ' added
    Public Vr2 As Single
    Public Vw2 As Single
    Public Lv2 As Single
    Public Duct2 As Single
    Public Vrsd3 As Single
    Public Vrcd3 As Single
    Public Vrrd3 As Single
    Public Vrd3 As Single = 0.0
    Public Vsd3 As Single
    Public check3 As Boolean
    Public SafetyRatio3 As Single
    ' added
    Public Vr3 As Single
    Public Vw3 As Single
    Public Lv3 As Single
    Public Duct3 As Single
    ''' <summary>
    ''' Axial force passed to the last Shear2Check / Shear3Check call, kept for display and
    ''' serialization.
    ''' </summary>
    Public N2 As Single
    Public N3 As Single
    ''' <summary>
    ''' Step indices shown (plus one) in the list views; in the shown code they are assigned only
    ''' when reading a file.
    ''' </summary>
    Public Stp2 As Integer
    Public Stp3 As Integer
    Public name As String
    Public IsStirrupMin As Boolean  ' true if minimum stirrup provided
    ''' <summary>The model the checker refers to: as long as Checker object has a Frame (the IDChecker can be 0), x can be not empty if property changes in the model are there.</summary>
    Public model As Model
    ' Stores pointer to Frame collection and x array of analysis (envelope values)
    Public EnvelopAnalysis2 As AUStatic
    Public EnvelopAnalysis3 As AUStatic
    ''' <summary>
    ''' Hinge index of the checker whose results were last copied into this envelope for each
    ''' direction.
    ''' </summary>
    Public EnvelopHingeIndex2 As Integer
    Public EnvelopHingeIndex3 As Integer
    ''' <summary>
    ''' Builds a checker from a frame's analysis history; frmh.Analysis must be a StaticAnalysis,
    ''' because CType throws on any other type, and its ParentPush becomes Analysis.
    ''' </summary>
    Public Sub New(f As Frame, frmh As FrameHistory, nm As String, Hi As Integer, Optional sl As AnalysisLimitStateStep = Nothing)

        model = f.model
        Frame = f
        FrameHistory = frmh
        FrameEnvelope = Nothing
        name = nm
        Section = Frame.GetSection()
        HingeIndex = Hi
        TreeNode = Nothing
        ' Analysis is the parent push analysis, not the history's own analysis, so Compare,
        ' filters and group names all use the parent's name.
        Analysis = CType(FrameHistory.Analysis, StaticAnalysis).ParentPush
        LimitState = sl
        EnvelopeLimitStateDefinition = Nothing
    End Sub
    ''' <summary>
    ''' Minimal checker holding only the frame and its section; name, Analysis and HingeIndex stay
    ''' unset, so methods reading Analysis.Name will fail until Analysis is assigned.
    ''' </summary>
    Public Sub New(f As Frame)
        model = f.model
        Frame = f
        FrameHistory = Nothing
        FrameEnvelope = Nothing
        Section = Frame.GetSection
        EnvelopeSLUAnalysis = Nothing
        EnvelopeLimitStateDefinition = Nothing
    End Sub
    ''' <summary>
    ''' Builds a checker from an envelope response at abscissa x; x is stored in FrameAbscissa so
    ''' later GetSection calls pick the section there.
    ''' </summary>
    Public Sub New(f As Frame, frmEnv As FrameResponse, analysis_ As AUStatic, nm As String, Hi As Integer, x As Single, Optional sl As AnalysisLimitStateStep = Nothing)
        model = f.model
        Frame = f
        FrameHistory = Nothing
        FrameEnvelope = frmEnv
        name = nm
        Section = Frame.GetSection()
        HingeIndex = Hi
        TreeNode = Nothing
        Me.Analysis = analysis_
        LimitState = sl
        FrameAbscissa = x
        EnvelopeSLUAnalysis = Nothing
        EnvelopeLimitStateDefinition = Nothing
    End Sub
    ''' <summary>
    ''' Builds an empty envelope container for a limit-state definition, named "frame - definition";
    ''' EnvelopeNew = True makes the first EnvelopeWith copy both directions unconditionally.
    ''' </summary>
    Public Sub New(f As Frame, lsd As LimitStateDefinition)
        model = f.model
        Frame = f
        FrameHistory = Nothing
        FrameEnvelope = Nothing
        name = Frame.ElementName(False) & " - " & lsd.Name
        Section = Frame.GetSection()
        HingeIndex = 0
        TreeNode = Nothing
        Analysis = Nothing
        LimitState = Nothing
        EnvelopeSLUAnalysis = Nothing
        EnvelopeLimitStateDefinition = lsd
        EnvelopeNew = True
    End Sub
    ''' <summary>
    ''' Builds an empty envelope container for one analysis, used both as Analysis and
    ''' EnvelopeSLUAnalysis, named "frame - analysis"; like the limit-state container, it starts
    ''' with EnvelopeNew = True.
    ''' </summary>
    Public Sub New(f As Frame, aus As AUStatic)
        model = f.model
        Frame = f
        FrameHistory = Nothing
        FrameEnvelope = Nothing
        name = Frame.ElementName(False) & " - " & aus.Name
        Section = Frame.GetSection()
        HingeIndex = 0
        TreeNode = Nothing
        Me.Analysis = aus
        LimitState = Nothing
        EnvelopeSLUAnalysis = aus
        EnvelopeLimitStateDefinition = Nothing
        EnvelopeNew = True
    End Sub
    ''' <summary>
    ''' Perform check for checker for SLU Shear for first direction (y = r2 = 2 normally, y = r1 = 1 for publishing mode)
    ''' </summary>
    ''' <param name="Vs">Shear demand at checker abscissa</param>
    ''' <param name="sigmacp">design stress for the frame</param>
    ''' <param name="x"></param>
    ''' <param name="CheckMinimum">Add check of minimum stirrup</param>
    ''' <param name="aus"></param>
    ''' <param name="Lv"></param>
    ''' <returns>true if verified</returns>
    Public Function Shear2Check(Vs As Single, sigmacp As Single, x As Single, CheckMinimum As Boolean, aus As AUStatic, Lv As Single, Duct As Single, N As Single) As Boolean
        ' Hold the resistances from the ComputeVr call with the extra π/4 argument; only the
        ' concrete value is used, as input to ComputeVrNTC18.
        Dim Vrsd_increased As Single
        Dim Vrcd_increased As Single
        N2 = N
        Lv2 = Lv
        Duct2 = Duct
        Vsd2 = System.Math.Abs(Vs)
        Me.Analysis = aus
        ' GetSection uses FrameAbscissa, not the x argument, so FrameAbscissa must already match x
        ' for the section and the resistances to refer to the same point.
        Me.Section = GetSection()
        ' Check if earthquake  analysis
        If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 AndAlso model.ExistingBuilding AndAlso aus.AUAnalysisType = _3DMCore.Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
            ' Same call as the next line, but with the extra π/4 argument; its outputs go into the
            ' local increased values and never into Vrsd2 / Vrcd2.
            Me.Section.ComputeVr(Vrsd_increased, Vrcd_increased, sigmacp, 2, True, Frame, x, Math.PI / 4.0)
            Me.Section.ComputeVr(Vrsd2, Vrcd2, sigmacp, 2, True, Frame, x)
            Section.ComputeVrr(Vrrd2, 2, 0.0, False)
            ' The sum of the ComputeVr and ComputeVrr values is capped by Vrcd2; if the sum is
            ' exactly zero, Vrcd2 alone is used. Example: Vrsd2 = 50, Vrrd2 = 10, Vrcd2 = 45 gives
            ' Vrd2 = min(60, 45) = 45.
            Dim BoxDirection As Single = Vrsd2 + Vrrd2
            If BoxDirection <> 0.0 Then
                Vrd2 = Min(BoxDirection, Vrcd2)
            Else
                Vrd2 = Vrcd2
            End If
            ' Fills Vw2 and Vr2 from axial force N, Lv, Duct and the increased concrete value;
            ' Vrrd2 is passed in as well.
            Me.Section.ComputeVrNTC18(Vw2, Vr2, Vrcd_increased, N, 2, True, Lv, Duct, Frame, x, Vrrd2)
            ' Duct chooses how Vr2 is combined with Vrd2: below 2 the larger one wins, above 3 Vr2
            ' replaces Vrd2, and from 2 to 3 Vr2 is taken if larger, otherwise the result is
            ' blended linearly.
            If Duct < 2 Then
                If Vr2 > Vrd2 Then
                    Vrd2 = Vr2
                End If
            ElseIf Duct > 3 Then
                Vrd2 = Vr2
            Else
                If Vr2 > Vrd2 Then
                    Vrd2 = Vr2
                Else
                    ' Linear blend between Vrd2 at Duct = 2 and Vr2 at Duct = 3. Example: Vrd2 =
                    ' 100, Vr2 = 80, Duct = 2.5 gives 100 + (80 − 100) × 0.5 = 90.
                    Vrd2 = Vrd2 + (Vr2 - Vrd2) * (Duct - 2)
                End If
            End If
        Else
            ' Non-seismic path: only the ComputeVr and ComputeVrr values are combined, and Vr2 /
            ' Vw2 keep whatever values they held before.
            Me.Section.ComputeVr(Vrsd2, Vrcd2, sigmacp, 2, True, Frame, x)
            Section.ComputeVrr(Vrrd2, 2, 0.0, False)
            Dim BoxDirection As Single = Vrsd2 + Vrrd2
            ' Same cap as the seismic branch: min(Vrsd2 + Vrrd2, Vrcd2), or Vrcd2 when the sum is
            ' zero.
            If BoxDirection<>0 Then Vrd2 = Min(Vrsd2 + Vrrd2, Vrcd2) Else Vrd2=Vrcd2
        End If
        'Check Minimum
        If Vrsd2 > 0 AndAlso CheckMinimum Then
            If CheckMinStirrup(check2, 2) = False Then
                IsStirrupMin = False
                ' On a minimum-stirrup failure, CheckMinStirrup has already cleared check2 and
                ' updated the tree icon; the ratio below is skipped, so SafetyRatio2 keeps its
                ' previous value.
                Return False
            Else
                IsStirrupMin = True
            End If
        Else
            IsStirrupMin = True
        End If
        ' 0/0 gives NaN and is stored as 0; a positive Vrd2 over zero demand gives +Infinity,
        ' which the next line caps at 1e10.
        SafetyRatio2 = If(Single.IsNaN(Vrd2 / Vsd2), 0, Vrd2 / Vsd2)
        ' The cap keeps a zero-demand ratio a finite number for display and Min comparisons in the
        ' list and envelope code.
        If SafetyRatio2 > 10000000000.0 Then SafetyRatio2 = 10000000000.0
        ' The pass test compares forces directly, so a ratio of exactly 1 passes; the icon is
        ' refreshed after check2 is set because GetImageIndex reads it.
        If Vsd2 <= Vrd2 Then
            check2 = True
            ' Resolve and set Image index
            If TreeNode IsNot Nothing Then TreeNode.ImageIndex = GetImageIndex()
            Return True
        Else
            check2 = False
            If TreeNode IsNot Nothing Then TreeNode.ImageIndex = GetImageIndex()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Direction-3 mirror of Shear2Check, including the seismic Duct blending. The differences are
    ''' in IsStirrupMin, which here also reflects the minimum-stirrup test in direction 2.
    ''' </summary>
    Public Function Shear3Check(Vs As Single, sigmacp As Single, x As Single, CheckMinimum As Boolean, aus As AUStatic, Lv As Single, Duct As Single, N As Single) As Boolean
        Dim b As Boolean
        Dim Vrsd_increased As Single
        Dim Vrcd_increased As Single
        N3 = N
        Lv3 = Lv
        Duct3 = Duct
        Vsd3 = System.Math.Abs(Vs)
        Me.Analysis = aus
        Me.Section = GetSection()
        ' Check if earthquake  analysis
        If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 AndAlso model.ExistingBuilding AndAlso aus.AUAnalysisType = _3DMCore.Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
            Me.Section.ComputeVr(Vrsd_increased, Vrcd_increased, sigmacp, 3, True, Frame, x, Math.PI / 4.0)
            Me.Section.ComputeVr(Vrsd3, Vrcd3, sigmacp, 3, True, Frame, x)
            Section.ComputeVrr(Vrrd3, 3, 0.0, False)
            Dim BoxDirection As Single = Vrsd3 + Vrrd3
            If BoxDirection <> 0.0 Then
                Vrd3 = Min(BoxDirection, Vrcd3)
            Else
                Vrd3 = Vrcd3
            End If
            Me.Section.ComputeVrNTC18(Vw3, Vr3, Vrcd_increased, N, 3, True, Lv, Duct, Frame, x, Vrrd3)
            If Duct < 2 Then
                If Vr3 > Vrd3 Then
                    Vrd3 = Vr3
                End If
            ElseIf Duct > 3 Then
                Vrd3 = Vr3
            Else
                If Vr3 > Vrd3 Then
                    Vrd3 = Vr3
                Else
                    Vrd3 = Vrd3 + (Vr3 - Vrd3) * (Duct - 2)
                End If
            End If
        Else
            Me.Section.ComputeVr(Vrsd3, Vrcd3, sigmacp, 3, True, Frame, x)
            Section.ComputeVrr(Vrrd3, 3, 0.0, False)
            Dim BoxDirection As Single = Vrsd3 + Vrrd3
            If BoxDirection<>0 Then Vrd3 = Min(Vrsd3 + Vrrd3, Vrcd3) Else Vrd3=Vrcd3
        End If
        'Check Minimum
        If Vrsd3 > 0 AndAlso CheckMinimum Then
            If CheckMinStirrup(check3, 3) = False Then
                IsStirrupMin = False
                Return False
            Else
                ' Direction 3 passed its own minimum test; IsStirrupMin then comes from the
                ' direction-2 test, and that test's pass flag goes into the throwaway b.
                IsStirrupMin = CheckMinStirrup(b, 2)
            End If
        Else
            ' Without a positive direction-3 ComputeVr value, the direction-2 minimum test still
            ' decides IsStirrupMin when CheckMinimum is set.
            IsStirrupMin = If(CheckMinimum, CheckMinStirrup(b, 2), True)
        End If
        SafetyRatio3 = If(Single.IsNaN(Vrd3 / Vsd3), 0, Vrd3 / Vsd3)
        If SafetyRatio3 > 10000000000.0 Then SafetyRatio3 = 10000000000.0
        If Vsd3 <= Vrd3 Then
            check3 = True
            ' Resolve and set Image index
            If TreeNode IsNot Nothing Then TreeNode.ImageIndex = GetImageIndex()
            Return True
        Else
            check3 = False
            If TreeNode IsNot Nothing Then TreeNode.ImageIndex = GetImageIndex()
            Return False
        End If
    End Function
    ''' <summary>
    ''' Checks if minimum stirrup provisions are satisfied
    ''' </summary>
    ''' <param name="check">true if minimum stirrups are provided</param>
    ''' <returns></returns>
    Public Function CheckMinStirrup(ByRef check As Boolean, direction As Integer) As Boolean
        Dim fi As Single
        Dim s As Single
        ' Foundation beams always pass True as the first GetMinStirrup argument; other frames pass
        ' True unless they are columns.
        If Frame.FoundationBeam Then
            fi = Section.GetMinStirrup(True, Section.StirrupParameter.fi, direction)
            s = Section.GetMinStirrup(True, Section.StirrupParameter.Stirrup_step, direction)
        Else
            fi = Section.GetMinStirrup((Frame.Format.FrameType <> FrameTemplate.FrameTypeEnum.Column), Section.StirrupParameter.fi, direction)
            s = Section.GetMinStirrup((Frame.Format.FrameType <> FrameTemplate.FrameTypeEnum.Column), Section.StirrupParameter.Stirrup_step, direction)
        End If
        ' Only the first stirrup set's step is compared with the maximum spacing s. Example: a
        ' step of 0.25 with s = 0.20 fails straight away.
        If Section.StirrupSets(0).StirrupStep > s Then
            check = False
            If TreeNode IsNot Nothing Then TreeNode.ImageIndex = GetImageIndex()
            Return False
        Else
            ' Every stirrup set's first diameter must be at least fi; the first set that is
            ' smaller fails the check.
            For i = 0 To Section.StirrupSets.Count - 1
                If Section.StirrupSets(i).Diameter(0) < fi Then
                    check = False
                    If TreeNode IsNot Nothing Then TreeNode.ImageIndex = GetImageIndex()
                    Return False
                End If
            Next
            ' Reached only when the spacing and every diameter satisfy the minimum.
            Return True
        End If
    End Function
    Public Overrides Function ToString() As String
        Return name
    End Function
    ''' <summary>
    ''' Matches on analysis name, frame Id and hinge index, plus the limit-state name when this
    ''' checker has a limit state. The test is one-sided: a checker with a limit state never matches
    ''' one without, but a checker without one can match a checker that has one.
    ''' </summary>
    Public Function Compare(ch As Checker) As Boolean
        If LimitState Is Nothing Then
            If Analysis.Name = ch.Analysis.Name And Frame.Id = ch.Frame.Id And HingeIndex = ch.HingeIndex Then
                Return True
            Else
                Return False
            End If
        ElseIf ch.LimitState IsNot Nothing Then
            If Analysis.Name = ch.Analysis.Name And LimitState.LimitState.Name = ch.LimitState.LimitState.Name And Frame.Id = ch.Frame.Id And HingeIndex = ch.HingeIndex Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' 5 marks passed and 6 failed; 3D frames need both directions, other behaviours only direction 2.
    ''' </summary>
    Public Function GetImageIndex()
        If Frame.GetBehaviour = FrameTemplate.BehaviourType.F3D Then
            If check2 And check3 Then
                Return 5
            Else
                Return 6
            End If
        Else
            If check2 Then
                Return 5
            Else
                Return 6
            End If
        End If
    End Function
    ''' <summary>
    ''' Adds one row for this checker to the unsatisfied or satisfied list, grouped by analysis,
    ''' step and, if present, limit state, with a Cb value in the group header. Checker_Msg00
    ''' supplies the localized texts by position: 2 to 7 for non-3D frames, 8 to 18 for 3D frames.
    ''' </summary>
    Public Sub AddToListView(lvUnsatisfied As ListView, lvSatisfied As ListView, Checker_Msg00() As String)
        Dim li_ As ListViewItem
        Dim lv As ListView
        Dim Index As Integer
        ' Non-3D frames are judged on direction 2 alone.
        If Frame.GetBehaviour <> FrameTemplate.BehaviourType.F3D Then
            ' Only col 2 / beam 1 / wall 3
            If check2 = False Then
                lv = lvUnsatisfied
                Index = 0
                ' Wrinting a declared shear rupture event 
                Analysis.Events.Events.Add(New EventRecord(Stp2, EventRecord.EventTypeEnum.Frame_Shear_Rupture, Frame, HingeIndex, "", Analysis.Name))
                Analysis.Events.EventsFrame.Add(New EventRecord(Stp2, EventRecord.EventTypeEnum.Frame_Shear_Rupture, Frame, HingeIndex, "", Analysis.Name))
            Else
                lv = lvSatisfied
                Index = 1
            End If
            Dim lg As ListViewGroup
            Dim packagename As String
            Dim gr As String
            If LimitState Is Nothing Then
                ' The group key concatenates analysis name, message 2 and the step; an existing
                ' group with that key is reused, otherwise a new one is created with the Cb
                ' header.
                packagename = Analysis.Name & Checker_Msg00(2) & Trim(Str(nStep))
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), Index)
                li_.Group = lg
            Else
                ' LimitState.StepType is set to Capacity or Demand before LimitState.ToString is
                ' built into the group name.
                If nStep = LimitState.nStepCapacity Then
                    LimitState.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity
                Else
                    LimitState.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand
                End If
                packagename = Analysis.Name & " " & LimitState.ToString & Checker_Msg00(8) & Trim(Str(nStep))
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), Index)
                li_.Group = lg
            End If
            ' The column order is hinge, wall, classification, ratio with reason, then step; the
            ' row's Tag holds this checker so a selection can reach it.
            li_.SubItems.Add(HingeIndex)
            li_.SubItems.Add(Frame.GetWallName)
            li_.SubItems.Add(Frame.GetElementClassification)
            Dim OverRes As String
            ' The reason text is chosen in order: passed (3); the ComputeVrcd value below the
            ' ComputeVrsd value (4); stirrups present and minimum met (5) or not met (6); no
            ' stirrups (7).
            If SafetyRatio2 >= 1.0 Then
                OverRes = Checker_Msg00(3)
            ElseIf Vrcd2 < Vrsd2 Then
                OverRes = Checker_Msg00(4)
            Else
                If Frame.SomeStirrupYes Then
                    If IsStirrupMin Then
                        OverRes = Checker_Msg00(5)
                    Else
                        OverRes = Checker_Msg00(6)
                    End If
                Else
                    OverRes = Checker_Msg00(7)
                End If
            End If
            li_.SubItems.Add(FormatStd(SafetyRatio2, 3) & " (" & OverRes & ")")
            ' The stored step is shown one higher than its value.
            li_.SubItems.Add(FormatStd(Stp2 + 1, 3))
            li_.Tag = Me
        Else
            ' Beam
            If Not check2 Or Not check3 Then
                lv = lvUnsatisfied
                Index = 0
            Else
                lv = lvSatisfied
                Index = 1
            End If
            Dim lg As ListViewGroup
            Dim packagename As String
            Dim gr As String
            If LimitState Is Nothing Then
                packagename = Analysis.Name & Checker_Msg00(8) & Trim(Str(nStep))
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), Index)
                li_.Group = lg
            Else
                If nStep = LimitState.nStepCapacity Then
                    LimitState.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Capacity
                Else
                    LimitState.StepType = AnalysisLimitStateStep.AnalysisLimitStateStepType.Demand
                End If
                packagename = Analysis.Name & " " & LimitState.ToString & Checker_Msg00(8) & Trim(Str(nStep))
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), Index)
                li_.Group = lg
            End If
            li_.SubItems.Add(HingeIndex)
            li_.SubItems.Add(Frame.GetWallName)
            li_.SubItems.Add(Frame.GetElementClassification)
            Dim OverRes As String
            ' The direction with the smaller ratio governs the reason, the ratio shown and the
            ' step shown; a tie goes to direction 3. Example: 0.8 against 1.2 reports direction 2
            ' with 0.8.
            If SafetyRatio2 < SafetyRatio3 Then
                ' First direction governs
                If SafetyRatio2 >= 1.0 Then
                    OverRes = Checker_Msg00(9)
                ElseIf Vrcd2 < Vrsd2 Then
                    OverRes = Checker_Msg00(10)
                Else
                    If Frame.SomeStirrupYes Then
                        If IsStirrupMin Then
                            OverRes = Checker_Msg00(11)
                        Else
                            OverRes = Checker_Msg00(12)
                        End If
                    Else
                        OverRes = Checker_Msg00(13)
                    End If
                End If
            Else
                ' Second direction governs
                If SafetyRatio3 >= 1.0 Then
                    OverRes = Checker_Msg00(14)
                ElseIf Vrcd3 < Vrsd3 Then
                    OverRes = Checker_Msg00(15)
                Else
                    If Frame.SomeStirrupYes Then
                        If IsStirrupMin Then
                            OverRes = Checker_Msg00(16)
                        Else
                            OverRes = Checker_Msg00(17)
                        End If
                    Else
                        OverRes = Checker_Msg00(18)
                    End If
                End If
            End If
            li_.SubItems.Add(FormatStd(Math.Min(SafetyRatio2, SafetyRatio3), 3) & " (" & OverRes & ")")
            If SafetyRatio2 < SafetyRatio3 Then
                li_.SubItems.Add(FormatStd(Stp2 + 1, 3))
            Else
                li_.SubItems.Add(FormatStd(Stp3 + 1, 3))
            End If
            li_.Tag = Me
        End If
    End Sub
    ''' <summary>
    ''' Single-list variant: the caller supplies the image index, no event records are written, and
    ''' with a limit state the group key is the analysis and limit-state names, without the step.
    ''' </summary>
    Public Sub AddToListView(lv As ListView, Checker_Msg00() As String, imageindex As Integer)
        If Frame.GetBehaviour <> FrameTemplate.BehaviourType.F3D Then
            ' Only col 2 / beam 1 / wall 3
            Dim li_ As ListViewItem
            Dim lg As ListViewGroup
            Dim gr As String
            Dim packagename As String
            If LimitState Is Nothing Then
                packagename = Analysis.Name & Checker_Msg00(2) & Trim(Str(nStep))
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), imageindex)
                li_.Group = lg
            Else
                ' Unlike the two-list overload, LimitState.StepType is left unchanged here.
                packagename = Analysis.Name & " " & LimitState.LimitState.Name
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), imageindex)
                li_.Group = lg
            End If
            li_.SubItems.Add(HingeIndex)
            li_.SubItems.Add(Frame.GetWallName)
            li_.SubItems.Add(Frame.GetElementClassification)
            Dim OverRes As String
            If SafetyRatio2 >= 1.0 Then
                OverRes = Checker_Msg00(3)
            ElseIf Vrcd2 < Vrsd2 Then
                OverRes = Checker_Msg00(4)
            Else
                If Frame.SomeStirrupYes Then
                    If IsStirrupMin Then
                        OverRes = Checker_Msg00(5)
                    Else
                        OverRes = Checker_Msg00(6)
                    End If
                Else
                    OverRes = Checker_Msg00(7)
                End If
            End If
            li_.SubItems.Add(FormatStd(SafetyRatio2, 3) & " (" & OverRes & ")")
            li_.SubItems.Add(FormatStd(Stp2 + 1, 3))
            li_.Tag = Me
        Else
            ' Beam
            Dim li_ As ListViewItem
            Dim lg As ListViewGroup
            Dim gr As String
            Dim packagename As String
            If LimitState Is Nothing Then
                packagename = Analysis.Name & Checker_Msg00(8) & Trim(Str(nStep))
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), imageindex)
                li_.Group = lg
            Else
                packagename = Analysis.Name & " " & LimitState.LimitState.Name
                gr = packagename & "; Cb=" & FormatStd(Analysis.GetCb(nStep), 4)
                lg = lv.Groups(packagename)
                If lg Is Nothing Then
                    lg = New ListViewGroup(packagename, gr)
                End If
                lv.Groups.Add(lg)
                li_ = lv.Items.Add(Frame.ElementName(False), imageindex)
                li_.Group = lg
            End If
            li_.SubItems.Add(HingeIndex)
            li_.SubItems.Add(Frame.GetWallName)
            li_.SubItems.Add(Frame.GetElementClassification)
            Dim OverRes As String
            If SafetyRatio2 < SafetyRatio3 Then
                ' First direction governs
                If SafetyRatio2 >= 1.0 Then
                    OverRes = Checker_Msg00(9)
                ElseIf Vrcd2 < Vrsd2 Then
                    OverRes = Checker_Msg00(10)
                Else
                    If Frame.SomeStirrupYes Then
                        If IsStirrupMin Then
                            OverRes = Checker_Msg00(11)
                        Else
                            OverRes = Checker_Msg00(12)
                        End If
                    Else
                        OverRes = Checker_Msg00(13)
                    End If
                End If
            Else
                ' Second direction governs
                If SafetyRatio3 >= 1.0 Then
                    OverRes = Checker_Msg00(14)
                ElseIf Vrcd3 < Vrsd3 Then
                    OverRes = Checker_Msg00(15)
                Else
                    If Frame.SomeStirrupYes Then
                        If IsStirrupMin Then
                            OverRes = Checker_Msg00(16)
                        Else
                            OverRes = Checker_Msg00(17)
                        End If
                    Else
                        OverRes = Checker_Msg00(18)
                    End If
                End If
            End If
            li_.SubItems.Add(FormatStd(Math.Min(SafetyRatio2, SafetyRatio3), 3) & " (" & OverRes & ")")
            If SafetyRatio2 < SafetyRatio3 Then
                li_.SubItems.Add(FormatStd(Stp2 + 1, 3))
            Else
                li_.SubItems.Add(FormatStd(Stp3 + 1, 3))
            End If
            li_.Tag = Me
        End If
    End Sub
    ''' <summary>
    ''' Adds one envelope row showing the governing analysis and the ratio, grouped by limit-state
    ''' definition, by SLU analysis, or under a fixed dictionary text.
    ''' </summary>
    Public Sub AddToEnvelopeListView(lw As ListView)
        ' A container that never received a checker through EnvelopeWith holds no results, so it
        ' is not listed.
        If EnvelopeNew Then Exit Sub
        Dim lv = New ListViewItem(Frame.ElementName(False))
        lv.SubItems.Add(Frame.GetWallName)
        lv.SubItems.Add(Frame.GetElementClassification)
        ' For behaviour 3 the smaller ratio picks which analysis is shown, but only if that
        ' direction's envelope analysis exists; if neither exists, no analysis column or image is
        ' set.
        If Frame.GetBehaviour = 3 Then
            ' Image index 0 marks a ratio below 1 and 1 otherwise; this differs from the 5/6 used
            ' by GetImageIndex.
            If SafetyRatio2 < SafetyRatio3 And EnvelopAnalysis2 IsNot Nothing Then
                lv.SubItems.Add(EnvelopAnalysis2.Name)
                If SafetyRatio2 < 1.0 Then
                    lv.ImageIndex = 0
                Else
                    lv.ImageIndex = 1
                End If
            ElseIf EnvelopAnalysis3 IsNot Nothing Then
                lv.SubItems.Add(EnvelopAnalysis3.Name)
                If SafetyRatio3 < 1.0 Then
                    lv.ImageIndex = 0
                Else
                    lv.ImageIndex = 1
                End If
            End If
            ' The ratio column always shows the smaller of the two directions, with two decimals.
            lv.SubItems.Add(FormatStd(Min(SafetyRatio2, SafetyRatio3), 2))
        Else
            If EnvelopAnalysis2 IsNot Nothing Then lv.SubItems.Add(EnvelopAnalysis2.Name)
            lv.SubItems.Add(FormatStd(SafetyRatio2, 2))
            If SafetyRatio2 < 1.0 Then
                lv.ImageIndex = 0
            Else
                lv.ImageIndex = 1
            End If
        End If
        ' Groups are looked up by name and created if missing for the two envelope kinds; the
        ' fallback group is only looked up, so the row is left ungrouped if that group does not
        ' already exist.
        If EnvelopeLimitStateDefinition IsNot Nothing Then
            lv.Group = lw.Groups(EnvelopeLimitStateDefinition.Name)
            If lv.Group Is Nothing Then lv.Group = lw.Groups.Add(EnvelopeLimitStateDefinition.Name, EnvelopeLimitStateDefinition.Name)
        ElseIf EnvelopeSLUAnalysis IsNot Nothing Then
            lv.Group = lw.Groups(EnvelopeSLUAnalysis.Name)
            If lv.Group Is Nothing Then lv.Group = lw.Groups.Add(EnvelopeSLUAnalysis.Name, EnvelopeSLUAnalysis.Name)
        Else
            lv.Group = lw.Groups(Language.GetFromDictionary("Checker", "Checker_Msg019"))
        End If
        lv.Tag = Me
        lw.Items.Add(lv)
    End Sub
    ''' <summary>
    ''' Writes tagged records for inSerialize; optional references are written as indices and only
    ''' when set, while every numeric result is always written.
    ''' </summary>
    Public Sub Serialize(nfile As FileStream)
        ' Analysis is saved as its Index and resolved through model.Elements.AUStatics on read, so
        ' the analysis list order must be the same when the file is loaded.
        If Analysis IsNot Nothing Then
            BinaryWrite(nfile, BFILE_ANALYSIS, Analysis.Index)
        End If
        ' A limit state is written only together with an analysis; on read only its index is kept,
        ' in LimitStateIndex.
        If Analysis IsNot Nothing And LimitState IsNot Nothing Then
            BinaryWrite(nfile, BFILE_LIMITSTATE, LimitState.GetIndex)
        End If
        ' nStep is written whether or not an analysis exists.
        BinaryWrite(nfile, BFILE_NSTEP, nStep)
        If EnvelopeLimitStateDefinition IsNot Nothing Then
            BinaryWrite(nfile, BFILE_ENVELOPELSD, EnvelopeLimitStateDefinition.Index)
            BinaryWrite(nfile, BFILE_ENVELOPENEW, EnvelopeNew)
        End If
        If EnvelopeSLUAnalysis IsNot Nothing Then
            BinaryWrite(nfile, BFILE_ENVELOPESLUANALYSIS, EnvelopeSLUAnalysis.Index)
            BinaryWrite(nfile, BFILE_ENVELOPENEW, EnvelopeNew)
        End If
        ' An empty or missing name writes no record, so name stays as the constructor left it when
        ' read back.
        If name IsNot Nothing AndAlso name <> "" Then BinaryWrite(nfile, BFILE_NAME, name)
        BinaryWrite(nfile, BFILE_VRSD2, Vrsd2)
        BinaryWrite(nfile, BFILE_VSD2, Vsd2)
        BinaryWrite(nfile, BFILE_VRCD2, Vrcd2)
        BinaryWrite(nfile, BFILE_VRD2, Vrd2)
        BinaryWrite(nfile, BFILE_CHECK2, check2)
        BinaryWrite(nfile, BFILE_RATIO2, SafetyRatio2)
        BinaryWrite(nfile, BFILE_VRSD3, Vrsd3)
        BinaryWrite(nfile, BFILE_VSD3, Vsd3)
        BinaryWrite(nfile, BFILE_VRCD3, Vrcd3)
        BinaryWrite(nfile, BFILE_VRD3, Vrd3)
        BinaryWrite(nfile, BFILE_CHECK3, check3)
        BinaryWrite(nfile, BFILE_RATIO3, SafetyRatio3)
        BinaryWrite(nfile, BFILE_ISSTIRRUMIN, IsStirrupMin)
        If EnvelopAnalysis2 IsNot Nothing Then
            BinaryWrite(nfile, BFILE_ENVELOPANALYSIS2, EnvelopAnalysis2.Index)
        End If
        If EnvelopAnalysis3 IsNot Nothing Then
            BinaryWrite(nfile, BFILE_ENVELOPANALYSIS3, EnvelopAnalysis3.Index)
        End If
        BinaryWrite(nfile, BFILE_ENVELOPHINGEINDEX2, EnvelopHingeIndex2)
        BinaryWrite(nfile, BFILE_ENVELOPHINGEINDEX3, EnvelopHingeIndex3)
        BinaryWrite(nfile, BFILE_FRAMEABSCISSA, FrameAbscissa)
        BinaryWrite(nfile, BFILE_GEOMETRYFRAMEABSCISSA, GeometryFrameAbscissa)
        BinaryWrite(nfile, BFILE_Vr2, Vr2)
        BinaryWrite(nfile, BFILE_Vw2, Vw2)
        BinaryWrite(nfile, BFILE_Lv2, Lv2)
        BinaryWrite(nfile, BFILE_Duct2, Duct2)
        BinaryWrite(nfile, BFILE_Vr3, Vr3)
        BinaryWrite(nfile, BFILE_Vw3, Vw3)
        BinaryWrite(nfile, BFILE_Lv3, Lv3)
        BinaryWrite(nfile, BFILE_Duct3, Duct3)
        BinaryWrite(nfile, BFILE_N2, N2)
        BinaryWrite(nfile, BFILE_N3, N3)
        BinaryWrite(nfile, BFILE_Stp2, Stp2)
        BinaryWrite(nfile, BFILE_Stp3, Stp3)
        ' Must stay the last record: inSerialize stops reading at BFILE_HINGE, so anything written
        ' after it would be read as the next object's data.
        BinaryWrite(nfile, BFILE_HINGE, HingeIndex)
    End Sub
    ''' <summary>
    ''' Reads code-tagged records in any order until BFILE_HINGE; an unknown code raises error 200.
    ''' </summary>
    Public Sub inSerialize(nfile As FileStream)
        Dim cd As Byte
        ' Stays -1 unless a BFILE_ENVELOPELSD record follows.
        EnvelopeLimitStateDefinitionIndex = -1
' Loop head: each pass reads one code byte and its payload, then jumps back here.
Ag:     cd = BinRead.GetCode(nfile)
        Select Case cd
            ' Hinge is the terminator written last by Serialize; reading it ends this checker's
            ' records.
            Case BFILE_HINGE
                HingeIndex = BinRead.GetInteger(nfile)
                Exit Sub
            Case BFILE_ANALYSIS
                ' Analysis indices are resolved immediately against model.Elements.AUStatics, so
                ' model must already belong to the model being loaded.
                Analysis = model.Elements.AUStatics(BinRead.GetInteger(nfile))
            Case BFILE_ENVELOPANALYSIS2
                EnvelopAnalysis2 = model.Elements.AUStatics(BinRead.GetInteger(nfile))
            Case BFILE_ENVELOPANALYSIS3
                EnvelopAnalysis3 = model.Elements.AUStatics(BinRead.GetInteger(nfile))
            Case BFILE_NSTEP
                nStep = BinRead.GetInteger(nfile)
            Case BFILE_LIMITSTATE
                ' Stored as an index only; turning it back into a LimitState object is not done
                ' here.
                LimitStateIndex = BinRead.GetInteger(nfile)
            Case BFILE_ENVELOPELSD
                EnvelopeLimitStateDefinitionIndex = BinRead.GetInteger(nfile)
            Case BFILE_ENVELOPESLUANALYSIS
                EnvelopeSLUAnalysis = model.Elements.AUStatics(BinRead.GetInteger(nfile))
            Case BFILE_ENVELOPENEW
                EnvelopeNew = BinRead.GetBoolean(nfile)
            Case BFILE_NAME
                name = BinRead.GetString(nfile)
            Case BFILE_VRSD2
                Vrsd2 = BinRead.GetSingle(nfile)
            Case BFILE_VSD2
                Vsd2 = BinRead.GetSingle(nfile)
            Case BFILE_VRSD3
                Vrsd3 = BinRead.GetSingle(nfile)
            Case BFILE_VSD3
                Vsd3 = BinRead.GetSingle(nfile)
            Case BFILE_VRCD2
                Vrcd2 = BinRead.GetSingle(nfile)
            Case BFILE_VRCD3
                Vrcd3 = BinRead.GetSingle(nfile)
            Case BFILE_VRD2
                Vrd2 = BinRead.GetSingle(nfile)
            Case BFILE_VRD3
                Vrd3 = BinRead.GetSingle(nfile)
            Case BFILE_CHECK2
                check2 = BinRead.GetBoolean(nfile)
            Case BFILE_CHECK3
                check3 = BinRead.GetBoolean(nfile)
            Case BFILE_RATIO2
                SafetyRatio2 = BinRead.GetSingle(nfile)
            Case BFILE_RATIO3
                SafetyRatio3 = BinRead.GetSingle(nfile)
            Case BFILE_ISSTIRRUMIN
                IsStirrupMin = BinRead.GetBoolean(nfile)
            Case BFILE_ENVELOPHINGEINDEX2
                EnvelopHingeIndex2 = BinRead.GetInteger(nfile)
            Case BFILE_ENVELOPHINGEINDEX3
                EnvelopHingeIndex3 = BinRead.GetInteger(nfile)
            Case BFILE_FRAMEABSCISSA
                FrameAbscissa = BinRead.GetSingle(nfile)
            Case BFILE_GEOMETRYFRAMEABSCISSA
                GeometryFrameAbscissa = BinRead.GetSingle(nfile)
            Case BFILE_Vr2
                Vr2 = BinRead.GetSingle(nfile)
            Case BFILE_Vw2
                Vw2 = BinRead.GetSingle(nfile)
            Case BFILE_Lv2
                Lv2 = BinRead.GetSingle(nfile)
            Case BFILE_Duct2
                Duct2 = BinRead.GetSingle(nfile)
            Case BFILE_Vr3
                Vr3 = BinRead.GetSingle(nfile)
            Case BFILE_Vw3
                Vw3 = BinRead.GetSingle(nfile)
            Case BFILE_Lv3
                Lv3 = BinRead.GetSingle(nfile)
            Case BFILE_Duct3
                Duct3 = BinRead.GetSingle(nfile)
            Case BFILE_N2
                N2 = BinRead.GetSingle(nfile)
            Case BFILE_N3
                N3 = BinRead.GetSingle(nfile)
            Case BFILE_Stp2
                Stp2 = BinRead.GetInteger(nfile)
            Case BFILE_Stp3
                Stp3 = BinRead.GetInteger(nfile)
            Case Else
                ' Any unknown code stops the read with a runtime error, since its payload length
                ' is unknown and the rest of the stream could not be decoded.
                Error 200
        End Select
        GoTo Ag
    End Sub
    ''' <summary>
    ''' True if the filter matches any of: analysis name, limit-state name, frame name, wall name,
    ''' or (without a limit state) the localized step label with nStep.
    ''' </summary>
    Public Function SatisfyFilter(filter As String) As Boolean
        If Analysis IsNot Nothing AndAlso UtilModel.SatisfyFilter(Analysis.Name, filter) Then Return True
        If LimitState IsNot Nothing AndAlso LimitState.LimitState IsNot Nothing AndAlso UtilModel.SatisfyFilter(LimitState.LimitState.Name, filter) Then Return True
        If Frame IsNot Nothing AndAlso UtilModel.SatisfyFilter(Frame.ElementName(False), filter) Then Return True
        If Frame IsNot Nothing AndAlso UtilModel.SatisfyFilter(Frame.Wall.ElementName(False), filter) Then Return True
        ' Lets a filter on the step label find checkers that belong to no limit state.
        If LimitState Is Nothing AndAlso UtilModel.SatisfyFilter(Language.GetFromDictionary("Checker", "Checker_Msg020") & Trim(Str(nStep)), filter) Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Copies direction-2 results from ch into this envelope; Stp2 and Vrrd2 are not copied.
    ''' </summary>
    Public Sub CopyCheck2From(ch As Checker)
        Vrsd2 = ch.Vrsd2
        Vrcd2 = ch.Vrcd2
        Vrd2 = ch.Vrd2
        Vsd2 = ch.Vsd2
        check2 = ch.check2
        SafetyRatio2 = ch.SafetyRatio2
        ' Records which analysis and hinge produced the governing direction-2 value, for
        ' AddToEnvelopeListView and serialization.
        EnvelopAnalysis2 = ch.Analysis
        EnvelopHingeIndex2 = ch.HingeIndex
        Vw2 = ch.Vw2
        Vr2 = ch.Vr2
        Lv2 = ch.Lv2
        Duct2 = ch.Duct2
        N2 = ch.N2
        ' FrameAbscissa and IsStirrupMin are shared by both directions, so the later of
        ' CopyCheck2From and CopyCheck3From decides them.
        FrameAbscissa = ch.FrameAbscissa
        IsStirrupMin = ch.IsStirrupMin
    End Sub
    Public Sub CopyCheck3From(ch As Checker)
        Vrsd3 = ch.Vrsd3
        Vrcd3 = ch.Vrcd3
        Vrd3 = ch.Vrd3
        Vsd3 = ch.Vsd3
        check3 = ch.check3
        SafetyRatio3 = ch.SafetyRatio3
        EnvelopAnalysis3 = ch.Analysis
        EnvelopHingeIndex3 = ch.HingeIndex
        Vw3 = ch.Vw3
        Vr3 = ch.Vr3
        Lv3 = ch.Lv3
        Duct3 = ch.Duct3
        N3 = ch.N3
        FrameAbscissa = ch.FrameAbscissa
        IsStirrupMin = ch.IsStirrupMin
    End Sub
    ''' <summary>
    ''' Keeps, for each direction on its own, the checker with the lowest safety ratio, so the two
    ''' directions may come from different checkers. Example: current 1.3 / 0.8 merged with 0.9 /
    ''' 1.1 takes direction 2 from ch and keeps direction 3.
    ''' </summary>
    Public Sub EnvelopeWith(ch As Checker)
        ' The first merge copies both directions so later comparisons start from real values
        ' instead of the zero defaults.
        If EnvelopeNew Then
            CopyCheck2From(ch)
            CopyCheck3From(ch)
            EnvelopeNew = False
        Else
            ' A strictly lower ratio replaces the stored one; an equal ratio keeps the earlier
            ' checker.
            If SafetyRatio2 > ch.SafetyRatio2 Then CopyCheck2From(ch)
            If SafetyRatio3 > ch.SafetyRatio3 Then CopyCheck3From(ch)
        End If
    End Sub
    ''' <summary>Returns checker section. monodirectional SLU design (ita not new) asks for a special section</summary>
    ''' <returns></returns>
    Public Function GetSection(Optional ByRef HasCustomReinforcement As Boolean = False) As Section
        Dim gf As TDBGeometryFrame = Me.Frame.GeometryFrame
        ' Without a geometry frame, the frame's own section is returned and FrameAbscissa is not
        ' used.
        If gf Is Nothing Then Return Me.Frame.GetSection
        ' Custom longitudinal reinforcement takes the section from the geometry frame, with
        ' FrameAbscissa mapped onto the geometry by GeometryAbscissaRelative.
        If gf.LongitudinalCustomReinforcement IsNot Nothing Then
            HasCustomReinforcement = True
            Return gf.GetSectionAtAbscissa(Me.Frame.GeometryAbscissaRelative(FrameAbscissa), Language.GetFromDictionary("frmTab", "frmTab_Msg813"))
        End If
        ' Otherwise the frame section is taken at the relative position; for example,
        ' FrameAbscissa = 1.5 on a frame with Len 3 asks for position 0.5.
        Return Me.Frame.GetSectionAtAbscissa(FrameAbscissa / Me.Frame.Len)
    End Function

End Class
