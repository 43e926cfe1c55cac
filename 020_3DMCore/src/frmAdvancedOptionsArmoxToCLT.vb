' Presents a dialog for editing a set of numeric parameters stored on a FibersTemplate, and writes
' them back only when confirmed. Prepare must be called after construction: it stores the model,
' template and parent form, sets an allowed interval on each units control, and loads the
' template's current values into the controls. Button1 copies the control values back to the
' template, flags the parent as modified and disposes the form, while Button2 disposes it without
' copying anything. Each check box enables or shows its paired numeric field and resets that field
' to a default when cleared.
Imports ThemeManagementUI
Imports lang3dm
Public Class frmAdvancedOptionsArmoxToCLT

    Private model As Model
    Public CurrentFormat As FibersTemplate
    Public frmparent As frmDetailsOnFiberTemplates
    Private Suspend As Boolean = False

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        InitDictionary()

        'Stili:
        ColorManagement.ApplyThemeToControl(Me, False, False)

        ' The theme's info icon goes on the three help picture boxes only when a custom theme
        ' applies; otherwise they keep their designer image.
        If ColorManagement.ApplyCustomTheme Then
            Dim CurrTheme As Theme = ColorManagement.Theme
            PictureBox1.BackgroundImage = CurrTheme.Info_Icon_16
            PictureBox2.BackgroundImage = CurrTheme.Info_Icon_16
            PictureBox3.BackgroundImage = CurrTheme.Info_Icon_16
        End If

    End Sub
    Private Sub InitDictionary()
        ' The caption reuses the text of the parent form's Btn_CLT entry in the dictionary.
        Me.Text = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Btn_CLT", "Text", "Controls")

    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal p As FibersTemplate, ByVal _frmparent As frmDetailsOnFiberTemplates)
        model = m
        CurrentFormat = p
        frmparent = _frmparent

        ' Each control accepts only its interval. For example, betaT accepts 0.8 to 1.0 and betaC
        ' accepts 0.15 to 0.9. Further down, incr_a accepts only -1 to 0, and the 0.0000001 lower
        ' bound of incr_hc and incr_ht rules out zero.
        ArmUnitsControl_alphac.PreparePure(model, UnitsControl.ValidationType.Interval, 0.0F, 1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ArmUnitsControl_alphat.PreparePure(model, UnitsControl.ValidationType.Interval, 0.0F, 1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ArmUnitsControl_alphaE.PreparePure(model, UnitsControl.ValidationType.Interval, 0.0F, 2.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ArmUnitsControl_betaT.PreparePure(model, UnitsControl.ValidationType.Interval, 0.8F, 1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ArmUnitsControl_betaC.PreparePure(model, UnitsControl.ValidationType.Interval, 0.15F, 0.9F, "", "", Nothing, Nothing, Nothing, Nothing, False)

        ArmUnitsControl_gammau.PreparePure(model, UnitsControl.ValidationType.Interval, 0.01F, 2.0F, "", "%", Nothing, Nothing, Nothing, Nothing, False)
        ArmUnitsControl_incr_a.PreparePure(model, UnitsControl.ValidationType.Interval, -1.0F, 0.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ArmUnitsControl_incr_hc.PreparePure(model, UnitsControl.ValidationType.Interval, 0.0000001F, 1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ArmUnitsControl_incr_ht.PreparePure(model, UnitsControl.ValidationType.Interval, 0.0000001F, 1.0F, "", "", Nothing, Nothing, Nothing, Nothing, False)

        ' Values are assigned after PreparePure, so the interval limits are already in place when
        ' the controls receive them.
        ArmUnitsControl_alphac.Assign(p.ARM_alphac, True, 6)
        ArmUnitsControl_alphat.Assign(p.ARM_alphat, True, 6)
        ArmUnitsControl_alphaE.Assign(p.ARM_alpha_E, True, 6)
        ArmUnitsControl_betaT.Assign(p.ARM_Betat, True, 6)
        ArmUnitsControl_betaC.Assign(p.ARM_Betac, True, 6)

        ArmUnitsControl_gammau.Assign(p.ARM_gamma_u, True, 6)
        ArmUnitsControl_incr_a.Assign(p.ARM_incr_a, True, 6)
        ArmUnitsControl_incr_hc.Assign(p.ARM_flex_incr_c, True, 6)
        ArmUnitsControl_incr_ht.Assign(p.ARM_flex_incr_t, True, 6)
        CheckBox_incrV_limit.Checked = p.ARM_incrV_limit

        ' NumericUpDown3, CheckBox5 and PictureBox1 are not loaded from the template, and Button1
        ' never reads them; they are only reset and hidden here.
        NumericUpDown3.Value = 0.001D

        ' If the box was left checked from an earlier Prepare call, clearing it fires
        ' CheckBox5_CheckedChanged, which overwrites the 0.001 just set with 0.006.
        CheckBox5.Checked = False
        NumericUpDown3.Visible = False
        PictureBox1.Visible = False

        ' The maximum is raised before Value is assigned, so a stored ductility above the designer
        ' maximum does not throw ArgumentOutOfRangeException.
        NumericUpDown5.Maximum = Decimal.MaxValue
        NumericUpDown5.Value = p.ARM_DuctilityCompression
        ' If this clears a box that was checked, CheckBox6_CheckedChanged resets the loaded value
        ' to 15; the next line then sets Enabled explicitly either way.
        CheckBox6.Checked = p.ARM_IsLimited_DuctilityCompression
        NumericUpDown5.Enabled = p.ARM_IsLimited_DuctilityCompression
        PictureBox2.Visible = False

        NumericUpDown6.Maximum = Decimal.MaxValue
        NumericUpDown6.Value = p.ARM_DuctilityTraction
        CheckBox4.Checked = p.ARM_IsLimited_DuctilityTraction
        NumericUpDown6.Enabled = p.ARM_IsLimited_DuctilityTraction
        PictureBox3.Visible = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Without a template from Prepare, the click does nothing and the form stays open.
        If Not CurrentFormat Is Nothing Then
            ' The parent is flagged before the copy, so frmparent must have been supplied to
            ' Prepare.
            frmparent.SetAsModified()

            CurrentFormat.ARM_alphac = ArmUnitsControl_alphac.GetValue(0)
            CurrentFormat.ARM_alphat = ArmUnitsControl_alphat.GetValue(0)
            CurrentFormat.ARM_alpha_E = ArmUnitsControl_alphaE.GetValue(0)
            CurrentFormat.ARM_Betat = ArmUnitsControl_betaT.GetValue(0)
            CurrentFormat.ARM_Betac = ArmUnitsControl_betaC.GetValue(0)
            CurrentFormat.ARM_gamma_u = ArmUnitsControl_gammau.GetValue(0)
            CurrentFormat.ARM_incr_a = ArmUnitsControl_incr_a.GetValue(0)
            CurrentFormat.ARM_flex_incr_c = ArmUnitsControl_incr_hc.GetValue(0)
            CurrentFormat.ARM_flex_incr_t = ArmUnitsControl_incr_ht.GetValue(0)
            CurrentFormat.ARM_incrV_limit = CheckBox_incrV_limit.Checked

            CurrentFormat.ARM_IsLimited_DuctilityCompression = CheckBox6.Checked
            ' With the limit cleared, the template keeps its previous ductility rather than the 15
            ' shown in the control.
            If CurrentFormat.ARM_IsLimited_DuctilityCompression Then
                CurrentFormat.ARM_DuctilityCompression = NumericUpDown5.Value
            End If
            CurrentFormat.ARM_IsLimited_DuctilityTraction = CheckBox4.Checked
            If CurrentFormat.ARM_IsLimited_DuctilityTraction Then
                CurrentFormat.ARM_DuctilityTraction = NumericUpDown6.Value
            End If
            ' Disposing closes the form; no DialogResult is set, so callers cannot tell confirm
            ' from cancel by that.
            MyBase.Dispose()
        End If

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Cancels the dialog; the template is left exactly as Prepare found it.
        MyBase.Dispose()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim msg As String
        msg = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg009", "Text", "Messages")
        ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.Information, "3DMacro", False, False, -1)
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Dim msg As String
        msg = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg010", "Text", "Messages")
        ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.Information, "3DMacro", False, False, -1)
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Dim msg As String
        ' Shows the same Msg010 text as PictureBox2.
        msg = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg010", "Text", "Messages")
        ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.Information, "3DMacro", False, False, -1)
    End Sub


    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged
        NumericUpDown3.Visible = CheckBox5.Checked
        If Not CheckBox5.Checked Then
            ' Clearing the box resets the hidden value to 0.006, which is not the 0.001 that
            ' Prepare sets.
            NumericUpDown3.Value = 0.006D
        End If
    End Sub

    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        NumericUpDown5.Enabled = CheckBox6.Checked
        If Not CheckBox6.Checked Then
            ' Clearing the limit resets the field to 15, so checking it again starts from 15
            ' instead of the earlier value.
            NumericUpDown5.Value = 15
        End If
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        NumericUpDown6.Enabled = CheckBox4.Checked
        If Not CheckBox4.Checked Then
            NumericUpDown6.Value = 15
        End If
    End Sub

    ''' <summary>
    ''' Flags this form's template as modified and passes the flag up to the edit-templates form
    ''' reached through frmparent. This requires frmparent to be set whenever a template is present.
    ''' </summary>
    Public Sub SetAsModified()
        If MyClass.CurrentFormat IsNot Nothing Then
            If TypeOf MyClass.CurrentFormat Is FibersTemplate Then
                MyClass.CurrentFormat.modify = True
                'rendo modificato anche il frmmaster
                If MyClass.frmparent.ParentFormEditTemplates IsNot Nothing Then
                    MyClass.frmparent.ParentFormEditTemplates.Modified = True
                End If
            End If
        End If
    End Sub

End Class
