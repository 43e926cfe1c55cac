' Configures the many display fields of this detail form so that each shows a value with its unit
' and caption and is locked as read-only. One routine reads three unit sets from the model reached
' through rA, then visits the controls one at a time. Each control gets Prepare, or PrepareAngle
' for the angle fields, with that model, a dimensional figure and a caption. Controls whose figure
' carries a dimension then get one of the three unit sets, and every control ends with
' SetReadOnly(True, False). Captions mostly come from the language dictionary under the form's own
' section, while a block of Ec8 controls receives fixed literal text, and the routine finishes by
' preparing CGauge1.
Partial Class frmDettaglioVerificaGeoA
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' rA must be assigned before this runs, because every call dereferences rA.Model and a Nothing
    ''' reference would throw a NullReferenceException. The routine keeps no fields of its own: the
    ''' three unit sets exist only as locals here.
    ''' </summary>
    Private Sub prepare()
        ' Base set for most dimensional fields. With kN for force, m for length and s for time,
        ' lengths read in metres, forces in kN, moments in kN·m and accelerations in m/s².
        Dim us As BaseLyr.UnitSet = Me.rA.Model.UnitSets.Find("kN", "m", "s")
        ' Used only by the pressure-type fields ucCoesione, uc_q, uc_qSd and uc_qRd. One kgf/cm²
        ' is 9.80665 N over 0.0001 m², about 98.07 kN/m², so these fields read roughly a hundredth
        ' of the kN/m² figure.
        Dim uscJkgf As BaseLyr.UnitSet = Me.rA.Model.UnitSets.Find("kgf", "cm", "s")
        ' Used by ucG and UnitsControlEC8_Ro. One N/mm² equals 1000 kN/m², so a value of 200 kN/m²
        ' would read 0.2 here, against about 2.04 in the kgf/cm set.
        Dim uscJN As BaseLyr.UnitSet = Me.rA.Model.UnitSets.Find("N", "mm", "s")

        ' Pattern for every dimensional field: Prepare with the model, figure and caption, then
        ' SetUnits to pick the display set, then SetReadOnly. Every Prepare and PrepareAngle call
        ' in the routine passes ValidationType.None with 0 and 1, so no field differs in its
        ' validation arguments.
        Me.ucB.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg008"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucB.SetUnits(us)
        Me.ucB.SetReadOnly(True, False)

        ' Same length setup as ucB, differing only in its dictionary key.
        Me.ucL.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg009"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucL.SetUnits(us)
        Me.ucL.SetReadOnly(True, False)

        ' Third length field in the routine, read in metres through the us set.
        Me.ucD.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg010"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucD.SetUnits(us)
        Me.ucD.SetReadOnly(True, False)

        ' Force per surface, but shown in the kgf/cm set rather than us. Moving it to us would
        ' change the displayed number by a factor of about 98.07 for the same underlying value.
        Me.ucCoesione.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg011"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucCoesione.SetUnits(uscJkgf)
        Me.ucCoesione.SetReadOnly(True, False)

        ' PrepareAngle takes no dimensional figure. Its caption goes in the sixth argument after
        ' an empty fifth, the reverse of Prepare, where the dictionary text is fifth and the sixth
        ' is empty. No SetUnits follows here, nor for any other angle field.
        Me.ucPhi.PrepareAngle(Me.rA.Model, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "", lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg012"), Nothing, Nothing, Nothing, Nothing)
        Me.ucPhi.SetReadOnly(True, False)

        ' Length field in the us set, so it reads in metres like ucB, ucL and ucD.
        Me.ucFalda.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg013"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucFalda.SetUnits(us)
        Me.ucFalda.SetReadOnly(True, False)

        ' This is the only field prepared with both text arguments empty, so it gets no dictionary
        ' caption at all.
        Me.ucStep.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucStep.SetReadOnly(True, False)

        ' Force field in kN. ucNsd is a separate control from uc_Nsd further down, and each is
        ' prepared on its own with its own caption key.
        Me.ucNsd.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg014"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucNsd.SetUnits(us)
        Me.ucNsd.SetReadOnly(True, False)

        ' Pressure field in the kgf/cm set, consistent with ucCoesione, uc_qSd and uc_qRd.
        Me.uc_q.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg015"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_q.SetUnits(uscJkgf)
        Me.uc_q.SetReadOnly(True, False)

        ' The forces ucVB and ucVL and the moments ucML and ucMB all share the us set, so their
        ' readings stay consistent with each other in kN and kN·m.
        Me.ucVB.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg016"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucVB.SetUnits(us)
        Me.ucVB.SetReadOnly(True, False)

        Me.ucVL.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg017"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucVL.SetUnits(us)
        Me.ucVL.SetReadOnly(True, False)

        Me.ucML.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfMoment, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg018"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucML.SetUnits(us)
        Me.ucML.SetReadOnly(True, False)

        Me.ucMB.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfMoment, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg019"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucMB.SetUnits(us)
        Me.ucMB.SetReadOnly(True, False)

        ' Dimensionless figure. No dfPure control gets a SetUnits call anywhere in this routine,
        ' since there is no unit to choose. This holds for the long run of factor fields that
        ' follows.
        Me.ucNg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg020"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucNg.SetReadOnly(True, False)

        Me.ucNc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg021"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucNc.SetReadOnly(True, False)

        Me.ucNq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg022"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucNq.SetReadOnly(True, False)

        ' Second angle field, set up exactly like ucPhi with the caption in the sixth argument.
        Me.ucBeta.PrepareAngle(Me.rA.Model, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "", lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg023"), Nothing, Nothing, Nothing, Nothing)
        Me.ucBeta.SetReadOnly(True, False)

        Me.ucGg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg024"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucGg.SetReadOnly(True, False)

        Me.ucGc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg025"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucGc.SetReadOnly(True, False)

        Me.ucGq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg026"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucGq.SetReadOnly(True, False)

        ' Third and last angle field. PrepareAngle is used only for ucPhi, ucBeta and ucAlpha.
        Me.ucAlpha.PrepareAngle(Me.rA.Model, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "", lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg027"), Nothing, Nothing, Nothing, Nothing)
        Me.ucAlpha.SetReadOnly(True, False)

        Me.ucBg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg028"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucBg.SetReadOnly(True, False)

        Me.ucBc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg029"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucBc.SetReadOnly(True, False)

        Me.ucBq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg030"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucBq.SetReadOnly(True, False)

        ' Length fields again in the us set, reading in metres like ucB and ucL.
        Me.ucB1.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg031"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucB1.SetUnits(us)
        Me.ucB1.SetReadOnly(True, False)

        Me.ucL1.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfLen, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg032"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucL1.SetUnits(us)
        Me.ucL1.SetReadOnly(True, False)

        ' Another group of three dfPure fields, each with its own consecutive dictionary key and
        ' no unit set.
        Me.ucDg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg033"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucDg.SetReadOnly(True, False)

        Me.ucDc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg034"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucDc.SetReadOnly(True, False)

        Me.ucDq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg035"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucDq.SetReadOnly(True, False)

        Me.ucIg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg036"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucIg.SetReadOnly(True, False)

        Me.ucIc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg037"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucIc.SetReadOnly(True, False)

        Me.ucIq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg038"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucIq.SetReadOnly(True, False)

        ' Same three-field dfPure grouping as above, with keys Msg039 to Msg041.
        Me.ucSg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg039"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucSg.SetReadOnly(True, False)

        Me.ucSc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg040"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucSc.SetReadOnly(True, False)

        Me.ucSq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg041"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucSq.SetReadOnly(True, False)

        Me.ucBetaS.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg042"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucBetaS.SetReadOnly(True, False)

        ' Acceleration field. With the us set it reads in m/s², the same as UnitsControlEC8_ag and
        ' UnitsControlEC8_av.
        Me.ucAmax.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfAcceleration, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg043"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucAmax.SetReadOnly(True, False)
        ' This is the only field where SetUnits follows SetReadOnly; every other dimensional field
        ' sets its units first.
        Me.ucAmax.SetUnits(us)

        ' Two more dimensionless fields with dictionary captions and no unit set.
        Me.ucKhi.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg044"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucKhi.SetReadOnly(True, False)

        Me.ucKhk.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg045"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucKhk.SetReadOnly(True, False)

        ' Three more dfPure fields, keyed Msg046 to Msg048.
        Me.ucZg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg046"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucZg.SetReadOnly(True, False)

        Me.ucZc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg047"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucZc.SetReadOnly(True, False)

        Me.ucZq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg048"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucZq.SetReadOnly(True, False)


        ' Force per surface in the N/mm set, unlike the other pressure fields, which use kgf/cm. A
        ' reading here is about one tenth (1/10.2) of the kgf/cm² reading for the same underlying
        ' value.
        Me.ucG.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg049"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucG.SetUnits(uscJN)
        Me.ucG.SetReadOnly(True, False)

        ' ucIr and ucIrCritico are prepared identically as pure numbers and differ only in caption
        ' key.
        Me.ucIr.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg050"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucIr.SetReadOnly(True, False)

        Me.ucIrCritico.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg051"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucIrCritico.SetReadOnly(True, False)

        ' Last dictionary-captioned dfPure trio before the Ec8 block, keyed Msg052 to Msg054.
        Me.ucPg.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg052"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucPg.SetReadOnly(True, False)

        Me.ucPc.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg053"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucPc.SetReadOnly(True, False)

        Me.ucPq.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg054"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucPq.SetReadOnly(True, False)


        ' The caption is a fixed literal standard reference rather than a dictionary entry, so it
        ' does not follow the interface language. The N, V and M fields share this same text.
        Me.UnitsControlEc8_N.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "(F.2) UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEc8_N.SetReadOnly(True, False)

        Me.UnitsControlEc8_V.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "(F.2) UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEc8_V.SetReadOnly(True, False)

        Me.UnitsControlEc8_M.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "(F.2) UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEc8_M.SetReadOnly(True, False)

        ' From here to UnitsControlEc8_Nmax, all seven controls share a second fixed literal
        ' caption.
        Me.UnitsControlEC8_Ng.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "Annex F, UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEC8_Ng.SetReadOnly(True, False)

        Me.UnitsControlEC8_Grd.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "Annex F, UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEC8_Grd.SetReadOnly(True, False)

        ' This is the only dfDensity field. It is shown in the N/mm set, matching ucG, rather than
        ' the us set used by the accelerations beside it.
        Me.UnitsControlEC8_Ro.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfDensity, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "Annex F, UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEC8_Ro.SetUnits(uscJN)
        Me.UnitsControlEC8_Ro.SetReadOnly(True, False)

        ' UnitsControlEC8_ag and UnitsControlEC8_av both use us, so both read in m/s² like ucAmax.
        Me.UnitsControlEC8_ag.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfAcceleration, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "Annex F, UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEC8_ag.SetUnits(us)
        Me.UnitsControlEC8_ag.SetReadOnly(True, False)

        Me.UnitsControlEC8_av.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfAcceleration, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "Annex F, UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEC8_av.SetUnits(us)
        Me.UnitsControlEC8_av.SetReadOnly(True, False)

        ' Dimensionless field with the shared fixed caption, so it gets no SetUnits call.
        Me.UnitsControlEc8_F.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "Annex F, UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEc8_F.SetReadOnly(True, False)

        ' Force field with a fixed caption, still shown in kN like the dictionary-captioned force
        ' fields.
        Me.UnitsControlEc8_Nmax.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, _3DMCore.UnitsControl.ValidationType.None, 0, 1, "Annex F, UNI EN 1998-5:2005", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControlEc8_Nmax.SetUnits(us)
        Me.UnitsControlEc8_Nmax.SetReadOnly(True, False)

        ' Captions return to the dictionary from here on, with keys continuing at Msg055. uc_Nsd
        ' is distinct from ucNsd despite the similar name.
        Me.uc_Nsd.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg055"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_Nsd.SetUnits(us)
        Me.uc_Nsd.SetReadOnly(True, False)

        ' uc_qSd and uc_qRd both use the kgf/cm set, as uc_q does, so the values can be compared
        ' directly on screen.
        Me.uc_qSd.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg056"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_qSd.SetUnits(uscJkgf)
        Me.uc_qSd.SetReadOnly(True, False)

        Me.uc_qRd.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForcePerSurface, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg057"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_qRd.SetUnits(uscJkgf)
        Me.uc_qRd.SetReadOnly(True, False)

        ' uc_Nrd uses the same us set as uc_Nsd, so both forces read in kN.
        Me.uc_Nrd.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfForce, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg058"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.uc_Nrd.SetUnits(us)
        Me.uc_Nrd.SetReadOnly(True, False)

        ' Pure number with a dictionary caption. It is the last units control configured before
        ' the gauge.
        Me.ucFs.Prepare(Me.rA.Model, BaseLyr.DimensionalFiguresLibrary.dfPure, _3DMCore.UnitsControl.ValidationType.None, 0, 1, lang3dm.Language.GetFromDictionary("frmDettaglioVerificaGeoA", "frmDettaglioVerificaGeoA_Msg059"), "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ucFs.SetReadOnly(True, False)

        ' Runs last, after every units control has been prepared and locked, and takes no
        ' arguments from this routine.
        Me.CGauge1.PrepareSeismicResistance()
    End Sub

End Class
