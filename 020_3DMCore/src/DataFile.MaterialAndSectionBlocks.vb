' Writes the material, frame-section and reinforcement blocks of a text data file through
' FileUtilities helpers, which open an "Add" bracket, assign key/value pairs and close the
' bracket. FrameSectionsBlock collects sections from the model and from the geometry frames of
' wall traces, and passes each one to do_frame_section_block. That routine decides which behaviour
' versions to emit and calls write_frame_section once per version. ReinforcementsBlock numbers RC
' wall, CAM stripe and fiber templates with one running counter and stores each number on its
' template. Numbers go through ConvertToString, so they are formatted with the invariant culture
' rather than the machine locale.
Imports System.IO
Imports System.Globalization
Imports BaseLyr
Imports System.Windows.Forms
Imports System.Drawing
Imports lang3dm
Imports ThemeManagementUI.ShowMessage

Partial Public Module DataFile

#Region " Loading "

    ''' <summary>
    ''' Writes one "Add" block for a simple material: its name as ID, its type tag, an optional
    ''' Generated flag, and then its property lists.
    ''' </summary>
    Private Sub write_simple_material(ByVal nfile As StreamWriter, ByVal mat As SimpleMaterial)
        'Begin block
        FileUtilities.DataFileBracketOpen(nfile, "Add")

        'Standard values of all materials
        FileUtilities.DataFileAssign(nfile, "ID", mat.GetName)
        FileUtilities.DataFileAssign(nfile, "Type", mat.MatType.GetTypeTag)
        ' The Generated key is left out of the block entirely when the flag is false; it is never
        ' written as "0".
        If mat.Generated Then FileUtilities.DataFileAssign(nfile, "Generated", "1")

        'Specific values
        For i As Integer = 0 To mat.MatType.GetNProps - 1
            ' Only properties whose IsPropList is true are written; every other index is skipped.
            ' When GetNProps is 0 the loop does not run, and the block holds only ID, Type and
            ' possibly Generated.
            If mat.MatType.IsPropList(i) Then FileUtilities.DataFileAssign(nfile, mat.MatType.GetPropTag(i), mat.GetPropList(i), True)
        Next

        'End block
        FileUtilities.DataFileBracketClose(nfile)
    End Sub

#End Region

#Region " Feminterface "

