' Edits one MasonryMaterial of a Model in place: Prepare loads the material's typology ranges,
' base values, computed values, weight and corrective coefficients into the controls, and the
' event handlers write user edits straight back into that same object. Base values E_base, G_base,
' fm_base and tau0_base are entered in the upper unit controls, and after each change the material
' recomputes E, G, fm and tau0, which the lower controls show. When UserValues is on, the lower
' controls are edited directly instead. Three flags coordinate the handlers: SuspendValuesReading,
' UpdatingForCorrectiveCoeffcient and Working. Prepare must run before the form is shown.
Imports BaseLyr
Imports Res3dm.TDBUtil
Imports ThemeManagementUI

Public Class frmMasonryStandard
    ''' <summary>
    ''' Model that owns the material. It supplies the regulation, the block level and the unit sets
    ''' used by the controls.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Material being edited. It is a reference, so every handler that assigns to it changes the
    ''' caller's object immediately, with no separate commit step on closing.
    ''' </summary>
    Public CurrentFormat As MasonryMaterial
    ''' <summary>
    ''' False until the form's Load event runs. ListView1_ItemChecked ignores check events before
    ''' then, so items built during Prepare cannot change reinforcement states.
    ''' </summary>
    Private Working As Boolean
    ''' <summary>
    ''' Re-entry guard for UpdateControlsForCorrectiveCoefficients. While it is True, that method
    ''' and ListView1_ItemChecked return at once. This matters because the method itself writes the
    ''' coefficient text boxes and rebuilds the list views, which raise events that would call it
    ''' again.
    ''' </summary>
    Private UpdatingForCorrectiveCoeffcient As Boolean
    ''' <summary>
    ''' When True, the ValueChanged handlers do not copy control values into CurrentFormat, and
    ''' UpdateComputingValues skips recomputing the material.
    ''' </summary>
    Private SuspendValuesReading As Boolean '2018-05-29 h11.19
    ''' <summary>
    ''' Must be called once before showing the form. It binds the form to m and p, configures every
    ''' unit control, fills the typology shortcut buttons, and then applies the user-value,
    ''' linearity, coefficient and block-level states in that order. The units argument is only
    ''' handed to SimpleUnitsControl1.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal p As MasonryMaterial, ByVal units As UnitSet)
        Working = False
        model = m
        CurrentFormat = p
        Dim Typology As MasonryTypology = CurrentFormat.Typology

        AddReinforcesImagesTo(ImageList1)
        Me.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg001") & CurrentFormat.Name
        ' Without a typology, the picture chooser shows a fixed message instead of an image, and
        ' Label3 keeps its designer text.
        If Typology Is Nothing Then
            CPictureChoice1.Prepare(lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg002"), Nothing, 1, 1)
        Else
            CPictureChoice1.Prepare(Typology.Brief, p.Image, p.ImageW, p.ImageH)
            Label3.Text = Typology.Description
        End If

        ' Suspends write-back while the unit controls are prepared, so any ValueChanged raised
        ' during setup cannot overwrite the material with initial control values.
        SuspendValuesReading = True '2018-05-29 h11.19
        UnitsControl11.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg003"), Nothing, Nothing)
        UnitsControl12.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg004"), Nothing, Nothing)
        UnitsControl13.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg005"), Nothing, Nothing)
        UnitsControl14.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg006"), Nothing, Nothing)

        UnitsControl59.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg007"), Nothing, Nothing)
        UnitsControl63.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg008"), Nothing, Nothing)
        UnitsControl64.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg009"), Nothing, Nothing)
        UnitsControl65.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg010"), Nothing, Nothing)

        UnitsControl9.PrepareForcePerVolume(model, UnitsControl.ValidationType.PositiveOrZero, 0, 1, lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg011"), Nothing, Nothing) 'material weigth

        SimpleUnitsControl1.Prepare(model, Nothing, True)
        SimpleUnitsControl1.SetUnits(units)
        ' After setup, reading stays suspended only when the model is blocked. A nonzero
        ' BlockLevel therefore leaves the material untouched by every unit control and skips
        ' recomputation in UpdateComputingValues.
        SuspendValuesReading = model.BlockLevel <> 0 '2018-05-29 h11.19
        ' Setting the check box can raise CheckedChanged, which stores the same UserValues back
        ' and rearranges the controls before the values are loaded below.
        CheckBox6.Checked = p.UserValues
        ' Passes True as the second Assign argument for all eight strength controls, the same flag
        ' the shortcut buttons use.
        UpdateComputingValues(True)
        UnitsControl9.Assign(p.w, True, 6)


        'correction coefficients
        UpdatingForCorrectiveCoeffcient = True
        ' Automatic coefficients need a typology, so without one they are forced to manual and the
        ' check box is disabled.
        If p.Typology Is Nothing Then
            p.CCAutomatic = False
            CheckBox7.Enabled = False
        End If
        CheckBox7.Checked = p.CCAutomatic
        TextBox9.Text = UtilBase.FormatStd(p.CC_E)
        TextBox10.Text = UtilBase.FormatStd(p.CC_G)
        TextBox11.Text = UtilBase.FormatStd(p.CC_fm)
        TextBox12.Text = UtilBase.FormatStd(p.CC_tau0)

        ' Without a typology there are no ranges to offer. The shortcut buttons show "-" and are
        ' disabled, which also keeps their click handlers from dereferencing a null Typology.
        If Typology Is Nothing Then
            Button4.Text = "-"
            Button5.Text = "-"
            Button6.Text = "-"
            Button7.Text = "-"
            Button8.Text = "-"
            Button9.Text = "-"
            Button10.Text = "-"
            Button11.Text = "-"
            Button12.Text = "-"
            Button14.Text = "-"
            Button61.Text = "-"
            Button62.Text = "-"
            Button63.Text = "-"
            Button4.Enabled = False
            Button5.Enabled = False
            Button6.Enabled = False
            Button7.Enabled = False
            Button8.Enabled = False
            Button9.Enabled = False
            Button10.Enabled = False
            Button11.Enabled = False
            Button12.Enabled = False
            Button14.Enabled = False
            Button61.Enabled = False
            Button62.Enabled = False
            Button63.Enabled = False

        Else
            ' Captions show the typology limits converted from base units into each control's
            ' current units, while the click handlers pass the unconverted base value to Assign.
            ' The middle buttons show the mean. For example, with Emin 1000 and Emax 1400 in base
            ' units, Button14 shows the conversion of 1200.
            Button4.Text = UtilBase.FormatStd(UnitsControl11.CurrentUnits.ConvertFromBase(Typology.Emin, DimensionalFiguresLibrary.dfForcePerSurface))
            Button5.Text = UtilBase.FormatStd(UnitsControl11.CurrentUnits.ConvertFromBase(Typology.Emax, DimensionalFiguresLibrary.dfForcePerSurface))
            Button14.Text = UtilBase.FormatStd(UnitsControl11.CurrentUnits.ConvertFromBase((Typology.Emin + Typology.Emax) * 0.5, DimensionalFiguresLibrary.dfForcePerSurface))
            Button6.Text = UtilBase.FormatStd(UnitsControl12.CurrentUnits.ConvertFromBase(Typology.Gmin, DimensionalFiguresLibrary.dfForcePerSurface))
            Button7.Text = UtilBase.FormatStd(UnitsControl12.CurrentUnits.ConvertFromBase(Typology.Gmax, DimensionalFiguresLibrary.dfForcePerSurface))
            Button61.Text = UtilBase.FormatStd(UnitsControl12.CurrentUnits.ConvertFromBase((Typology.Gmin + Typology.Gmax) * 0.5, DimensionalFiguresLibrary.dfForcePerSurface))
            Button8.Text = UtilBase.FormatStd(UnitsControl13.CurrentUnits.ConvertFromBase(Typology.fmmin, DimensionalFiguresLibrary.dfForcePerSurface))
            Button9.Text = UtilBase.FormatStd(UnitsControl13.CurrentUnits.ConvertFromBase(Typology.fmmax, DimensionalFiguresLibrary.dfForcePerSurface))
            Button62.Text = UtilBase.FormatStd(UnitsControl13.CurrentUnits.ConvertFromBase((Typology.fmmax + Typology.fmmin) * 0.5, DimensionalFiguresLibrary.dfForcePerSurface))
            Button10.Text = UtilBase.FormatStd(UnitsControl14.CurrentUnits.ConvertFromBase(Typology.tau0min, DimensionalFiguresLibrary.dfForcePerSurface))
            Button11.Text = UtilBase.FormatStd(UnitsControl14.CurrentUnits.ConvertFromBase(Typology.tau0max, DimensionalFiguresLibrary.dfForcePerSurface))
            Button63.Text = UtilBase.FormatStd(UnitsControl14.CurrentUnits.ConvertFromBase((Typology.tau0max + Typology.tau0min) * 0.5, DimensionalFiguresLibrary.dfForcePerSurface))
            Button12.Text = UtilBase.FormatStd(UnitsControl9.CurrentUnits.ConvertFromBase(Typology.w, DimensionalFiguresLibrary.dfForcePerVolume))
            Button4.Enabled = True
            Button5.Enabled = True
            Button6.Enabled = True
            Button7.Enabled = True
            Button8.Enabled = True
            Button9.Enabled = True
            Button10.Enabled = True
            Button11.Enabled = True
            Button12.Enabled = True
            Button14.Enabled = True
            Button61.Enabled = True
            Button62.Enabled = True
            Button63.Enabled = True

        End If

        ' The knowledge level is applied first, because it recomputes the material with the new
        ' confidence factor before the user-value and linearity states decide which controls are
        ' visible.
        UpdateControlsForKnoledgeLevel()
        UpdateControlsForUserValues()
        UpdateControlsForLinear()

        ' Only now is the guard released, so the single explicit call below rebuilds the list
        ' views and coefficients once, with every text box already filled.
        UpdatingForCorrectiveCoeffcient = False
        UpdateControlsForCorrectiveCoefficients()
        UpdateModelBlockForMasonryStandard()

        ' The confidence-factor labels are shown only under the ITA18 regulation and only when
        ' values are computed rather than typed by the user.
        Label4.Visible = model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 AndAlso Not p.UserValues
        Label5.Visible = model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 AndAlso Not p.UserValues

        ' InitDictionary overwrites Me.Text and Label2.Text with dictionary strings. That is why
        ' the title is set again afterwards and the ", tau0" suffix is appended only after this
        ' call.
        InitDictionary()
        Me.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "frmMasonryStandard_Msg001") & CurrentFormat.Name

        Label2.Text &= ", tau0"

        ' The general theme pass is followed by explicit foreground colours for the four labels
        ' that display the confidence factor.
        If ColorManagement.ApplyCustomTheme Then
            Dim currentTheme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me, False, False)
            Label135.ForeColor = currentTheme.Foreground
            Label136.ForeColor = currentTheme.Foreground
            Label4.ForeColor = currentTheme.Foreground
            Label5.ForeColor = currentTheme.Foreground
        End If
    End Sub

    ''' <summary>
    ''' Loads the localized captions of the fixed controls. Its last line replaces the form title,
    ''' so callers that want the material name in the title must set Me.Text after calling it.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Button1", "Text", "Controls")
        CheckBox6.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "CheckBox6", "Text", "Controls")
        CheckBox7.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "CheckBox7", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "GroupBox3", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label1", "Text", "Controls")
        Label119.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label119", "Text", "Controls")
        Label132.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label132", "Text", "Controls")
        Label137.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label137", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label2", "Text", "Controls")
        Label30.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label30", "Text", "Controls")
        Label32.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label32", "Text", "Controls")
        Label33.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label33", "Text", "Controls")
        Label34.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label34", "Text", "Controls")
        Label35.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label35", "Text", "Controls")
        Label84.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label84", "Text", "Controls")
        Label85.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label85", "Text", "Controls")
        Label88.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label88", "Text", "Controls")
        Label92.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "Label92", "Text", "Controls")
        LinkLabel1.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "LinkLabel1", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmMasonryStandard", "this", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Enables either the reinforcement list views (automatic coefficients) or the four coefficient
    ''' text boxes (manual). It then rebuilds the lists from p.CC, asks the material to update its
    ''' coefficients, and refreshes the displayed values. The guard makes nested calls, from text
    ''' box or list events raised here, return without doing anything.
    ''' </summary>
    Private Sub UpdateControlsForCorrectiveCoefficients()
        If UpdatingForCorrectiveCoeffcient Then Exit Sub
        UpdatingForCorrectiveCoeffcient = True
        Dim p As MasonryMaterial
        p = CurrentFormat
        If p.CCAutomatic Then
            ListView1.Enabled = True
            ListView2.Enabled = True
            TextBox9.Enabled = False
            TextBox10.Enabled = False
            TextBox11.Enabled = False
            TextBox12.Enabled = False
        Else
            ListView1.Enabled = False
            ListView2.Enabled = False
            TextBox9.Enabled = True
            TextBox10.Enabled = True
            TextBox11.Enabled = True
            TextBox12.Enabled = True
        End If

        ' Clear removes both columns and items from ListView1, so rebuilding starts from an empty
        ' view. ListView2 only has its items cleared. Each OverridingReinforce in p.CC is then
        ' added through AddOverridingReinforceToListView.
        ListView1.Clear()
        ListView1.Items.Clear()
        ListView2.Items.Clear()
        For Each c As OverridingReinforce In p.CC
            AddOverridingReinforceToListView(ListView1, c, False, p.Typology, p, ListView2, Nothing)
        Next
        ListView1.Refresh()

        ' Coefficients are recomputed after the lists are rebuilt. In automatic mode the results
        ' are written to the text boxes, whose TextChanged handlers store the parsed text back
        ' while the guard blocks re-entry.
        p.UpdateCorrectiveCoefficients()
        If p.CCAutomatic Then
            TextBox9.Text = UtilBase.FormatStd(p.CC_E)
            TextBox10.Text = UtilBase.FormatStd(p.CC_G)
            TextBox11.Text = UtilBase.FormatStd(p.CC_fm)
            TextBox12.Text = UtilBase.FormatStd(p.CC_tau0)
        End If
        ' The new coefficients feed the computed E, G, fm and tau0, so the lower unit controls are
        ' refreshed last.
        UpdateComputingValues()

        UpdatingForCorrectiveCoeffcient = False
    End Sub

    ''' <summary>
    ''' Switches the layout between typed and computed values. With UserValues the base controls,
    ''' coefficients and group boxes are hidden and the lower controls become editable. Otherwise
    ''' the reverse applies and the coefficients are recomputed. Label84 and Label85 act only as
    ''' colour templates: the two cases swap which template the value labels copy.
    ''' </summary>
    Private Sub UpdateControlsForUserValues()
        Dim p As MasonryMaterial
        p = CurrentFormat
        If p.UserValues Then
            UnitsControl11.Visible = False
            UnitsControl12.Visible = False
            UnitsControl13.Visible = False
            UnitsControl14.Visible = False
            ' The material's own E, G, fm and tau0 are loaded into the editable controls, so
            ' typing starts from the last stored values.
            UnitsControl59.Assign(p.E, True, 6)
            UnitsControl63.Assign(p.G, True, 6)
            UnitsControl64.Assign(p.fm, True, 6)
            UnitsControl65.Assign(p.tau0, True, 6)
            UnitsControl59.SetReadOnly(False, False)
            UnitsControl63.SetReadOnly(False, False)
            UnitsControl64.SetReadOnly(False, False)
            UnitsControl65.SetReadOnly(False, False)
            TextBox9.Visible = False
            TextBox10.Visible = False
            TextBox11.Visible = False
            TextBox12.Visible = False
            Label135.Visible = False
            Label136.Visible = False
            GroupBox1.Visible = False
            GroupBox2.Visible = False
            CheckBox7.Visible = False

            Label30.BackColor = Label84.BackColor
            Label32.BackColor = Label84.BackColor
            Label119.BackColor = Label84.BackColor
            Label132.BackColor = Label85.BackColor
            Label30.ForeColor = Label84.ForeColor
            Label32.ForeColor = Label84.ForeColor
            Label119.ForeColor = Label84.ForeColor
            Label132.ForeColor = Label85.ForeColor

            Label4.Visible = False
            Label5.Visible = False

        Else
            UnitsControl11.Visible = True
            UnitsControl12.Visible = True
            UnitsControl13.Visible = True
            UnitsControl14.Visible = True
            UnitsControl59.SetReadOnly(True, False)
            UnitsControl63.SetReadOnly(True, False)
            UnitsControl64.SetReadOnly(True, False)
            UnitsControl65.SetReadOnly(True, False)
            TextBox9.Visible = True
            TextBox10.Visible = True
            TextBox11.Visible = True
            TextBox12.Visible = True
            Label135.Visible = True
            Label136.Visible = True
            GroupBox1.Visible = True
            GroupBox2.Visible = True
            ' The coefficient mode check box is shown only when a typology exists, matching the
            ' forced manual mode set in Prepare.
            CheckBox7.Visible = p.Typology IsNot Nothing


            Label30.BackColor = Label85.BackColor
            Label32.BackColor = Label85.BackColor
            Label119.BackColor = Label85.BackColor
            Label132.BackColor = Label84.BackColor
            Label30.ForeColor = Label85.ForeColor
            Label32.ForeColor = Label85.ForeColor
            Label119.ForeColor = Label85.ForeColor
            Label132.ForeColor = Label84.ForeColor


            Label4.Visible = model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18
            Label5.Visible = model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18


            ' Returning to computed values rebuilds the coefficients and recomputes the material.
            ' During Prepare this call is skipped by the guard.
            UpdateControlsForCorrectiveCoefficients()

        End If


    End Sub

    ''' <summary>
    ''' Recomputes the confidence factor and shows it on the four labels. Str formats with a period
    ''' as the decimal separator and a leading space for non-negative values, which Trim removes.
    ''' For example, 1.35 becomes " 1.35", then "1.35". The computed values are refreshed afterwards
    ''' because they depend on this factor.
    ''' </summary>
    Private Sub UpdateControlsForKnoledgeLevel()
        Dim p As MasonryMaterial
        p = CurrentFormat

        p.UpdateConfidenceFactor(False, 0)
        Label135.Text = Trim(Str(p.ConfidenceFactor))
        Label136.Text = Trim(Str(p.ConfidenceFactor))
        Label5.Text = Trim(Str(p.ConfidenceFactor))
        Label4.Text = Trim(Str(p.ConfidenceFactor))

        UpdateComputingValues()

    End Sub


    ''' <summary>
    ''' Recomputes the material unless reading is suspended, then shows both the base values and the
    ''' computed values. PrepareCall is passed unchanged as the second Assign argument. It is True
    ''' only from Prepare.
    ''' </summary>
    Private Sub UpdateComputingValues(Optional PrepareCall As Boolean = False)
        Dim p As MasonryMaterial
        p = CurrentFormat
        'if Suspended, we are receiving the values from controls
        If Not SuspendValuesReading Then
            p.UpdateComputingValues(False, 0)
        End If
        UnitsControl11.Assign(p.E_base, PrepareCall, 6)
        UnitsControl12.Assign(p.G_base, PrepareCall, 6)
        UnitsControl13.Assign(p.fm_base, PrepareCall, 6)
        UnitsControl14.Assign(p.tau0_base, PrepareCall, 6)

        UnitsControl59.Assign(p.E, PrepareCall, 6)
        UnitsControl63.Assign(p.G, PrepareCall, 6)
        UnitsControl64.Assign(p.fm, PrepareCall, 6)
        UnitsControl65.Assign(p.tau0, PrepareCall, 6)
    End Sub

    ''' <summary>
    ''' Each typology shortcut assigns the stored base value (minimum, maximum or mean) to the
    ''' matching base control. The Regulation read here is not used afterwards.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl11.Assign(t.Emin, True, 6)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl11.Assign(t.Emax, True, 6)
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl12.Assign(t.Gmin, True, 6)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl12.Assign(t.Gmax, True, 6)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl13.Assign(t.fmmin, True, 6)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl13.Assign(t.fmmax, True, 6)
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl14.Assign(t.tau0min, True, 6)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl14.Assign(t.tau0max, True, 6)
    End Sub

    ''' <summary>
    ''' Loads the typology unit weight into the weight control, which writes it to CurrentFormat.w
    ''' through its ValueChanged handler when reading is not suspended.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl9.Assign(t.w, True, 6)
    End Sub

    ''' <summary>
    ''' Copies the edited base value into the material and recomputes, so the computed E shown below
    ''' follows every edit. The handlers for G, fm and tau0 work the same way.
    ''' </summary>
    Private Sub UnitsControl11_ValueChanged() Handles UnitsControl11.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.E_base = UnitsControl11.GetValue(0)
            UpdateComputingValues()
        End If
    End Sub

    Private Sub UnitsControl12_ValueChanged() Handles UnitsControl12.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.G_base = UnitsControl12.GetValue(0)
            UpdateComputingValues()
        End If
    End Sub

    Private Sub UnitsControl13_ValueChanged() Handles UnitsControl13.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.fm_base = UnitsControl13.GetValue(0)
            UpdateComputingValues()
        End If
    End Sub

    Private Sub UnitsControl14_ValueChanged() Handles UnitsControl14.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.tau0_base = UnitsControl14.GetValue(0)
            UpdateComputingValues()
        End If
    End Sub


    ''' <summary>
    ''' Weight is stored directly without recomputation. The null check lets the handler run even if
    ''' the control raises ValueChanged before Prepare has set CurrentFormat.
    ''' </summary>
    Private Sub UnitsControl9_ValueChanged() Handles UnitsControl9.ValueChanged
        If Not SuspendValuesReading Then
            If CurrentFormat IsNot Nothing Then CurrentFormat.w = UnitsControl9.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' Stores the mode on the material first, because UpdateControlsForUserValues reads it from
    ''' CurrentFormat rather than from the check box.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        CurrentFormat.UserValues = CheckBox6.Checked
        UpdateControlsForUserValues()
    End Sub

    ''' <summary>
    ''' Mean of the typology limits for E. For example, Emin 1000 and Emax 1400 give 1200, in base
    ''' units.
    ''' </summary>
    Private Sub Button14_Click_1(sender As Object, e As EventArgs) Handles Button14.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl11.Assign((t.Emin + t.Emax) * 0.5, True, 6)
    End Sub

    Private Sub Button61_Click(sender As Object, e As EventArgs) Handles Button61.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl12.Assign((t.Gmin + t.Gmax) * 0.5, True, 6)
    End Sub

    Private Sub Button62_Click(sender As Object, e As EventArgs) Handles Button62.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl13.Assign((t.fmmin + t.fmmax) * 0.5, True, 6)
    End Sub

    Private Sub Button63_Click(sender As Object, e As EventArgs) Handles Button63.Click
        Dim cpo As Regulation = model.Regulations(model.CurrentRegulation)
        Dim t As MasonryTypology = CurrentFormat.Typology
        UnitsControl14.Assign((t.tau0min + t.tau0max) * 0.5, True, 6)
    End Sub

    ''' <summary>
    ''' Stores the mode first, then rebuilds the lists and the enabled state to match it.
    ''' </summary>
    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        CurrentFormat.CCAutomatic = CheckBox7.Checked
        UpdateControlsForCorrectiveCoefficients()
    End Sub

    ''' <summary>
    ''' Empty or unparsable text is passed to UtilBase.ValSingle as it stands. Each keystroke stores
    ''' the coefficient and triggers a full recompute, unless the guard is already raised.
    ''' </summary>
    Private Sub TextBox9_TextChanged(sender As Object, e As EventArgs) Handles TextBox9.TextChanged
        CurrentFormat.CC_E = UtilBase.ValSingle(TextBox9.Text)
        UpdateControlsForCorrectiveCoefficients()
    End Sub

    Private Sub TextBox10_TextChanged(sender As Object, e As EventArgs) Handles TextBox10.TextChanged
        CurrentFormat.CC_G = UtilBase.ValSingle(TextBox10.Text)
        UpdateControlsForCorrectiveCoefficients()
    End Sub

    Private Sub TextBox11_TextChanged(sender As Object, e As EventArgs) Handles TextBox11.TextChanged
        CurrentFormat.CC_fm = UtilBase.ValSingle(TextBox11.Text)
        UpdateControlsForCorrectiveCoefficients()
    End Sub

    Private Sub TextBox12_TextChanged(sender As Object, e As EventArgs) Handles TextBox12.TextChanged
        CurrentFormat.CC_tau0 = UtilBase.ValSingle(TextBox12.Text)
        UpdateControlsForCorrectiveCoefficients()
    End Sub

    ''' <summary>
    ''' Typed final values go straight into the material with no recomputation. These controls are
    ''' editable only when UserValues is on.
    ''' </summary>
    Private Sub UnitsControl59_ValueChanged() Handles UnitsControl59.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.E = UnitsControl59.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl63_ValueChanged() Handles UnitsControl63.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.G = UnitsControl63.GetValue(0)
        End If
    End Sub

    Private Sub UnitsControl64_ValueChanged() Handles UnitsControl64.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.fm = UnitsControl64.GetValue(0)
        End If
    End Sub
    Private Sub UnitsControl65_ValueChanged() Handles UnitsControl65.ValueChanged
        If Not SuspendValuesReading Then
            CurrentFormat.tau0 = UnitsControl65.GetValue(0)
        End If
    End Sub

    ''' <summary>
    ''' NewUnits is not used; the selection is read from SimpleUnitsControl1.CurrentUnits. When no
    ''' unit set is selected, each quantity gets a fixed default from the model's unit sets: N and
    ''' mm for E and G, N and cm for fm and tau0, and kN and m for the weight. Otherwise every
    ''' control uses the selected set.
    ''' </summary>
    Private Sub SimpleUnitsControl1_UnitsClick(NewUnits As UnitSet) Handles SimpleUnitsControl1.UnitsClick
        Dim U As UnitSet = SimpleUnitsControl1.CurrentUnits

        If U Is Nothing Then

            Dim u_N_mm_s = model.UnitSets.Find("N", "mm", "s")
            Dim u_N_cm_s = model.UnitSets.Find("N", "cm", "s")
            Dim u_kN_m_s = model.UnitSets.Find("kN", "m", "s")
            UnitsControl11.SetUnits(u_N_mm_s)
            UnitsControl12.SetUnits(u_N_mm_s)
            UnitsControl13.SetUnits(u_N_cm_s)
            UnitsControl14.SetUnits(u_N_cm_s)
            UnitsControl59.SetUnits(u_N_mm_s)
            UnitsControl63.SetUnits(u_N_mm_s)
            UnitsControl64.SetUnits(u_N_cm_s)
            UnitsControl65.SetUnits(u_N_cm_s)
            UnitsControl9.SetUnits(u_kN_m_s)
        Else
            UnitsControl11.SetUnits(U)
            UnitsControl12.SetUnits(U)
            UnitsControl13.SetUnits(U)
            UnitsControl14.SetUnits(U)
            UnitsControl59.SetUnits(U)
            UnitsControl63.SetUnits(U)
            UnitsControl64.SetUnits(U)
            UnitsControl65.SetUnits(U)
            UnitsControl9.SetUnits(U)
        End If

    End Sub

    ''' <summary>
    ''' The form closes only when validation finds no errors. A NullReferenceException raised while
    ''' closing is logged instead of propagating.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If ValidateForm() = True Then
            Try
                Me.Close()
            Catch ex As System.NullReferenceException
                Logger.Log(ex, "", DebugLevel.Error, False)
            End Try
        End If
    End Sub

    Private Sub SimpleUnitsControl1_Load(sender As Object, e As EventArgs) Handles SimpleUnitsControl1.Load

    End Sub

    Private Sub UnitsControl59_Load(sender As Object, e As EventArgs) Handles UnitsControl59.Load

    End Sub

    Private Sub UnitsControl9_Load(sender As Object, e As EventArgs) Handles UnitsControl9.Load

    End Sub

    ''' <summary>
    ''' A linear flexural behaviour hides the fm control and its three shortcut buttons. A linear
    ''' diagonal behaviour hides the tau0 control and its buttons. The flags are read from the
    ''' material, so this must run after CurrentFormat is set.
    ''' </summary>
    Public Sub UpdateControlsForLinear()
        Dim flexlin As Boolean = Not CurrentFormat.flex_linear
        Dim diaglin As Boolean = Not CurrentFormat.diag_linear
        UnitsControl64.Visible = flexlin
        Button8.Visible = flexlin
        Button9.Visible = flexlin
        Button62.Visible = flexlin
        UnitsControl65.Visible = diaglin
        Button10.Visible = diaglin
        Button63.Visible = diaglin
        Button11.Visible = diaglin
    End Sub

    ''' <summary>
    ''' Adds each ancestor's Location to the control's own, up to the top-level parent, so the top
    ''' form's Location is included. For example, a control at (10,20) in a panel at (5,5) on a form
    ''' at (100,200) gives (115,225).
    ''' </summary>
    Private Function GetPosition(ByVal c As Control) As Point
        Dim Origin As New Point(c.Location)
        Do While Not c.Parent Is Nothing
            Origin += c.Parent.Location
            c = c.Parent
        Loop
        Return Origin
    End Function

    Private Sub UnitsControl11_Load(sender As Object, e As EventArgs) Handles UnitsControl11.Load

    End Sub

    ''' <summary>
    ''' Runs validate_control on each control directly in Me.Controls, accumulating an error count
    ''' and message. ShowValidationMessage is then called with the totals, and the form is valid
    ''' only when the count is zero.
    ''' </summary>
    Public Function ValidateForm() As Boolean
        Dim nError As Integer = 0
        Dim strError As String = ""
        For Each ctrl As Control In Me.Controls
            validate_control(ctrl, nError, strError)
        Next
        ShowValidationMessage(nError, strError)
        If nError = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A blocked model (nonzero BlockLevel) disables the coefficient group, both mode check boxes
    ''' and TableLayoutPanel4. With level zero they are all enabled, including CheckBox7, regardless
    ''' of the earlier typology check.
    ''' </summary>
    Public Sub UpdateModelBlockForMasonryStandard()

        If model.BlockLevel = 0 Then
            GroupBox1.Enabled = True
            CheckBox6.Enabled = True
            CheckBox7.Enabled = True
            TableLayoutPanel4.Enabled = True
        Else
            GroupBox1.Enabled = False
            CheckBox6.Enabled = False
            CheckBox7.Enabled = False
            TableLayoutPanel4.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Shared by both reinforcement lists. Events are ignored before Load and while the lists are
    ''' being rebuilt. Each item's Tag must be an OverridingFeatureInfo wrapping an
    ''' OverridingReinforce, otherwise DirectCast throws. The coefficients are rebuilt only when the
    ''' check actually changes the reinforcement state, so repeated events for the same state do no
    ''' work.
    ''' </summary>
    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked, ListView2.ItemChecked
        If (Working = False) Then Exit Sub
        If (UpdatingForCorrectiveCoeffcient = True) Then Exit Sub
        If e.Item Is Nothing Then Exit Sub
        If e.Item.Tag Is Nothing Then Exit Sub
        Dim Reinforce = DirectCast(DirectCast(e.Item.Tag, OverridingFeatureInfo).Value, OverridingReinforce)
        If e.Item.Checked Then
            If Reinforce.ReinforceState <> OverridingReinforce.ReinforceStateEnum.Applied Then
                Reinforce.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied

                UpdateControlsForCorrectiveCoefficients()
            End If
        Else
            If Reinforce.ReinforceState <> OverridingReinforce.ReinforceStateEnum.NotApplied Then
                Reinforce.ReinforceState = OverridingReinforce.ReinforceStateEnum.NotApplied
                UpdateControlsForCorrectiveCoefficients()
            End If
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmMasonryStandard_correctiveratios", MsgBoxStyle.Information, "3DMacro")
    End Sub

    ''' <summary>
    ''' Load runs after Prepare, so list check events start being handled only once the lists built
    ''' during Prepare are on screen.
    ''' </summary>
    Private Sub frmMasonryStandard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Working = True
    End Sub
End Class
