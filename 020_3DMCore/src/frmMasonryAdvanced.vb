' Edits the advanced parameters of one masonry material in a dialog, and writes each change
' straight into that material as the user makes it. Prepare must run first. It loads the localized
' texts, sets up validation for the units controls, copies the material's values into the
' controls, and applies the model's block level and the theme. After that, each control's event
' handler writes its value back into CurrentFormat. FlexLinearChanged, DiagLinearChanged and
' SlidingEnableChanged keep dependent controls enabled or disabled to match the material's flags.
' The close button runs ValidateForm, and the reset button restores defaults through the same
' handlers.
Imports BaseLyr
Imports lang3dm
Public Class frmMasonryAdvanced
    ''' <summary>
    ''' Model whose unit sets and block level the dialog reads; set by Prepare.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' The material being edited. Prepare stores the caller's object here, so every handler below
    ''' changes the caller's material directly, with no separate copy to commit or discard.
    ''' </summary>
    Public CurrentFormat As MasonryMaterial

    ''' <summary>
    ''' Must be called before the form is shown, because every handler dereferences CurrentFormat
    ''' and model. InitDictionary runs first since it sets Me.Text, which the next line then
    ''' replaces with a caption that includes the material name.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal p As MasonryMaterial, ByVal units As UnitSet)
        Me.InitDictionary()
        Me.model = m
        Me.CurrentFormat = p
        Me.Text = Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg001") & CurrentFormat.Name
        'Setting units controls
        'Define validation of units controls and set default values


        UnitsControl1.PrepareForcePerVolume(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg002"), Nothing, Nothing)
        UnitsControl62.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg003"), Nothing, Nothing)
        UnitsControl61.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg004"), "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl60.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg005"), "%", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl69.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg006"), Nothing, Nothing)
        UnitsControl68.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg007"), Nothing, Nothing)
        UnitsControl67.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg008"), Nothing, Nothing)
        UnitsControl70.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg009"), Nothing, Nothing)
        UnitsControl66.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg010"), Nothing, Nothing)
        UnitsControl8.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg011"), Nothing, Nothing)
        UnitsControl71.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg012"), "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl9.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg013"), "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl2.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg014"), "%", Nothing, Nothing, Nothing, Nothing, False)

        'interface prop

        UnitsControl3.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 1, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg015"), "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl4.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 1, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg016"), "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl5.PreparePure(model, UnitsControl.ValidationType.IntervalROpen, -1, 1, Language.GetFromDictionary("frmMasonryAdvanced", "frmMasonryAdvanced_Msg017"), "", Nothing, Nothing, Nothing, Nothing, False)

        'pinching
        UnitsControl6.PreparePure(model, UnitsControl.ValidationType.Larger, 0, 1, "gamma", "", Nothing, Nothing, Nothing, Nothing, False)
        UnitsControl7.PreparePure(model, UnitsControl.ValidationType.Larger, 0, 1, "alpha", "", Nothing, Nothing, Nothing, Nothing, False)

        'unload
        UnitsControl10.PreparePure(model, UnitsControl.ValidationType.OpenInterval, 0, 1, "beta", "", Nothing, Nothing, Nothing, Nothing, False)

        'elastic deformation
        UnitsControl11.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, "b", "", Nothing, Nothing, Nothing, Nothing, False)


        'Assign values
        'Initialize values of units controls
        UnitsControl1.Assign(p.w, True, 6)
        ' The two radio buttons encode a single flag in opposite senses. When the checked state
        ' changes, the CheckedChanged handler writes the flag back into CurrentFormat and calls
        ' FlexLinearChanged, which sets which flexural inputs are enabled.
        RadioButton15.Checked = Not p.flex_linear
        RadioButton16.Checked = p.flex_linear
        UnitsControl69.Assign(p.E, True, 6)
        UnitsControl68.Assign(p.fm, True, 6)
        UnitsControl62.Assign(p.fmt, True, 6)
        ' limit_rotation is stored as a fraction but shown as a percentage. For example, 0.006 is
        ' shown as 0.6, and UnitsControl2_ValueChanged divides by 100 on the way back.
        UnitsControl2.Assign(p.limit_rotation * 100.0F, True, 6)

        'interface
        RadioButton1.Checked = p.InterfaceRuptureTraction
        RadioButton2.Checked = Not p.InterfaceRuptureTraction
        UnitsControl3.Assign(p.InterfaceDuctilityTraction, True, 6)
        RadioButton5.Checked = p.InterfaceRuptureCompression
        RadioButton3.Checked = Not p.InterfaceRuptureCompression
        UnitsControl4.Assign(p.InterfaceDuctilityCompression, True, 6)

        RadioButton17.Checked = Not p.diag_linear
        RadioButton18.Checked = p.diag_linear
        UnitsControl67.Assign(p.G, True, 6)
        UnitsControl70.Assign(p.tau0, True, 6)
        UnitsControl61.Assign(p.mu, True, 6)
        ' gamma_u is also shown as a percentage: 0.004 appears as 0.4, and
        ' UnitsControl60_ValueChanged divides by 100 when storing it.
        UnitsControl60.Assign(p.gamma_u * 100.0F, True, 6)
        ' Checking either criterion button runs its handler, which stores YieldingCriterion again
        ' and enables either mu (Mohr-Coulomb) or b (Turnsek-Cacovic).
        RadioButton4.Checked = p.YieldingCriterion = MasonryMaterial.YieldingCriteria.MohrCoulomb
        RadioButton6.Checked = p.YieldingCriterion = MasonryMaterial.YieldingCriteria.TurnsekCacovic
        UnitsControl11.Assign(p.b, True, 6)

        ' The decay values are assigned before the checkboxes, because checking a box copies the
        ' shown values back into CurrentFormat.
        UnitsControl5.Assign(p.a, True, 6)
        UnitsControl6.Assign(p.gamma, True, 6)
        UnitsControl7.Assign(p.alpha, True, 6)
        CheckBox1.Checked = p.KinematicDecay
        CheckBox2.Checked = p.CyclicDecay
        UnitsControl5.Enabled = CheckBox1.Checked
        UnitsControl6.Enabled = CheckBox2.Checked
        UnitsControl7.Enabled = CheckBox2.Checked
        ' Selecting the index raises ComboBox1_SelectedIndexChanged, which stores Unload and sets
        ' whether the beta input is enabled. The explicit If below sets the same enabled state
        ' directly from the material's enum.
        ComboBox1.SelectedIndex = p.Unload
        If p.Unload = MasonryMaterial.UnloadEnum.Takeda Then
            UnitsControl10.Enabled = True
        Else
            UnitsControl10.Enabled = False
        End If
        UnitsControl10.Assign(p.beta, True, 6)

        ' These three checkboxes show the negation of their flags. Checked CheckBox5 means
        ' non-isotropic sliding; checked CheckBox3 and CheckBox4 mean sliding disabled in x and y.
        ' The handlers at the end of the class invert them back.
        CheckBox5.Checked = Not p.Isotropic_sliding
        CheckBox3.Checked = Not p.sliding_enabled
        CheckBox4.Checked = Not p.sliding_enabled_y
        UnitsControl66.Assign(p.sliding_c, True, 6)
        UnitsControl71.Assign(p.sliding_mu, True, 6)
        UnitsControl8.Assign(p.sliding_c_y, True, 6)
        UnitsControl9.Assign(p.sliding_mu_y, True, 6)

        ' Opening the advanced dialog marks the material as using advanced settings; the reset
        ' button clears this flag again.
        CurrentFormat.AllowAdvanced = True


        ' The shared unit selector is prepared and given the caller's unit set.
        ' SimpleUnitsControl1_UnitsClick later pushes the chosen units to the force, stress and
        ' weight inputs.
        SimpleUnitsControl1.Prepare(model, Nothing, True)
        SimpleUnitsControl1.SetUnits(units)

        'model.BlockLevel can be modified by the shell, so we need to verify it and update controls
        UpdateModelBlockForMasonryAdvanced()

        'Apply Custom Theme
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme = True Then
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
            Dim ThemeToApply As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ' The transparent key colour is cleared before the themed close icon is assigned, so
            ' no colour in that icon is drawn as transparent.
            Me.ToolStripButton2.ImageTransparentColor = Color.Empty
            Me.ToolStripButton2.Image = ThemeToApply.Close_Icon_16
        End If
    End Sub

    ''' <summary>
    ''' Fills every visible caption from the language dictionary under the form's section. It must
    ''' run before Prepare sets the window title, because it also writes Me.Text.
    ''' </summary>
    Private Sub InitDictionary()
        Me.CheckBox1.Text = Language.GetFromDictionary("frmMasonryAdvanced", "CheckBox1", "Text", "Controls")
        Me.CheckBox2.Text = Language.GetFromDictionary("frmMasonryAdvanced", "CheckBox2", "Text", "Controls")
        Me.CheckBox5.Text = Language.GetFromDictionary("frmMasonryAdvanced", "CheckBox5", "Text", "Controls")
        Me.GroupBox1.Text = Language.GetFromDictionary("frmMasonryAdvanced", "GroupBox1", "Text", "Controls")
        Me.GroupBox2.Text = Language.GetFromDictionary("frmMasonryAdvanced", "GroupBox2", "Text", "Controls")
        Me.Label1.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label1", "Text", "Controls")
        Me.Label10.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label10", "Text", "Controls")
        Me.Label120.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label120", "Text", "Controls")
        Me.Label125.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label125", "Text", "Controls")
        Me.Label126.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label126", "Text", "Controls")
        Me.Label137.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label137", "Text", "Controls")
        Me.Label144.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label144", "Text", "Controls")
        Me.Label145.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label145", "Text", "Controls")
        Me.Label146.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label146", "Text", "Controls")
        Me.Label147.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label147", "Text", "Controls")
        Me.Label149.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label149", "Text", "Controls")
        Me.Label150.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label150", "Text", "Controls")
        Me.Label151.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label151", "Text", "Controls")
        Me.Label154.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label154", "Text", "Controls")
        Me.Label155.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label155", "Text", "Controls")
        Me.Label156.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label156", "Text", "Controls")
        Me.Label2.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label2", "Text", "Controls")
        Me.Label12.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label12", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label3", "Text", "Controls")
        Me.Label4.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label4", "Text", "Controls")
        Me.Label9.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label9", "Text", "Controls")
        Me.Label91.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label91", "Text", "Controls")
        Me.RadioButton1.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton1", "Text", "Controls")
        Me.RadioButton15.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton15", "Text", "Controls")
        Me.RadioButton16.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton16", "Text", "Controls")
        Me.RadioButton17.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton17", "Text", "Controls")
        Me.RadioButton18.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton18", "Text", "Controls")
        Me.RadioButton2.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton2", "Text", "Controls")
        Me.RadioButton3.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton3", "Text", "Controls")
        Me.RadioButton4.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton4", "Text", "Controls")
        Me.RadioButton5.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton5", "Text", "Controls")
        Me.RadioButton6.Text = Language.GetFromDictionary("frmMasonryAdvanced", "RadioButton6", "Text", "Controls")
        Me.TabPage1.Text = Language.GetFromDictionary("frmMasonryAdvanced", "TabPage1", "Text", "Controls")
        Me.TabPage2.Text = Language.GetFromDictionary("frmMasonryAdvanced", "TabPage2", "Text", "Controls")
        Me.TabPage3.Text = Language.GetFromDictionary("frmMasonryAdvanced", "TabPage3", "Text", "Controls")
        ' This title is overwritten in Prepare with a message text followed by the material name.
        Me.Text = Language.GetFromDictionary("frmMasonryAdvanced", "this", "Text", "Controls")
        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmMasonryAdvanced", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = Language.GetFromDictionary("frmMasonryAdvanced", "ToolStripButton2", "Text", "Controls")
        Me.Label11.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label11", "Text", "Controls")

        ' The items are added in a fixed order because their position is the value stored in
        ' CurrentFormat.Unload. Prepare selects index p.Unload, and the handler stores
        ' SelectedIndex back, so the item order must follow the order of UnloadEnum values.
        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmMasonryAdvanced", "ComboBox1_Item1", "Text", "Controls"))
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmMasonryAdvanced", "ComboBox1_Item2", "Text", "Controls"))
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmMasonryAdvanced", "ComboBox1_Item3", "Text", "Controls"))

    End Sub
    ''' <summary>
    ''' Turns on tensile interface rupture and enables its ductility input, but only when non-linear
    ''' flexure is selected. With linear flexure the flag is left unchanged.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Me.RadioButton1.Checked = True Then
            If Me.RadioButton15.Checked = True Then
                CurrentFormat.InterfaceRuptureTraction = True
                UnitsControl3.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turning rupture off disables the ductility input and resets the stored traction ductility to
    ''' 1.5 on the material.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Me.RadioButton2.Checked = True Then
            CurrentFormat.InterfaceRuptureTraction = False
            UnitsControl3.Enabled = False
            CurrentFormat.InterfaceDuctilityTraction = 1.5F
        End If
    End Sub

    ''' <summary>
    ''' Same rule as RadioButton1 for compression: the rupture flag is set only under non-linear
    ''' flexure.
    ''' </summary>
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If Me.RadioButton5.Checked = True Then
            If Me.RadioButton15.Checked = True Then
                CurrentFormat.InterfaceRuptureCompression = True
                UnitsControl4.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Turning compressive rupture off disables its input and stores a compression ductility of
    ''' 1.5.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If Me.RadioButton3.Checked = True Then
            CurrentFormat.InterfaceRuptureCompression = False
            UnitsControl4.Enabled = False
            CurrentFormat.InterfaceDuctilityCompression = 1.5F
        End If
    End Sub

    ''' <summary>
    ''' GetValue(0) reads the shown value for storage in the material; the same pattern is used by
    ''' every ValueChanged handler below.
    ''' </summary>
    Private Sub UnitsControl62_ValueChanged() Handles UnitsControl62.ValueChanged
        CurrentFormat.fmt = UnitsControl62.GetValue(0)
    End Sub
    Private Sub UnitsControl61_ValueChanged() Handles UnitsControl61.ValueChanged
        CurrentFormat.mu = UnitsControl61.GetValue(0)
    End Sub

    ''' <summary>
    ''' The control shows a percentage. For example, an entry of 0.4 is stored as gamma_u = 0.004.
    ''' </summary>
    Private Sub UnitsControl60_ValueChanged() Handles UnitsControl60.ValueChanged
        CurrentFormat.gamma_u = UnitsControl60.GetValue(0) / 100.0F
    End Sub

    Private Sub UnitsControl11_ValueChanged() Handles UnitsControl11.ValueChanged
        CurrentFormat.b = UnitsControl11.GetValue(0)
    End Sub
    ''' <summary>
    ''' Applies the selector's current unit set to the dimensioned inputs. If the selector has no
    ''' current set, each input gets its own unit set found by name in the model: kN-m for w, N-mm
    ''' for E and G, and N-cm for the other stresses.
    ''' </summary>
    Private Sub SimpleUnitsControl1_UnitsClick(ByVal NewUnits As BaseLyr.UnitSet) Handles SimpleUnitsControl1.UnitsClick
        Dim UnitsLoc As BaseLyr.UnitSet = SimpleUnitsControl1.CurrentUnits
        If UnitsLoc Is Nothing = False Then
            UnitsControl1.SetUnits(UnitsLoc)
            UnitsControl62.SetUnits(UnitsLoc)
            UnitsControl61.SetUnits(UnitsLoc)
            UnitsControl60.SetUnits(UnitsLoc)
            UnitsControl69.SetUnits(UnitsLoc)
            UnitsControl68.SetUnits(UnitsLoc)
            UnitsControl67.SetUnits(UnitsLoc)
            UnitsControl70.SetUnits(UnitsLoc)
            UnitsControl66.SetUnits(UnitsLoc)
            UnitsControl8.SetUnits(UnitsLoc)
        Else
            ' Find may return Nothing if the model has no set with these names; the result is
            ' passed to SetUnits as it is.
            Dim uS1 As BaseLyr.UnitSet = model.UnitSets.Find("N", "mm", "s")
            Dim uS2 As BaseLyr.UnitSet = model.UnitSets.Find("N", "cm", "s")
            Dim uS3 As BaseLyr.UnitSet = model.UnitSets.Find("kN", "m", "s")
            UnitsControl1.SetUnits(uS3)
            UnitsControl62.SetUnits(uS2)
            UnitsControl69.SetUnits(uS1)
            UnitsControl68.SetUnits(uS2)
            UnitsControl67.SetUnits(uS1)
            UnitsControl70.SetUnits(uS2)
            UnitsControl66.SetUnits(uS2)
            UnitsControl8.SetUnits(uS2)
        End If

    End Sub

    ''' <summary>
    ''' Linear flexure is stored and the dependent inputs are updated. Only the handler of the
    ''' button that becomes checked acts, so each switch runs the update once.
    ''' </summary>
    Private Sub RadioButton16_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton16.CheckedChanged
        If Me.RadioButton16.Checked = True Then
            CurrentFormat.flex_linear = True
            FlexLinearChanged()

        End If

    End Sub

    Private Sub RadioButton15_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton15.CheckedChanged
        If Me.RadioButton15.Checked = True Then
            CurrentFormat.flex_linear = False
            FlexLinearChanged()
        End If

    End Sub

    ''' <summary>
    ''' Linear flexure disables fm, fmt and all interface rupture controls. Non-linear flexure
    ''' re-enables the radios and each ductility input only if its rupture radio is checked;
    ''' otherwise that input keeps the disabled state set elsewhere.
    ''' </summary>
    Private Sub FlexLinearChanged()
        If CurrentFormat.flex_linear = True Then
            'fmt
            UnitsControl68.Enabled = False
            UnitsControl62.Enabled = False
            RadioButton1.Enabled = False
            RadioButton2.Enabled = False
            RadioButton5.Enabled = False
            RadioButton3.Enabled = False
            UnitsControl3.Enabled = False
            UnitsControl4.Enabled = False
        Else
            UnitsControl68.Enabled = True
            UnitsControl62.Enabled = True
            RadioButton1.Enabled = True
            RadioButton2.Enabled = True
            RadioButton5.Enabled = True
            RadioButton3.Enabled = True
            If RadioButton1.Checked = True Then
                UnitsControl3.Enabled = True
            End If
            If RadioButton5.Checked Then
                UnitsControl4.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear diagonal behaviour disables tau0, gamma_u, the criterion choice, mu and b. Non-linear
    ''' behaviour re-enables them, with mu active only outside Turnsek-Cacovic and b active only
    ''' under it, matching RadioButton4 and RadioButton6.
    ''' </summary>
    Private Sub DiagLinearChanged()
        If CurrentFormat.diag_linear = True Then
            UnitsControl70.Enabled = False
            UnitsControl61.Enabled = False
            UnitsControl60.Enabled = False
            RadioButton4.Enabled = False
            RadioButton6.Enabled = False
            UnitsControl11.Enabled = False

        Else
            UnitsControl70.Enabled = True
            UnitsControl61.Enabled = CurrentFormat.YieldingCriterion <> MasonryMaterial.YieldingCriteria.TurnsekCacovic
            UnitsControl60.Enabled = True
            RadioButton4.Enabled = True
            RadioButton6.Enabled = True
            If CurrentFormat.YieldingCriterion = MasonryMaterial.YieldingCriteria.TurnsekCacovic Then
                UnitsControl11.Enabled = True
            Else
                UnitsControl11.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' y-direction sliding inputs are usable only for anisotropic sliding with y-sliding enabled.
    ''' For example, isotropic sliding, or CheckBox4 checked, disables them whatever the other flags
    ''' are.
    ''' </summary>
    Private Sub SlidingEnableChanged()
        If CurrentFormat.Isotropic_sliding = True Or CurrentFormat.sliding_enabled_y = False Then
            UnitsControl8.Enabled = False
            UnitsControl9.Enabled = False
        Else
            UnitsControl8.Enabled = True
            UnitsControl9.Enabled = True

        End If
        ' With isotropic sliding, the y side follows x: its checkbox is locked and mirrors
        ' CheckBox3, and the x values are copied into the y inputs. Setting CheckBox4.Checked can
        ' raise its handler, which calls this routine once more. The repeated assignment then
        ' makes no change, so the nesting stops after one level.
        If CurrentFormat.Isotropic_sliding = True Then
            CheckBox4.Enabled = False
            CheckBox4.Checked = CheckBox3.Checked
            UnitsControl8.Assign(UnitsControl66.GetValue(0), True, 6)
            UnitsControl9.Assign(UnitsControl71.GetValue(0), True, 6)
        Else
            CheckBox4.Enabled = True
        End If

        ' The x-direction cohesion and friction inputs follow sliding_enabled, which is the
        ' inverse of CheckBox3.
        If CurrentFormat.sliding_enabled = False Then
            UnitsControl66.Enabled = False
            UnitsControl71.Enabled = False
        Else
            UnitsControl66.Enabled = True
            UnitsControl71.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Stores linear diagonal behaviour and refreshes the shear inputs through DiagLinearChanged.
    ''' </summary>
    Private Sub RadioButton18_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton18.CheckedChanged
        If Me.RadioButton18.Checked = True Then
            CurrentFormat.diag_linear = True
            DiagLinearChanged()
        End If

    End Sub

    Private Sub RadioButton17_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton17.CheckedChanged
        If Me.RadioButton17.Checked = True Then
            CurrentFormat.diag_linear = False
            DiagLinearChanged()
        End If
    End Sub

    Private Sub UnitsControl69_ValueChanged() Handles UnitsControl69.ValueChanged
        CurrentFormat.E = UnitsControl69.GetValue(0)
    End Sub

    Private Sub UnitsControl68_ValueChanged() Handles UnitsControl68.ValueChanged
        CurrentFormat.fm = UnitsControl68.GetValue(0)
    End Sub

    Private Sub UnitsControl67_ValueChanged() Handles UnitsControl67.ValueChanged
        CurrentFormat.G = UnitsControl67.GetValue(0)
    End Sub

    Private Sub UnitsControl70_ValueChanged() Handles UnitsControl70.ValueChanged
        CurrentFormat.tau0 = UnitsControl70.GetValue(0)

    End Sub
    ''' <summary>
    ''' Changing the x cohesion re-runs SlidingEnableChanged, so under isotropic sliding the y input
    ''' is refreshed with the new x value.
    ''' </summary>
    Private Sub UnitsControl66_ValueChanged() Handles UnitsControl66.ValueChanged
        CurrentFormat.sliding_c = UnitsControl66.GetValue(0)
        SlidingEnableChanged()
    End Sub

    Private Sub UnitsControl8_ValueChanged() Handles UnitsControl8.ValueChanged
        CurrentFormat.sliding_c_y = UnitsControl8.GetValue(0)
    End Sub

    Private Sub UnitsControl71_Load(sender As Object, e As EventArgs) Handles UnitsControl71.Load

    End Sub

    ''' <summary>
    ''' Same for the x friction value, which is copied to the y input while sliding is isotropic.
    ''' </summary>
    Private Sub UnitsControl71_ValueChanged() Handles UnitsControl71.ValueChanged
        CurrentFormat.sliding_mu = UnitsControl71.GetValue(0)
        SlidingEnableChanged()
    End Sub

    Private Sub UnitsControl9_ValueChanged() Handles UnitsControl9.ValueChanged
        CurrentFormat.sliding_mu_y = UnitsControl9.GetValue(0)
    End Sub

    Private Sub UnitsControl1_Load(sender As Object, e As EventArgs) Handles UnitsControl1.Load

    End Sub

    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged
        CurrentFormat.w = UnitsControl1.GetValue(0)
    End Sub


    ''' <summary>
    ''' Passes each top-level control of the form to validate_control together with a shared error
    ''' code and message. ShowValidationMessage is called in every case, and the form counts as
    ''' valid only if the code is still 0 afterwards.
    ''' </summary>
    Function ValidateForm() As Boolean
        Dim ErrCod As Integer
        Dim ErrStr As String
        ErrCod = 0
        ErrStr = ""
        For Each CurControl As Control In Me.Controls
            validate_control(CurControl, ErrCod, ErrStr)
        Next


        ShowValidationMessage(ErrCod, ErrStr)
        If ErrCod = 0 Then
            Return True
        End If
        Return False

    End Function


    ''' <summary>
    ''' Public so it can be called again when the model's block level changes. Any level other than
    ''' None makes the material read-only: the reset button, all three tabs and the w input are
    ''' disabled. Otherwise they are all enabled.
    ''' </summary>
    Public Sub UpdateModelBlockForMasonryAdvanced()
        If model.BlockLevel = Model.BlockLevels.None Then
            Me.ToolStripButton1.Enabled = True
            Me.TabPage1.Enabled = True
            Me.TabPage2.Enabled = True
            Me.TabPage3.Enabled = True
            UnitsControl1.Enabled = True
        Else
            Me.ToolStripButton1.Enabled = False
            Me.TabPage1.Enabled = False
            Me.TabPage2.Enabled = False
            Me.TabPage3.Enabled = False
            UnitsControl1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Divides the shown percentage by 100. For example, 0.6 becomes a limit_rotation of 0.006.
    ''' </summary>
    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        CurrentFormat.limit_rotation = UnitsControl2.GetValue(0) / 100.0F
    End Sub

    ''' <summary>
    ''' Mohr-Coulomb uses mu, so mu is enabled unless diagonal behaviour is linear, and b is
    ''' disabled.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton4.CheckedChanged
        If RadioButton4.Checked = True Then
            UnitsControl61.Enabled = Not CurrentFormat.diag_linear
            UnitsControl11.Enabled = False
            CurrentFormat.YieldingCriterion = MasonryMaterial.YieldingCriteria.MohrCoulomb
            Label154.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label154", "Text", "Controls") & ", tau0"
        End If
    End Sub

    ''' <summary>
    ''' Turnsek-Cacovic uses b instead of mu. b is enabled only under non-linear diagonal behaviour,
    ''' and mu is always disabled.
    ''' </summary>
    Private Sub RadioButton6_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton6.CheckedChanged
        If RadioButton6.Checked = True Then
            UnitsControl61.Enabled = False
            UnitsControl11.Enabled = Not CurrentFormat.diag_linear
            CurrentFormat.YieldingCriterion = MasonryMaterial.YieldingCriteria.TurnsekCacovic
            Label154.Text = Language.GetFromDictionary("frmMasonryAdvanced", "Label154", "Text", "Controls") & ", tau0"
        End If
    End Sub

    ''' <summary>
    ''' The dialog closes only when validation passes; otherwise it stays open after the message has
    ''' been shown.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        If ValidateForm() Then Me.Dispose()

    End Sub

    ''' <summary>
    ''' Restores the default advanced settings and clears AllowAdvanced. E, fm, G and tau0 are
    ''' reassigned from the material's own values; the other inputs get fixed defaults. Decay,
    ''' unload and interface settings are not touched.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        If CurrentFormat Is Nothing Then Exit Sub

        CurrentFormat.AllowAdvanced = False
        ' Checking the non-linear buttons runs their handlers, which store the flags and refresh
        ' the enabled state before the values are assigned.
        RadioButton15.Checked = True
        UnitsControl69.Assign(CurrentFormat.E, True, 6)
        UnitsControl68.Assign(CurrentFormat.fm, True, 6)
        UnitsControl62.Assign(0.005F, True, 6)
        UnitsControl2.Assign(0.6F, True, 6)
        RadioButton17.Checked = True
        UnitsControl67.Assign(CurrentFormat.G, True, 6)
        UnitsControl70.Assign(CurrentFormat.tau0, True, 6)
        UnitsControl61.Assign(0.3F, True, 6)
        UnitsControl60.Assign(0.4F, True, 6)
        UnitsControl11.Assign(1.0F, True, 6)

        ' With CheckBox5 unchecked, sliding becomes isotropic. CheckBox3 and CheckBox4 checked
        ' means sliding is disabled in both directions, with defaults of 0.005 and 0.3 entered for
        ' both.
        CheckBox5.Checked = False
        CheckBox3.Checked = True
        CheckBox4.Checked = True
        UnitsControl66.Assign(0.005F, True, 6)
        UnitsControl71.Assign(0.3F, True, 6)
        UnitsControl8.Assign(0.005F, True, 6)
        UnitsControl9.Assign(0.3F, True, 6)
    End Sub

    Private Sub UnitsControl3_ValueChanged() Handles UnitsControl3.ValueChanged
        CurrentFormat.InterfaceDuctilityTraction = UnitsControl3.GetValue(0)
    End Sub

    Private Sub UnitsControl4_ValueChanged() Handles UnitsControl4.ValueChanged
        CurrentFormat.InterfaceDuctilityCompression = UnitsControl4.GetValue(0)
    End Sub

    ''' <summary>
    ''' Unchecking writes -1 into a. Checking again restores a from UnitsControl5.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' The enabled state of the input follows the checkbox, so the shown value of a is kept
        ' while the box is unchecked.
        CurrentFormat.KinematicDecay = CheckBox1.Checked
        UnitsControl5.Enabled = CheckBox1.Checked
        If CheckBox1.Checked = False Then
            CurrentFormat.a = -1
        Else
            CurrentFormat.a = UnitsControl5.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' Unchecking writes -1 into both alpha and gamma. Checking again restores them from their
    ''' controls.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' Both cyclic decay inputs follow this checkbox and keep their shown values while it is
        ' unchecked.
        CurrentFormat.CyclicDecay = CheckBox2.Checked
        UnitsControl6.Enabled = CheckBox2.Checked
        UnitsControl7.Enabled = CheckBox2.Checked
        If CheckBox2.Checked = False Then
            CurrentFormat.alpha = -1
            CurrentFormat.gamma = -1
        Else
            CurrentFormat.alpha = UnitsControl7.GetValue(0)
            CurrentFormat.gamma = UnitsControl6.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl5_ValueChanged() Handles UnitsControl5.ValueChanged
        CurrentFormat.a = UnitsControl5.GetValue(0)
    End Sub

    Private Sub UnitsControl6_ValueChanged() Handles UnitsControl6.ValueChanged
        CurrentFormat.gamma = UnitsControl6.GetValue(0)
    End Sub

    Private Sub UnitsControl7_ValueChanged() Handles UnitsControl7.ValueChanged
        CurrentFormat.alpha = UnitsControl7.GetValue(0)
    End Sub

    Private Sub UnitsControl10_ValueChanged() Handles UnitsControl10.ValueChanged
        CurrentFormat.beta = UnitsControl10.GetValue(0)
    End Sub

    ''' <summary>
    ''' Index 2 is the only selection that enables the beta input.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        CurrentFormat.Unload = ComboBox1.SelectedIndex
        If ComboBox1.SelectedIndex = 2 Then
            UnitsControl10.Enabled = True
        Else
            UnitsControl10.Enabled = False
            CurrentFormat.beta = ComboBox1.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Checked means non-isotropic sliding, so the flag is stored inverted before the y inputs are
    ''' updated.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked = True Then
            CurrentFormat.Isotropic_sliding = False
        Else
            CurrentFormat.Isotropic_sliding = True
        End If
        SlidingEnableChanged()
    End Sub

    ''' <summary>
    ''' Checked means x-direction sliding is disabled; SlidingEnableChanged then updates the x
    ''' inputs and, under isotropic sliding, mirrors this state into CheckBox4.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged
        If CheckBox3.Checked = True Then
            CurrentFormat.sliding_enabled = False
        Else
            CurrentFormat.sliding_enabled = True
        End If
        SlidingEnableChanged()
    End Sub

    ''' <summary>
    ''' Checked means y-direction sliding is disabled; the y inputs become editable only if sliding
    ''' is also anisotropic.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        If CheckBox4.Checked = True Then
            CurrentFormat.sliding_enabled_y = False
        Else
            CurrentFormat.sliding_enabled_y = True
        End If
        SlidingEnableChanged()
    End Sub
End Class