#Region " Frame Sections "

    ''' <summary>
    ''' Emits model-level frame sections first and wall-generated segment sections after them, all
    ''' in the single "FrameSections" block.
    ''' </summary>
    Private Sub FrameSectionsBlock(ByVal nfile As StreamWriter, ByVal model As Model)
        FileUtilities.DataFileStartBlock(nfile, "FrameSections")

        For Each s As Section In model.Elements.FrameSections
            ' Model-level sections pass Nothing as the geometry frame, so the shear-detail calls
            ' in write_frame_section receive Nothing for these sections.
            do_frame_section_block(nfile, Nothing, s)
        Next

        ' Walks walls, then their traces, then each trace's geometry frames, to reach the sections
        ' generated per segment.
        For Each sur As Surface In model.Elements.Walls
            For Each trace As Trace In sur.Traces
                For Each GF As TDBGeometryFrame In trace.GFrames

                    'Do not export frame sections that are not used
                    If GF.SegmentGeneratedSections IsNot Nothing Then

                        ' Both the Nothing test and the Count test guard the loop, so a frame with
                        ' no generated sections writes nothing.
                        If GF.SegmentGeneratedSections.Count > 0 Then

                            'Frame sections
                            For Each s As Section In GF.SegmentGeneratedSections
                                ' The owning frame is passed along so that stirrup and shear
                                ' values can be taken from that frame.
                                do_frame_section_block(nfile, GF, s)
                            Next

                        End If

                    End If

                Next
            Next

        Next

    End Sub

    ''' <summary>
    ''' A section that needs non-linear output can produce zero, one or two blocks. The
    ''' NoIntercation and PMMInteraction versions are each written only when IsUsedNonlinear reports
    ''' that version as used, so a section with neither used writes nothing. Any other section
    ''' always writes exactly one Linear block.
    ''' </summary>
    Private Sub do_frame_section_block(ByVal nfile As StreamWriter, ByVal gframe As TDBGeometryFrame, ByVal sec As Section)
        'generate in hybrid
        If sec.NeedsNonLinear Then
            If sec.IsUsedNonlinear(Section.SectionVersionEnum.NoIntercation) Then
                write_frame_section(nfile, gframe, sec, Section.SectionVersionEnum.NoIntercation)
            End If
            If sec.IsUsedNonlinear(Section.SectionVersionEnum.PMMInteraction) Then
                write_frame_section(nfile, gframe, sec, Section.SectionVersionEnum.PMMInteraction)
            End If
        Else
            write_frame_section(nfile, gframe, sec, Section.SectionVersionEnum.Linear)
        End If
    End Sub

    ''' <summary>
    ''' Writes one "Add" block for a single behaviour version of a section. The ID comes from
    ''' GetSectionVersionName, so two versions of the same section get distinct IDs.
    ''' </summary>
    Private Sub write_frame_section(ByVal nfile As StreamWriter, ByVal gframe As TDBGeometryFrame, ByVal sec As Section, ByVal section_version As Section.SectionVersionEnum)
        Dim mdl As Model = sec.Model

        'Begin block
        FileUtilities.DataFileBracketOpen(nfile, "Add")

        'Standard values
        FileUtilities.DataFileAssign(nfile, "ID", sec.GetSectionVersionName(section_version))

        ' Behaviour code mapping: Linear is 1, NoIntercation is 2 and PMMInteraction is 3.
        Select Case section_version
            Case Section.SectionVersionEnum.Linear
                FileUtilities.DataFileAssign(nfile, "Behaviour", 1)
            Case Section.SectionVersionEnum.NoIntercation
                FileUtilities.DataFileAssign(nfile, "Behaviour", 2)
            Case Section.SectionVersionEnum.PMMInteraction
                FileUtilities.DataFileAssign(nfile, "Behaviour", 3)
        End Select

        FileUtilities.DataFileAssign(nfile, "Unloadc", "Initial")
        FileUtilities.DataFileAssign(nfile, "Unloadt", "Initial")

        ' Axial stiffness is E times Area times EAMultiplier. For example, E=30000, Area=0.09 and
        ' multiplier 1 give "2700".
        FileUtilities.DataFileAssign(nfile, "EA", ConvertToString(sec.Material.E * sec.Area * sec.EAMultiplier))

        ' Written as a comma-separated pair, with the positive plastic normal value first and the
        ' negative one second.
        FileUtilities.DataFileAssign(nfile, "Nu", ConvertToString(sec.GetPlasticNormalPos) + "," + ConvertToString(sec.GetPlasticNormalNeg), True)

        If sec.EIFromMChi = False Then

            ' Elastic branch: the pair is E*I2*EIMultiplier followed by E*I3*EIMultiplier.
            FileUtilities.DataFileAssign(nfile, "EI", ConvertToString(sec.Material.E * sec.I2 * sec.EIMultiplier) + "," + ConvertToString(sec.Material.E * sec.I3 * sec.EIMultiplier), True)

        Else

            'from yield Mchi
            If sec.SectionBuilder Is Nothing Then
                ' The section builder is created lazily and cached on the section. ImportSection
                ' and ProcessNUltimate run only when it is first created, and later exports reuse
                ' the same builder.
                sec.SectionBuilder = New frmSectionBuilder
                sec.SectionBuilder.ImportSection(sec)
                sec.SectionBuilder.ProcessNUltimate()
            End If
            ' ProcessNFixed is called with 0, once with False and once with True, on every export.
            ' Both calls happen before the bilinear yield values below are read from the builder's
            ' section.
            sec.SectionBuilder.ProcessNFixed(0, False)
            sec.SectionBuilder.ProcessNFixed(0, True)

            Dim curvatureX_M2pos As Single = sec.SectionBuilder.Section.XMBilYieldPos
            Dim curvatureX_M2neg As Single = sec.SectionBuilder.Section.XMBilYieldNeg
            Dim curvatureY_M3pos As Single = sec.SectionBuilder.Section.YMBilYieldPos
            Dim curvatureY_M3neg As Single = sec.SectionBuilder.Section.YMBilYieldNeg

            ' Each delta is the positive yield value minus the negative one, taken separately for
            ' the XM and XC values.
            Dim DeltaX_M2 As Single = curvatureX_M2pos - curvatureX_M2neg
            Dim DeltaM2 As Single = sec.SectionBuilder.Section.XCBilYieldPos - sec.SectionBuilder.Section.XCBilYieldNeg

            Dim DeltaY_M3 As Single = curvatureY_M3pos - curvatureY_M3neg
            Dim DeltaM3 As Single = sec.SectionBuilder.Section.YCBilYieldPos - sec.SectionBuilder.Section.YCBilYieldNeg

            ' Stiffness is the YM delta divided by the YC delta, scaled by EIMultiplier. For
            ' example, YM yields of 200 and -200 with YC yields of 0.01 and -0.01 give 400/0.02 =
            ' 20000. Because these are Single values, a zero denominator yields Infinity or NaN
            ' rather than raising an error.
            Dim stiffness_M3 As Single = DeltaY_M3 / DeltaM3 * sec.EIMultiplier
            Dim stiffness_M2 As Single = DeltaX_M2 / DeltaM2 * sec.EIMultiplier

            'from yield Mchi
            FileUtilities.DataFileAssign(nfile, "EI", ConvertToString(stiffness_M3) + "," + ConvertToString(stiffness_M2), True)

        End If

        ' Moment keys are crossed and negated: the "p" key takes the negated Neg moment and the
        ' "n" key takes the negated Pos moment. For example, GetPlasticMoment3Neg = -150 writes
        ' M3pCoeff 150.
        Select Case section_version
            Case Section.SectionVersionEnum.NoIntercation
                FileUtilities.DataFileAssign(nfile, "M3pCoeff", ConvertToString(-sec.GetPlasticMoment3Neg))
                FileUtilities.DataFileAssign(nfile, "M3nCoeff", ConvertToString(-sec.GetPlasticMoment3Pos))
                FileUtilities.DataFileAssign(nfile, "M2pCoeff", ConvertToString(-sec.GetPlasticMoment2Neg))
                FileUtilities.DataFileAssign(nfile, "M2nCoeff", ConvertToString(-sec.GetPlasticMoment2Pos))

            Case Section.SectionVersionEnum.PMMInteraction
                ' When PMMInteraction has no interaction domain, a warning is shown and the same
                ' scalar values as NoIntercation are written, so the block is still complete.
                If sec.InteractionDominium Is Nothing Then
                    ShowMsg(Language.GetFromDictionary("DataFile", "DataFile_Msg031") + sec.Name + ".",
                            MsgBoxStyle.Exclamation, "3DMacro")
                    FileUtilities.DataFileAssign(nfile, "M3pCoeff", ConvertToString(-sec.GetPlasticMoment3Neg))
                    FileUtilities.DataFileAssign(nfile, "M3nCoeff", ConvertToString(-sec.GetPlasticMoment3Pos))
                    FileUtilities.DataFileAssign(nfile, "M2pCoeff", ConvertToString(-sec.GetPlasticMoment2Neg))
                    FileUtilities.DataFileAssign(nfile, "M2nCoeff", ConvertToString(-sec.GetPlasticMoment2Pos))
                Else
                    ' With a domain, each key gets a coefficient list instead. The negative keys
                    ' use GetStringListNeg rather than GetStringList.
                    FileUtilities.DataFileAssign(nfile, "M3pCoeff", sec.InteractionDominium.coeffM3pos.GetStringList, True)
                    FileUtilities.DataFileAssign(nfile, "M3nCoeff", sec.InteractionDominium.coeffM3neg.GetStringListNeg, True)
                    FileUtilities.DataFileAssign(nfile, "M2pCoeff", sec.InteractionDominium.coeffM2pos.GetStringList, True)
                    FileUtilities.DataFileAssign(nfile, "M2nCoeff", sec.InteractionDominium.coeffM2neg.GetStringListNeg, True)
                End If

            ' Linear versions write no moment coefficient keys.
            Case Section.SectionVersionEnum.Linear
        End Select

        ' Infinite ductility writes +1E+20 and -1E+20 as the ultimate curvature pair. This value
        ' fits in a Single, whose maximum is about 3.4E+38.
        If sec.FlexuralInfiniteDuctility Then
            Dim val As Single = 10 ^ 20
            FileUtilities.DataFileAssign(nfile, "ChiU2", ConvertToString(val) + "," + ConvertToString(-val), True)
            FileUtilities.DataFileAssign(nfile, "ChiU3", ConvertToString(val) + "," + ConvertToString(-val), True)
        Else
            ' The finite case writes the negated Neg value first and the negated Pos value second,
            ' for each axis.
            FileUtilities.DataFileAssign(nfile, "ChiU2", ConvertToString(-sec.GetChiU2Neg) + "," + ConvertToString(-sec.GetChiU2Pos), True)
            FileUtilities.DataFileAssign(nfile, "ChiU3", ConvertToString(-sec.GetChiU3Neg) + "," + ConvertToString(-sec.GetChiU3Pos), True)
        End If
        ' Yield rotations are written whatever the ductility flag. Each negated yield curvature is
        ' converted with SimplyCurvatureToRotation for axis 2 or 3, in Neg-then-Pos order.
        FileUtilities.DataFileAssign(nfile, "RotY2", ConvertToString(sec.SimplyCurvatureToRotation(-sec.GetChiY2Neg, 2)) + "," + ConvertToString(sec.SimplyCurvatureToRotation(-sec.GetChiY2Pos, 2)), True)
        FileUtilities.DataFileAssign(nfile, "RotY3", ConvertToString(sec.SimplyCurvatureToRotation(-sec.GetChiY3Neg, 3)) + "," + ConvertToString(sec.SimplyCurvatureToRotation(-sec.GetChiY3Pos, 3)), True)


        FileUtilities.DataFileAssign(nfile, "DF", ConvertToString(sec.GetDF), True)

        ' The full shear detail is written only for composite sections with finite shear
        ' resistance. Every other section goes to the Else branch.
        If (sec.ShearInfiniteResistance = False AndAlso sec.Composite = True) Then

            Dim Vrr2 As Single
            Dim Vrr3 As Single
            ' ComputeVrr runs once per axis with these local variables. The same variables are
            ' then passed into get_Vw_for_sheacheck and written as Vrr2/Vrr3 at the end of the
            ' branch, so these calls must stay ahead of both.
            sec.ComputeVrr(Vrr2, 2)
            sec.ComputeVrr(Vrr3, 3)

            FileUtilities.DataFileAssign(nfile, "IsComposite", "1")
            FileUtilities.DataFileAssign(nfile, "Vr2p", ConvertToString(sec.Shear2Pos))
            FileUtilities.DataFileAssign(nfile, "Vr2n", ConvertToString(sec.Shear2Neg))
            FileUtilities.DataFileAssign(nfile, "Vr3p", ConvertToString(sec.Shear3Pos))
            FileUtilities.DataFileAssign(nfile, "Vr3n", ConvertToString(sec.Shear3Neg))
            FileUtilities.DataFileAssign(nfile, "bw2", ConvertToString(sec.Get_bw(2)))
            FileUtilities.DataFileAssign(nfile, "bw3", ConvertToString(sec.Get_bw(3)))
            FileUtilities.DataFileAssign(nfile, "hw2", ConvertToString(sec.Get_hw(2)))
            FileUtilities.DataFileAssign(nfile, "hw3", ConvertToString(sec.Get_hw(3)))

            Dim Asw As Single
            Dim passo As Single

            ' Asw and passo are reused for both axes. Each pair is written straight after its own
            ' Get_Asw_and_s call, before the axis-3 call overwrites it. For model-level sections
            ' gframe is Nothing here.
            sec.Get_Asw_and_s(gframe, 2, Asw, passo)
            FileUtilities.DataFileAssign(nfile, "Asw2", ConvertToString(Asw))
            FileUtilities.DataFileAssign(nfile, "passo2", ConvertToString(passo))

            sec.Get_Asw_and_s(gframe, 3, Asw, passo)
            FileUtilities.DataFileAssign(nfile, "Asw3", ConvertToString(Asw))
            FileUtilities.DataFileAssign(nfile, "passo3", ConvertToString(passo))

            FileUtilities.DataFileAssign(nfile, "fyd", ConvertToString(sec.get_reinforcement_material_fyd))
            ' The model's shear-check option is written as "1" or "0".
            FileUtilities.DataFileAssign(nfile, "RemoveNedRebar", If(mdl.ShearChecksOptions.RemoveNedRebar, "1", "0"))

            FileUtilities.DataFileAssign(nfile, "fck", ConvertToString(sec.get_material_fck))
            FileUtilities.DataFileAssign(nfile, "fcd", ConvertToString(sec.get_material_fcd))

            FileUtilities.DataFileAssign(nfile, "GammaC", ConvertToString(sec.get_material_GammaC))
            FileUtilities.DataFileAssign(nfile, "Ac2", ConvertToString(sec.get_Ac_for_sheacheck(2)))
            FileUtilities.DataFileAssign(nfile, "Ac3", ConvertToString(sec.get_Ac_for_sheacheck(3)))
            FileUtilities.DataFileAssign(nfile, "Atot", ConvertToString(sec.getArea))
            FileUtilities.DataFileAssign(nfile, "Ro_tot2", ConvertToString(sec.get_Ro_tot(2)))
            FileUtilities.DataFileAssign(nfile, "Ro_tot3", ConvertToString(sec.get_Ro_tot(3)))


            FileUtilities.DataFileAssign(nfile, "Vw2", ConvertToString(sec.get_Vw_for_sheacheck(gframe, 2, Vrr2)))
            FileUtilities.DataFileAssign(nfile, "Vw3", ConvertToString(sec.get_Vw_for_sheacheck(gframe, 3, Vrr3)))

            ' The minimum-stirrup checks run per axis with the frame and are written as integer 1
            ' or 0.
            FileUtilities.DataFileAssign(nfile, "IsCodeMinimumStirrup2", If(sec.CheckMinStirrup(2, gframe), 1, 0))
            FileUtilities.DataFileAssign(nfile, "IsCodeMinimumStirrup3", If(sec.CheckMinStirrup(3, gframe), 1, 0))

            FileUtilities.DataFileAssign(nfile, "Vrr2", ConvertToString(Vrr2))
            FileUtilities.DataFileAssign(nfile, "Vrr3", ConvertToString(Vrr3))

        Else
            ' Sections outside the shear branch get shear limits of +1E+20 and -1E+20 and only the
            ' hw values. None of the other shear keys appear in the block.
            FileUtilities.DataFileAssign(nfile, "IsComposite", "0")
            Dim val As Single = 10 ^ 20
            FileUtilities.DataFileAssign(nfile, "Vr2p", ConvertToString(val))
            FileUtilities.DataFileAssign(nfile, "Vr2n", ConvertToString(-val))
            FileUtilities.DataFileAssign(nfile, "Vr3p", ConvertToString(val))
            FileUtilities.DataFileAssign(nfile, "Vr3n", ConvertToString(-val))
            FileUtilities.DataFileAssign(nfile, "hw2", ConvertToString(sec.Get_hw(2)))
            FileUtilities.DataFileAssign(nfile, "hw3", ConvertToString(sec.Get_hw(3)))
        End If
        ' Mass and self weight close every block, whatever the version or branch.
        FileUtilities.DataFileAssign(nfile, "Mass", ConvertToString(sec.Mass))
        FileUtilities.DataFileAssign(nfile, "SW", ConvertToString(sec.SelfWeight))

        'End block
        FileUtilities.DataFileBracketClose(nfile)

    End Sub

