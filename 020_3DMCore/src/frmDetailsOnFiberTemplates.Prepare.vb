' Gets the fiber-template details dialog ready before it is shown. It binds each units control to
' the model with a quantity kind, a validation rule and a starting unit, and sets the starting
' radio-button, visibility and read-only states. It also builds the dimension lines for the mesh
' sketch, snapshots the model's existing fiber templates, and keeps only the tab pages that match
' the fiber type. The four-argument overload records the edit-templates parent and then delegates
' to the three-argument overload. All control setup runs while Suspend is True. After that,
' Suspend is cleared, SuspendValuesReading is set, and the dictionary and theme are applied.
Partial Public Class frmDetailsOnFiberTemplates
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Clears the other three parent references, so after this call the edit-templates parent is
    ''' the only one that can be non-null.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal CaseToPrepare As frmDetailsOnFiberTemplates.CaseToPrepareType, ByVal ParentForm_ As frmEditTemplates, ByVal FiberType As frmEditTemplates.FiberTypeEnum)
        ParentFormEditTemplates = ParentForm_
        ParentFormLoadType = Nothing
        ParentFormMasonryMaterial = Nothing
        ParentFormFrameSection = Nothing
        Prepare(m, CaseToPrepare, FiberType)
    End Sub

    ''' <summary>
    ''' Stores the model in the form field, and every Prepare call below reads that field rather
    ''' than the parameter.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal CaseToPrepare As frmDetailsOnFiberTemplates.CaseToPrepareType, ByVal FiberType As frmEditTemplates.FiberTypeEnum)
        model = m

        Suspend = True 'Changes not allowed

        ' Only the Fiber case has setup code. Any other CaseToPrepare value skips all control
        ' binding and goes straight to the theme and tab steps.
        Select Case CaseToPrepare

            Case CaseToPrepareType.Fiber

                ' Stress inputs use the N, mm, s unit set, so values appear as N/mm². Positive is
                ' a separate rule from PositiveOrZero, which is used further down.
                UnitsControl1.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive)
                UnitsControl1.SetUnits(model.UnitSets.Find("N", "mm", "s"))

                UnitsControl4.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive)
                UnitsControl4.SetUnits(model.UnitSets.Find("N", "mm", "s"))

                ' The blank optional arguments leave their defaults, and "%" is passed as the
                ' suffix of this dimensionless control.
                UnitsControl5.PreparePure(model, UnitsControl.ValidationType.Positive, , , , "%")

                UnitsControl6.PrepareGrammar(model, UnitsControl.ValidationType.Positive)
                UnitsControl7.PrepareGrammar(model, UnitsControl.ValidationType.Positive)

                UnitsControl8.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl8.SetUnits(model.UnitSets.FindLen("mm"))

                UnitsControl9.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl9.SetUnits(model.UnitSets.FindLen("mm"))

                UnitsControl10.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl10.SetUnits(model.UnitSets.FindLen("cm"))

                UnitsControl11.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive)

                UnitsControl13.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl14.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl16.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive)

                UnitsControl17.PrepareDensity(model, UnitsControl.ValidationType.Positive)
                UnitsControl17.SetUnits(model.UnitSets.Find("N", "m", "s"))

                ' The argument is True unless the combo's last item is selected. With an empty
                ' combo, SelectedIndex -1 equals Count-1 (-1), so False is passed.
                SetReadOnlyUC(Not ComboBox1.SelectedIndex = ComboBox1.Items.Count - 1)

                ' Fixes the starting state of this group: RadioButton3 selected, UnitsControl8
                ' editable, and 9, 11 and 16 read-only.
                RadioButton3.Checked = True
                UnitsControl8.SetReadOnly(False, False)
                UnitsControl9.SetReadOnly()
                UnitsControl11.SetReadOnly()
                UnitsControl16.SetReadOnly()

                RadioButton1.Checked = False
                RadioButton2.Checked = True

                ' RadioButton3 was set True just above, so Label33 and UnitsControl10 start
                ' visible.
                Label33.Visible = RadioButton3.Checked
                UnitsControl10.Visible = RadioButton3.Checked

                UnitsControl21.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive)
                UnitsControl21.SetUnits(model.UnitSets.Find("N", "mm", "s"))

                UnitsControl24.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive)
                UnitsControl24.SetUnits(model.UnitSets.Find("N", "mm", "s"))

                UnitsControl22.PreparePure(model, UnitsControl.ValidationType.Positive, , , , "%")

                UnitsControl19.PrepareGrammar(model, UnitsControl.ValidationType.Positive)

                UnitsControl20.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl29.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl29.SetUnits(model.UnitSets.FindLen("mm"))

                UnitsControl28.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl28.SetUnits(model.UnitSets.FindLen("mm"))

                UnitsControl30.PrepareLen(model, UnitsControl.ValidationType.Positive)
                UnitsControl30.SetUnits(model.UnitSets.FindLen("cm"))

                UnitsControl26.PrepareForce(model, UnitsControl.ValidationType.Positive)

                UnitsControl15.PrepareArea(model, UnitsControl.ValidationType.Positive)
                UnitsControl18.PrepareArea(model, UnitsControl.ValidationType.Positive)
                UnitsControl25.PrepareForcePerLen(model, UnitsControl.ValidationType.Positive)

                UnitsControl23.PrepareDensity(model, UnitsControl.ValidationType.Positive)
                UnitsControl23.SetUnits(model.UnitSets.Find("N", "m", "s"))

                UnitsControl27.PrepareLen(model, UnitsControl.ValidationType.Positive)

                UnitsControl31.PrepareLen(model, UnitsControl.ValidationType.Positive)

                ' The same rule as for ComboBox1, applied to the second control group, with
                ' ComboBox3's last item as the editable choice.
                SetReadOnlyUC(Not ComboBox3.SelectedIndex = ComboBox3.Items.Count - 1)

                RadioButton10.Checked = True
                UnitsControl29.SetReadOnly(False, False)
                UnitsControl28.SetReadOnly()
                UnitsControl26.SetReadOnly()
                UnitsControl25.SetReadOnly()

                RadioButton7.Checked = False
                RadioButton6.Checked = True

                Label36.Visible = RadioButton10.Checked
                UnitsControl30.Visible = RadioButton10.Checked

                ' Runs after both groups are bound, so the defaults it applies land on controls
                ' that already have their units.
                SetFiberDefault()

                CFormatInputArmatura.PrepareCT(model, cFormatInput.catFilterType.MaterialsForReinforcement, model.Elements.HLEMaterials.PastableFormatCollection(0))

                ' PositiveOrZero accepts 0 for reinforcement spacing and diameter. The bar count
                ' uses ValidationType.None, so it is not range-checked.
                UnitsControlInterasseArmaturaVerticale.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, , , "Interasse dell'armatura verticale")
                UnitsControlInterasseArmaturaOrizzontale.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, , , "Interasse dell'armatura orizzontale")
                UnitsControlDiamentroArmaturaVerticale.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, , , "Diametro dell'armatura verticale")
                UnitsControlDiametroArmaturaOrizzontale.PrepareLen(model, UnitsControl.ValidationType.PositiveOrZero, , , "Diametro dell'armatura orizzontale")
                UnitsControlNumArmatureOrizzontali.PreparePure(model, UnitsControl.ValidationType.None, , , "Numero barre di armatura orizzontale", "")

                ' Offsets and sketch sizes are fractions of PictureBox5. For a 200×120 box: dx =
                ' -20, dy = -10, Lx = 40, Ly = 20.
                Dim dx As Single = -PictureBox5.Width / 10.0
                Dim dy As Single = -PictureBox5.Height / 12

                Dim Lx As Single = PictureBox5.Width / 5
                Dim Ly As Single = PictureBox5.Height / 6

                ' Angle of the Lx-by-Ly diagonal. For 40×20 this is Atan(0.5) ≈ 0.464 rad.
                Dim InclinazioneDiagonale As Single = System.Math.Atan(Ly / Lx)
                ' Diagonal of the one-third cell times Cos(π/2 − 2θ), which is Sin(2θ). For 40×20:
                ' Sqrt(13.33² + 6.67²) ≈ 14.91, times 0.8 ≈ 11.93.
                Dim LunghezzaDiagonale As Single = CSng(Math.Sqrt((Ly / 3) ^ 2 + (Lx / 3) ^ 2)) * System.Math.Cos((Math.PI / 2) - (2 * InclinazioneDiagonale))

                FiberDimensionLineH = New SectionShapeDimensionLine : FiberDimensionLineV = New SectionShapeDimensionLine : FiberDimensionLineD = New SectionShapeDimensionLine
                ' H is vertical at x = dx − 5 (−25 in the example), from 0 to −Ly/3. V is
                ' horizontal at y = −dy + 5 (15), from Lx/3 to 0. D starts at (−2.1·Lx/3,
                ' 1.1·Ly/3) and runs along the angle π/2 − θ.
                FiberDimensionLineH.SetPoints(dx - 5, 0, dx - 5, -Ly / 3)
                FiberDimensionLineV.SetPoints(Lx / 3, -dy + 5, 0, -dy + 5)
                FiberDimensionLineD.SetPoints(-2.1 * Lx / 3, 1.1 * Ly / 3, -2.1 * Lx / 3 + LunghezzaDiagonale * System.Math.Cos((Math.PI / 2) - InclinazioneDiagonale), 1.1 * Ly / 3 + LunghezzaDiagonale * System.Math.Sin((Math.PI / 2) - InclinazioneDiagonale))

                FBUnitsControlDimensioneMaglia.PrepareLen(model, UnitsControl.ValidationType.Positive)
                FBUnitsControlDimensioneMaglia.SetUnits(model.UnitSets.FindLen("cm"))

                FBUnitsControlResistenzaATrazione.PrepareForce(model, UnitsControl.ValidationType.Positive)
                FBUnitsControlResistenzaATrazione.SetUnits(model.UnitSets.FindForce("N"))
                FBUnitsControlRigidezzaAssiale.PrepareForce(model, UnitsControl.ValidationType.Positive)
                FBUnitsControlRigidezzaAssiale.SetUnits(model.UnitSets.FindForce("N"))
                FBUnitsControlResistenzaACompressioneMalta.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive)
                FBUnitsControlResistenzaACompressioneMalta.SetUnits(model.UnitSets.Find("N", "mm", "s"))
                FBUnitsControlModuloElasticoMalta.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive)
                FBUnitsControlModuloElasticoMalta.SetUnits(model.UnitSets.Find("N", "mm", "s"))

                ' When GetOneOfUs is True, only positivity is checked. Otherwise the mortar
                ' tensile strength must fall in an open interval above 0, and the thickness must
                ' lie in the 2 to 5 interval.
                If (model.GetOneOfUs) Then
                    FBUnitsControlResistenzaATrazioneMalta.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive)
                    FBUnitsControlSpessoreMalta.PrepareLen(model, UnitsControl.ValidationType.Positive)
                Else
                    ' The 0.00001 added to 0.1 puts the open upper bound just past 0.1, so 0.1
                    ' itself is accepted.
                    FBUnitsControlResistenzaATrazioneMalta.PrepareForcePerSurface(model, UnitsControl.ValidationType.OpenInterval, 0.0, 0.1 + 0.00001)
                    FBUnitsControlSpessoreMalta.PrepareLen(model, UnitsControl.ValidationType.Interval, 2.0, 5.0)
                End If
                FBUnitsControlResistenzaATrazioneMalta.SetUnits(model.UnitSets.Find("N", "mm", "s"))
                FBUnitsControlSpessoreMalta.SetUnits(model.UnitSets.FindLen("cm"))

                FBUnitsControlNumeroTrefoli.PreparePure(model, UnitsControl.ValidationType.Positive, , , , "")
                FBUnitsControlPassoMagliaTrefoli.PrepareLen(model, UnitsControl.ValidationType.Positive)
                FBUnitsControlPassoMagliaTrefoli.SetUnits(model.UnitSets.FindLen("cm"))
                FBUnitsControlNumeroConnettoriTrasv.PreparePure(model, UnitsControl.ValidationType.Positive, , , , "")

                Dim tmp As FibersTemplate 'test value

                ' This temporary Armox template is only read for its suggested ARM_*_sug values,
                ' which become the upper bounds below. It is not added to the model here.
                tmp = New FibersTemplate("temp", model, "", "", True, FibersTemplate.ReinforceTypeEnum.Armox)

                ' With ArmoxDeveloper, these five inputs get no validation. Otherwise each must
                ' lie between an excluded 0 and the template's suggested value, and tint must lie
                ' between 2 and 5.
                If FibersTemplate.ArmoxDeveloper(model) Then
                    ArmUnitsControl_fcd.PrepareForcePerSurface(model, UnitsControl.ValidationType.None, , , "fcd")
                    ArmUnitsControl_ftd.PrepareForcePerSurface(model, UnitsControl.ValidationType.None, , , "ftd")
                    ArmUnitsControl_E.PrepareForcePerSurface(model, UnitsControl.ValidationType.None, , , "E")
                    ArmUnitsControl_w.PrepareForcePerVolume(model, UnitsControl.ValidationType.None, , , "γ")
                    ArmUnitsControl_tint.PrepareLen(model, UnitsControl.ValidationType.None, , , "tint")
                Else
                    ArmUnitsControl_fcd.PrepareForcePerSurface(model, UnitsControl.ValidationType.IntervalLOpen, 0, tmp.ARM_fcd_sug, "fcd")
                    ArmUnitsControl_ftd.PrepareForcePerSurface(model, UnitsControl.ValidationType.IntervalLOpen, 0, tmp.ARM_ftd_sug, "ftd")
                    ArmUnitsControl_E.PrepareForcePerSurface(model, UnitsControl.ValidationType.IntervalLOpen, 0, tmp.ARM_E_sug, "E")
                    ArmUnitsControl_w.PrepareForcePerVolume(model, UnitsControl.ValidationType.IntervalLOpen, 0, tmp.ARM_w_sug, "γ")
                    ArmUnitsControl_tint.PrepareLen(model, UnitsControl.ValidationType.Interval, 2.0, 5.0, "tint")
                End If
                ArmUnitsControl_fcd.SetUnits(model.UnitSets.Find("N", "mm", "s"))
                ArmUnitsControl_ftd.SetUnits(model.UnitSets.Find("N", "mm", "s"))
                ArmUnitsControl_E.SetUnits(model.UnitSets.Find("N", "mm", "s"))
                ' Unit weight uses kN and m, so it is shown per cubic metre, unlike the N/mm²
                ' stresses above it.
                ArmUnitsControl_w.SetUnits(model.UnitSets.Find("kN", "m", "s"))
                ArmUnitsControl_tint.SetUnits(model.UnitSets.FindLen("mm"))
                ArmUnitsControl_nbr.PreparePure(model, UnitsControl.ValidationType.Positive, , , , "")
                ' Clearing first keeps repeated Prepare calls from piling up duplicate entries.
                ' The three bar diameters are added as text items.
                ArmComboBox_phi.Items.Clear()
                ArmComboBox_phi.Items.Add("6")
                ArmComboBox_phi.Items.Add("8")
                ArmComboBox_phi.Items.Add("10")

                ' The advanced button depends on ArmoxDeveloper and the CLT check on GetOneOfUs.
                ' Btn_CLT is always hidden.
                Btn_advanced.Visible = FibersTemplate.ArmoxDeveloper(model)
                Btn_CLT.Visible = False
                CLT_check.Visible = model.GetOneOfUs

                ' The bar material starts at the first entry of the steel materials collection,
                ' and SetAllowNothing(False) keeps it from being left without a material.
                ARMCFormatInput_BarMaterial.PrepareCT(model, cFormatInput.catFilterType.MaterialsForReinforcement, model.Elements.SteelMaterials.PastableFormatCollection(0))
                ARMCFormatInput_BarMaterial.SetAllowNothing(False)

                ' A new collection replaces the snapshot on every call. Each existing template has
                ' its modify flag cleared, and a copy is made with CopyFrom into a fresh template
                ' of the same ReinforceType.
                bkFiberReinforceTemplate = New PastableFormatCollection
                Dim pfc As PastableFormat
                For Each CurTemp As FibersTemplate In model.Elements.Fibers
                    CurTemp.modify = False
                    pfc = New FibersTemplate("temp", model, "", "", True, CurTemp.ReinforceType) 'create another template
                    pfc.CopyFrom(CurTemp) 'copy all
                    bkFiberReinforceTemplate.Add(pfc)
                Next

        End Select

        ' Suspend is cleared only after all setup, so value-change handling stays blocked while
        ' defaults are written. SuspendValuesReading is then raised before the dictionary and
        ' theme steps.
        Suspend = False
        SuspendValuesReading = True

        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
        ' The info icons are replaced only when a custom theme is active. Otherwise they keep the
        ' images they already have.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim tmpTheme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            PictureBox3.BackgroundImage = tmpTheme.Info_Icon_16
            PictureBox8.BackgroundImage = tmpTheme.Info_Icon_16
        End If

        ' FRP shows TabPage1, 2 and 4, SteelMasonry shows TabPage3, and Armox shows TabPage5.
        ' Clearing before adding prevents duplicates, and any other fiber type leaves the tab
        ' pages as they are.
        Select Case FiberType
            Case frmEditTemplates.FiberTypeEnum.FRP
                TabControl2.TabPages.Clear()
                TabControl2.TabPages.Add(TabPage1)
                TabControl2.TabPages.Add(TabPage2)
                TabControl2.TabPages.Add(TabPage4)
            Case frmEditTemplates.FiberTypeEnum.SteelMasonry
                TabControl2.TabPages.Clear()
                TabControl2.TabPages.Add(TabPage3)
            Case frmEditTemplates.FiberTypeEnum.Armox
                TabControl2.TabPages.Clear()
                TabControl2.TabPages.Add(TabPage5)
        End Select

    End Sub

End Class
