' A dialog for editing the advanced parameters of a fibers template. Prepare stores the model,
' template and parent form, sets a validation interval on each units control and loads the
' template's values into the controls. Button1 then writes the edited values back into the same
' template, flags the parent as modified and disposes the dialog. The CLT-only parameters are
' prepared, shown and written back only for templates whose IsCLT is set. The checkbox handlers
' enable each ductility box and reset its value when the limit is cleared.
Imports ThemeManagementUI
Imports lang3dm
Imports System.ComponentModel

Public Class frmAdvancedOptionsArmox

    Inherits FormBase

    ''' <summary>
    ''' Set by Prepare and passed to every units control, so Prepare must run before the controls
    ''' are used.
    ''' </summary>
    Dim model As Model
    Public CurrentFormat As FibersTemplate
    Public frmparent As frmDetailsOnFiberTemplates
    Dim Suspend As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Runs after InitializeComponent because it writes the text of designer-created controls.
        Me.InitDictionary()
        ColorManagement.ApplyThemeToControl(Me, False, False)

        ' With a custom theme, the three info picture boxes take the theme's 16-pixel info icon
        ' instead of the designer image.
        If ColorManagement.ApplyCustomTheme = True Then
            Dim theme = ColorManagement.Theme
            PictureBox1.BackgroundImage = theme.Info_Icon_16
            PictureBox2.BackgroundImage = theme.Info_Icon_16
            PictureBox3.BackgroundImage = theme.Info_Icon_16
        End If

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub InitDictionary()
        ' Every caption is looked up under the parent form's dictionary section, so these keys
        ' must exist there rather than under this form's name.
        Me.Text = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Btn_advanced", "Text", "Controls")
        Me.Taratura_GB.Text = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_Taratura_GB", "Text", "Controls")
        Me.Incr_Duct_GB.Text = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_Incr_Duct_GB", "Text", "Controls")
        Me.RichLabel18.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel18", "Text", "Controls")
        Me.RichLabel22.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel22", "Text", "Controls")
        Me.RichLabel19.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel19", "Text", "Controls")
        Me.RichLabel20.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel20", "Text", "Controls")
        Me.RichLabel21.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel21", "Text", "Controls")
        Me.RichLabel23.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel23", "Text", "Controls")
        Me.RichLabel24.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel24", "Text", "Controls")
        Me.RichLabel3.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel3", "Text", "Controls")
        Me.RichLabel4.RichText = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_RichLabel4", "Text", "Controls")
        Me.CheckBox6.Text = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_CheckBox6", "Text", "Controls")
        Me.CheckBox4.Text = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adn_Armox_CheckBox4", "Text", "Controls")
        Me.Button2.Text = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "Adv_FbNet_Button2", "Text", "Controls")

    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal p As FibersTemplate, ByVal _frmparent As frmDetailsOnFiberTemplates)

        model = m
        CurrentFormat = p
        frmparent = _frmparent

        ' Each call sets an inclusive validation interval, for example alphac 0 to 1 and betaC
        ' 0.15 to 0.9.
        Me.ArmUnitsControl_alphac.PreparePure(model, UnitsControl.ValidationType.Interval, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ArmUnitsControl_alphat.PreparePure(model, UnitsControl.ValidationType.Interval, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ArmUnitsControl_alphaE.PreparePure(model, UnitsControl.ValidationType.Interval, 0, 2, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ArmUnitsControl_betaC.PreparePure(model, UnitsControl.ValidationType.Interval, 0.15F, 0.9F, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ArmUnitsControl_betaT.PreparePure(model, UnitsControl.ValidationType.Interval, 0.8F, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ' This interval is replaced in both branches below, so the effective gamma_u bound depends
        ' on IsCLT: 2% normally, 200% for CLT templates.
        Me.ArmUnitsControl_gammau.PreparePure(model, UnitsControl.ValidationType.Interval, 0.01F, 2, "", "%", Nothing, Nothing, Nothing, Nothing, False)
        ' incr_a may only be non-positive (-1 to 0), while incr_hc and incr_ht start at 0.0000001
        ' so that zero is rejected.
        Me.ArmUnitsControl_incr_a.PreparePure(model, UnitsControl.ValidationType.Interval, -1, 0, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ArmUnitsControl_incr_hc.PreparePure(model, UnitsControl.ValidationType.Interval, 0.0000001F, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.ArmUnitsControl_incr_ht.PreparePure(model, UnitsControl.ValidationType.Interval, 0.0000001F, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)

        ' The CLT controls are prepared and filled only in this branch; Button1 reads them back
        ' under the same IsCLT test.
        If p.IsCLT = True Then

            Me.CLTUnitsControl_beta_tau.PreparePure(model, UnitsControl.ValidationType.Interval, 0.01F, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
            Me.CLTUnitsControl_tau0.PrepareForcePerSurface(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
            Me.CLTUnitsControl_b_Cacovic.PreparePure(model, UnitsControl.ValidationType.Positive, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)

            Me.ArmUnitsControl_gammau.PreparePure(model, UnitsControl.ValidationType.Interval, 0.01F, 200, "", "%", Nothing, Nothing, Nothing, Nothing, False)

            Me.CLTUnitsControl_beta_tau.Assign(p.CLT_Beta_tau, True, 6)
            Me.CLTUnitsControl_tau0.Assign(p.CLT_tau0, True, 6)
            Me.CLTUnitsControl_b_Cacovic.Assign(p.CLT_b_Cacovic, True, 6)

        Else
            Me.ArmUnitsControl_gammau.PreparePure(model, UnitsControl.ValidationType.Interval, 0.01F, 2, "", "%", Nothing, Nothing, Nothing, Nothing, False)

        End If

        ' The CLT group is shown only when model.GetOneOfUs() is true as well, but for a CLT
        ' template its values are still written back on OK even while hidden.
        Me.CLT_GB.Visible = model.GetOneOfUs() AndAlso p.IsCLT
        Me.ArmUnitsControl_alphac.Assign(p.ARM_alphac, True, 6)
        Me.ArmUnitsControl_alphat.Assign(p.ARM_alphat, True, 6)
        Me.ArmUnitsControl_alphaE.Assign(p.ARM_alpha_E, True, 6)
        Me.ArmUnitsControl_betaT.Assign(p.ARM_Betat, True, 6)
        Me.ArmUnitsControl_betaC.Assign(p.ARM_Betac, True, 6)
        Me.ArmUnitsControl_gammau.Assign(p.ARM_gamma_u, True, 6)
        Me.ArmUnitsControl_incr_a.Assign(p.ARM_incr_a, True, 6)
        Me.ArmUnitsControl_incr_hc.Assign(p.ARM_flex_incr_c, True, 6)
        Me.ArmUnitsControl_incr_ht.Assign(p.ARM_flex_incr_t, True, 6)

        Me.CheckBox_incrV_limit.Checked = p.ARM_incrV_limit

        ' These controls are reset and hidden here and are never read or written against the
        ' template.
        Me.NumericUpDown3.Value = 0.001D
        Me.CheckBox5.Checked = False
        Me.NumericUpDown3.Visible = False
        Me.PictureBox1.Visible = False

        ' Maximum is raised before Value is assigned because a NumericUpDown rejects a value above
        ' its Maximum, and the stored ductility may be large.
        Me.NumericUpDown5.Maximum = Decimal.MaxValue
        Me.NumericUpDown5.Value = CDec(p.ARM_DuctilityCompression)
        ' Checked is set after Value, so if this raises CheckedChanged with False, the handler
        ' overwrites the loaded ductility with 15.
        Me.CheckBox6.Checked = p.ARM_IsLimited_DuctilityCompression
        Me.NumericUpDown5.Enabled = p.ARM_IsLimited_DuctilityCompression
        Me.PictureBox2.Visible = False

        Me.NumericUpDown6.Maximum = Decimal.MaxValue
        Me.NumericUpDown6.Value = CDec(p.ARM_DuctilityTraction)
        Me.CheckBox4.Checked = p.ARM_IsLimited_DuctilityTraction
        Me.NumericUpDown6.Enabled = p.ARM_IsLimited_DuctilityTraction
        Me.PictureBox3.Visible = False

    End Sub

    ''' <summary>
    ''' OK button: copies every control value into CurrentFormat, then closes the dialog.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        ' If Prepare was never called, the click does nothing and the dialog stays open.
        If (Not CurrentFormat Is Nothing) Then

            ' The parent is flagged as modified before any value is copied, even if the values are
            ' unchanged.
            frmparent.SetAsModified()

            CurrentFormat.ARM_alphac = Me.ArmUnitsControl_alphac.GetValue(0)
            CurrentFormat.ARM_alphat = Me.ArmUnitsControl_alphat.GetValue(0)
            CurrentFormat.ARM_alpha_E = Me.ArmUnitsControl_alphaE.GetValue(0)
            CurrentFormat.ARM_Betat = Me.ArmUnitsControl_betaT.GetValue(0)
            CurrentFormat.ARM_Betac = Me.ArmUnitsControl_betaC.GetValue(0)

            CurrentFormat.ARM_gamma_u = Me.ArmUnitsControl_gammau.GetValue(0)
            CurrentFormat.ARM_incr_a = Me.ArmUnitsControl_incr_a.GetValue(0)
            CurrentFormat.ARM_flex_incr_c = Me.ArmUnitsControl_incr_hc.GetValue(0)
            CurrentFormat.ARM_flex_incr_t = Me.ArmUnitsControl_incr_ht.GetValue(0)

            CurrentFormat.ARM_incrV_limit = Me.CheckBox_incrV_limit.Checked


            CurrentFormat.ARM_IsLimited_DuctilityCompression = Me.CheckBox6.Checked
            ' The stored ductility changes only when the limit is checked. When it is unchecked,
            ' the template keeps its previous value even though the box shows 15.
            If CurrentFormat.ARM_IsLimited_DuctilityCompression Then
                CurrentFormat.ARM_DuctilityCompression = System.Convert.ToSingle(Me.NumericUpDown5.Value)
            End If

            CurrentFormat.ARM_IsLimited_DuctilityTraction = Me.CheckBox4.Checked
            If CurrentFormat.ARM_IsLimited_DuctilityTraction Then
                CurrentFormat.ARM_DuctilityTraction = System.Convert.ToSingle(Me.NumericUpDown6.Value)
            End If

            ' These are written only for CLT templates, whose CLT controls were prepared and
            ' assigned from the template.
            If CurrentFormat.IsCLT Then
                CurrentFormat.CLT_Beta_tau = Me.CLTUnitsControl_beta_tau.GetValue(0)
                CurrentFormat.CLT_tau0 = Me.CLTUnitsControl_tau0.GetValue(0)
                CurrentFormat.CLT_b_Cacovic = Me.CLTUnitsControl_b_Cacovic.GetValue(0)
            End If

            ' The dialog is disposed without setting a DialogResult, so callers see the result
            ' only through the template's fields.
            Me.Dispose()

        End If

    End Sub


    Private Sub Button2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button2.Click
        ' Cancel only disposes the dialog; the template is untouched because values are copied
        ' only in Button1_Click.
        Me.Dispose()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' Shows a localized information message; PictureBox2 and PictureBox3 both use Msg010
        ' instead.
        Dim Msg As String = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg009", "Text", "Messages")
        ShowMessage.ShowMsg(Msg, MsgBoxStyle.Information, "3DMacro", False, False, -1)
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Dim Msg As String = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg010", "Text", "Messages")
        ShowMessage.ShowMsg(Msg, MsgBoxStyle.Information, "3DMacro", False, False, -1)

    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click

        Dim Msg As String = Language.GetFromDictionary("frmDetailsOnFiberTemplates", "frmDetailsOnFiberTemplates_Msg010", "Text", "Messages")
        ShowMessage.ShowMsg(Msg, MsgBoxStyle.Information, "3DMacro", False, False, -1)


    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged

        Me.NumericUpDown3.Visible = Me.CheckBox5.Checked
        ' Unchecking resets the value to 0.006, which differs from the 0.001 that Prepare loads.
        If Me.CheckBox5.Checked = False Then Me.NumericUpDown3.Value = 0.006D

    End Sub

    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged
        Me.NumericUpDown5.Enabled = Me.CheckBox6.Checked
        ' Unchecking the compression limit disables the box and puts 15 back in it; that value is
        ' not saved because Button1 skips it while the limit is off.
        If Me.CheckBox6.Checked = False Then Me.NumericUpDown5.Value = 15
    End Sub

    Private Sub CheckBox4_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox4.CheckedChanged
        Me.NumericUpDown6.Enabled = Me.CheckBox4.Checked
        ' Same rule as for compression: 15 is shown while the traction limit is off, but it is not
        ' written to the template.
        If Me.CheckBox4.Checked = False Then Me.NumericUpDown6.Value = 15
    End Sub

    ''' <summary>
    ''' Flags the template and, through frmparent, the templates editor above it as modified;
    ''' frmparent must be set whenever CurrentFormat is.
    ''' </summary>
    Public Sub SetAsModified()
        If (Not CurrentFormat Is Nothing) Then
            If TypeOf CurrentFormat Is FibersTemplate Then
                CurrentFormat.modify = True
                ' The flag is propagated only when the parent was itself opened from a templates
                ' editor.
                If Not frmparent.ParentFormEditTemplates Is Nothing Then
                    frmparent.ParentFormEditTemplates.Modified = True
                End If
            End If
        End If
    End Sub


End Class