#End Region

    ''' <summary>
    ''' Formats any value with the invariant culture and trims surrounding spaces. For example, a
    ''' Single 0.5 becomes "0.5" even under a locale that uses a decimal comma.
    ''' </summary>
    Public Function ConvertToString(ByVal d As Object) As String
        Return Trim(Convert.ToString(d, System.Globalization.CultureInfo.InvariantCulture))
    End Function

    Private Sub PPInfoFormatsBlock(ByVal nfile As StreamWriter, ByVal model As Model)
    End Sub

    Private Sub ReinforcementsBlock(ByVal nfile As StreamWriter, ByVal model As Model)
        FileUtilities.DataFileStartBlock(nfile, "Reinforcements")

        ' One counter runs across all three loops, so IDs start at 1 and continue across template
        ' kinds. For example, two wall templates and one CAM template get 1, 2 and 3. A fiber
        ' template whose ReinforceType is neither Drape nor Strip uses no ID, and this routine
        ' does not set its DataFileId.
        Dim idr As Integer = 0

        For Each wt As RCWallTemplate In model.Elements.RCWallTemplates
            idr += 1
            ' The number written as ID is also stored on the template, so it stays available after
            ' this block has been written.
            wt.DataFileId = idr
            FileUtilities.DataFileBracketOpen(nfile, "Add")
            FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(idr))
            FileUtilities.DataFileAssign(nfile, "TYPE", "RCWALL")
            FileUtilities.DataFileAssign(nfile, "rid", wt.Name)

            ' Both rebar areas are written doubled. For example, a GetArea of 0.5 writes "1".
            FileUtilities.DataFileAssign(nfile, "Ah", ConvertToString(2 * wt.HRebars.GetArea))  'only the equatorial of the average between Min and Max of the reinforcement
            FileUtilities.DataFileAssign(nfile, "sh", ConvertToString(wt.HStep))    'step of the stirrups
            FileUtilities.DataFileAssign(nfile, "Av", ConvertToString(2 * wt.VRebars.GetArea))  'as Av
            FileUtilities.DataFileAssign(nfile, "sv", ConvertToString(wt.VStep))

            FileUtilities.DataFileAssign(nfile, "Ea", ConvertToString(wt.ReinforcementMaterial.E))
            FileUtilities.DataFileAssign(nfile, "fck", ConvertToString(wt.ConcreteMaterial.fc))
            ' fcd is fc divided by Gamma1. For example, 25/1.5 gives about 16.67.
            FileUtilities.DataFileAssign(nfile, "fcd", ConvertToString(wt.ConcreteMaterial.fc / wt.ConcreteMaterial.Gamma1))
            FileUtilities.DataFileAssign(nfile, "fyd_h", ConvertToString(wt.ReinforcementMaterial.YieldingLimit(SectionMaterial.directionType.Positive)))
            ' fyd_h and fyd_v both use the positive yielding limit of the same reinforcement
            ' material.
            FileUtilities.DataFileAssign(nfile, "fyd_v", ConvertToString(wt.ReinforcementMaterial.YieldingLimit(SectionMaterial.directionType.Positive)))
            ' trd is a quarter of fct. For example, fct 2.0 writes "0.5".
            FileUtilities.DataFileAssign(nfile, "trd", ConvertToString(0.25 * wt.ConcreteMaterial.fct))

            FileUtilities.DataFileBracketClose(nfile)
        Next


        For Each wt As CAMStripesTemplate In model.Elements.CAMStripes
            idr += 1
            wt.DataFileId = idr
            FileUtilities.DataFileBracketOpen(nfile, "Add")
            FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(idr))
            FileUtilities.DataFileAssign(nfile, "TYPE", "CAM")

            ' Only a procedure of exactly "A" maps to 1; any other value, including an empty one,
            ' maps to 2.
            If wt.Procedure = "A" Then
                FileUtilities.DataFileAssign(nfile, "PROCEDURA", "1")
            Else
                FileUtilities.DataFileAssign(nfile, "PROCEDURA", "2")
            End If

            ' Quinconce collocation writes 1; every other collocation writes 0.
            If wt.Collocation = CAMStripesTemplate.CAMCollocationEnum.Quinconce Then
                FileUtilities.DataFileAssign(nfile, "QUINCONCE", ConvertToString(1)) '0 non quinc. 1 quinc.
            Else
                FileUtilities.DataFileAssign(nfile, "QUINCONCE", ConvertToString(0))
            End If

            ' Steps are written as one comma-separated triple in horizontal, vertical, diagonal
            ' order.
            FileUtilities.DataFileAssign(nfile, "Passo", ConvertToString(wt.HStep) + "," + ConvertToString(wt.VStep) + "," + ConvertToString(wt.DStep), True)


            ' Each direction's envelope value is written only when that direction's check is
            ' enabled; otherwise 0 is written.
            If wt.HCheck Then
                FileUtilities.DataFileAssign(nfile, "NAvvOri", ConvertToString(wt.HEnvelop)) '1 2 senza norm.
            Else
                FileUtilities.DataFileAssign(nfile, "NAvvOri", ConvertToString(0)) '1 2 senza norm.
            End If

            If wt.VCheck Then
                FileUtilities.DataFileAssign(nfile, "NAvvVer", ConvertToString(wt.VEnvelop)) '1 2 senza norm.
            Else
                FileUtilities.DataFileAssign(nfile, "NAvvVer", 0)
            End If

            If wt.DCheck Then
                FileUtilities.DataFileAssign(nfile, "NAvvDiag", wt.DEnvelop) '1 2 senza norm.
            Else
                FileUtilities.DataFileAssign(nfile, "NAvvDiag", 0)
            End If

            ' Tension values follow the same H, V, D order as the step triple.
            FileUtilities.DataFileAssign(nfile, "Precompressione", ConvertToString(wt.HTension) + "," + ConvertToString(wt.VTension) + "," + ConvertToString(wt.DTension), True) 'moltiplicazione del grammaggio pari allo spessore dell'acciaio

            FileUtilities.DataFileAssign(nfile, "Fy", ConvertToString(wt.Fy)) 'resistenza a rottura
            FileUtilities.DataFileAssign(nfile, "An", ConvertToString(wt.An)) 'area netta
            FileUtilities.DataFileAssign(nfile, "E", ConvertToString(wt.E)) 'modulo elastico
            FileUtilities.DataFileAssign(nfile, "DUCTILITY", wt.Ductility)

            FileUtilities.DataFileBracketClose(nfile)
        Next

        ' Fiber templates are written as WFRP blocks. Drape templates use the plain field set and
        ' Strip templates use the *_strip fields.
        For Each wt As FibersTemplate In model.Elements.Fibers
            Select Case wt.ReinforceType
                Case FibersTemplate.ReinforceTypeEnum.Drape

                    idr += 1
                    wt.DataFileId = idr
                    FileUtilities.DataFileBracketOpen(nfile, "Add")
                    FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(idr))
                    FileUtilities.DataFileAssign(nfile, "TYPE", "WFRP")

                    ' For non-mechanic anchors, the areas come from grammage divided by rho when
                    ' SetGramm is set, and are taken directly otherwise. Mechanic anchors write 1
                    ' for both areas. For example, grm_h 300 and rho 1800 give about 0.1667.
                    If wt.AnchorType <> FibersTemplate.AnchorTypeEnum.Mechanic Then
                        If wt.SetGramm Then
                            FileUtilities.DataFileAssign(nfile, "Ah", ConvertToString(wt.grm_h / wt.rho))
                            FileUtilities.DataFileAssign(nfile, "Av", ConvertToString(wt.grm_v / wt.rho))
                        Else
                            FileUtilities.DataFileAssign(nfile, "Ah", ConvertToString(wt.A_h))
                            FileUtilities.DataFileAssign(nfile, "Av", ConvertToString(wt.A_v))
                        End If
                    Else
                        FileUtilities.DataFileAssign(nfile, "Ah", ConvertToString(1))
                        FileUtilities.DataFileAssign(nfile, "Av", ConvertToString(1))
                    End If

                    FileUtilities.DataFileAssign(nfile, "Fyh", ConvertToString(wt.fy_h))
                    FileUtilities.DataFileAssign(nfile, "Fyv", ConvertToString(wt.fy_v))
                    If wt.AnchorType = FibersTemplate.AnchorTypeEnum.Mechanic Then
                        ' Mechanic anchors derive eu as sigma over E; for example, 2000/200000
                        ' gives 0.01. Other anchors write epsilon directly.
                        FileUtilities.DataFileAssign(nfile, "eu", ConvertToString(wt.sigma / wt.E))
                    Else
                        FileUtilities.DataFileAssign(nfile, "eu", ConvertToString(wt.epsilon))
                    End If

                    FileUtilities.DataFileAssign(nfile, "E", ConvertToString(wt.E))

                    ' SP and LEN depend on the anchor type. Paste writes the thickness and the
                    ' anchor length, Optimal writes the thickness and 0, and Mechanic writes -1
                    ' for both.
                    Select Case wt.AnchorType
                        Case FibersTemplate.AnchorTypeEnum.Paste
                            FileUtilities.DataFileAssign(nfile, "SP", ConvertToString(wt.intervent_th))
                            FileUtilities.DataFileAssign(nfile, "LEN", ConvertToString(wt.AnchorLen))
                        Case FibersTemplate.AnchorTypeEnum.Optimal
                            FileUtilities.DataFileAssign(nfile, "SP", ConvertToString(wt.intervent_th))
                            FileUtilities.DataFileAssign(nfile, "LEN", ConvertToString(0))
                        Case FibersTemplate.AnchorTypeEnum.Mechanic
                            FileUtilities.DataFileAssign(nfile, "SP", ConvertToString(-1))
                            FileUtilities.DataFileAssign(nfile, "LEN", ConvertToString(-1))
                    End Select

                    FileUtilities.DataFileBracketClose(nfile)

                ' Strip templates reuse the WFRP layout, but their areas and strengths are divided
                ' by the strip step in each direction.
                Case FibersTemplate.ReinforceTypeEnum.Strip

                    idr += 1
                    wt.DataFileId = idr
                    FileUtilities.DataFileBracketOpen(nfile, "Add")
                    FileUtilities.DataFileAssign(nfile, "ID", ConvertToString(idr))
                    FileUtilities.DataFileAssign(nfile, "TYPE", "WFRP")

                    If wt.AnchorType_strip <> FibersTemplate.AnchorTypeEnum.Mechanic Then
                        If wt.SetGramm_strip Then
                            ' Grammage area is grm_strip over rho_strip, times L, divided by the
                            ' step. For example, 300/1800*100/200 gives about 0.0833.
                            FileUtilities.DataFileAssign(nfile, "Ah", ConvertToString((wt.grm_strip / wt.rho_strip * wt.L) / wt.step_h))
                            FileUtilities.DataFileAssign(nfile, "Av", ConvertToString((wt.grm_strip / wt.rho_strip * wt.L) / wt.step_v))
                        Else
                            FileUtilities.DataFileAssign(nfile, "Ah", ConvertToString((wt.A_strip) / wt.step_h))
                            FileUtilities.DataFileAssign(nfile, "Av", ConvertToString((wt.A_strip) / wt.step_v))
                        End If
                    Else
                        FileUtilities.DataFileAssign(nfile, "Ah", ConvertToString(1))
                        FileUtilities.DataFileAssign(nfile, "Av", ConvertToString(1))
                    End If

                    ' Strengths are spread over the step. For example, fy_strip 3000 with step_h
                    ' 300 writes 10.
                    FileUtilities.DataFileAssign(nfile, "Fyh", ConvertToString(wt.fy_strip / wt.step_h))
                    FileUtilities.DataFileAssign(nfile, "Fyv", ConvertToString(wt.fy_strip / wt.step_v))

                    If wt.AnchorType_strip = FibersTemplate.AnchorTypeEnum.Mechanic Then
                        FileUtilities.DataFileAssign(nfile, "eu", ConvertToString(wt.sigma_strip / wt.E_strip))
                    Else
                        FileUtilities.DataFileAssign(nfile, "eu", ConvertToString(wt.epsilon_strip))
                    End If

                    FileUtilities.DataFileAssign(nfile, "E", wt.E_strip)

                    ' Uses the same SP/LEN rule as drapes, applied to the strip anchor fields.
                    Select Case wt.AnchorType_strip
                        Case FibersTemplate.AnchorTypeEnum.Paste
                            FileUtilities.DataFileAssign(nfile, "SP", ConvertToString(wt.intervent_th_strip))
                            FileUtilities.DataFileAssign(nfile, "LEN", ConvertToString(wt.AnchorLen_strip))
                        Case FibersTemplate.AnchorTypeEnum.Optimal
                            FileUtilities.DataFileAssign(nfile, "SP", ConvertToString(wt.intervent_th_strip))
                            FileUtilities.DataFileAssign(nfile, "LEN", ConvertToString(0))
                        Case FibersTemplate.AnchorTypeEnum.Mechanic
                            FileUtilities.DataFileAssign(nfile, "SP", ConvertToString(-1))
                            FileUtilities.DataFileAssign(nfile, "LEN", ConvertToString(-1))
                    End Select

                    FileUtilities.DataFileBracketClose(nfile)

            End Select
        Next


    End Sub

#End Region

End Module
