' A start-up wizard that walks the user through three steps (general settings, geometry, material)
' on the first tab, and offers up to five recent models plus an open-model link on the second.
' Prepare must run before the form is used: it stores the model and main form, builds the two
' label fonts, resets WizardStep to 0, fills the recent-model links from the end of RecentModels,
' applies the theme and then calls UpdateControls. WizardStep is the shared state: Button1 runs
' the current step's action and advances it, Button3 steps back, and UpdateControls redraws
' labels, buttons and picture from it and from the selected tab. Every Dispose call in the class
' comes after currentModel.DefaultModel(), and the Disposed handler frees the fonts that Prepare
' created.
Imports BaseLyr
Imports _3DMCore

Public Class frmWizard
    Inherits ThemeManagementUI.FormBase

#Region " Codice generato da Progettazione Windows Form "

    ''' <summary>
    ''' InitDictionary must come after InitializeComponent, because the controls it relabels only
    ''' exist once the designer code has built them.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        InitDictionary()

    End Sub
    ''' <summary>
    ''' Replaces the designer captions with localized strings looked up by form name, control name,
    ''' property "Text" and section "Controls". The form's own caption uses "Text" as its control
    ''' key.
    ''' </summary>
    Private Sub InitDictionary()
        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Button1", "Text", "Controls")
        Me.Button2.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Button2", "Text", "Controls")
        Me.Button3.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Button3", "Text", "Controls")
        Me.CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "CheckBox1", "Text", "Controls")
        Me.CheckBox2.Text = lang3dm.Language.GetFromDictionary("frmWizard", "CheckBox2", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Label3", "Text", "Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Label4", "Text", "Controls")
        Me.Label5.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Label5", "Text", "Controls")
        Me.Label6.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Label6", "Text", "Controls")
        Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Label7", "Text", "Controls")
        Me.LinkLabel6.Text = lang3dm.Language.GetFromDictionary("frmWizard", "LinkLabel6", "Text", "Controls")
        Me.TabPage1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "TabPage1", "Text", "Controls")
        Me.TabPage2.Text = lang3dm.Language.GetFromDictionary("frmWizard", "TabPage2", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmWizard", "Text", "Text", "Controls")
    End Sub

#End Region


    ''' <summary>
    ''' Current wizard step. Only 0, 1 and 2 are handled by UpdateControls and Button1_Click.
    ''' Button1 raises it, Button3 lowers it, and Prepare resets it.
    ''' </summary>
    Private WizardStep As Integer
    ''' <summary>
    ''' Both fonts are created in Prepare from Label3's font. UpdateControls swaps them onto
    ''' Label3–Label5 to mark the active step, and frmWizard_Disposed releases them.
    ''' </summary>
    Private StandardFont As System.Drawing.Font
    Private BoldFont As System.Drawing.Font
    Private MainForm As MainForm
    Private currentModel As Model
    ''' <summary>
    ''' Italian and English image pairs for each step. Prepare overwrites all six with the active
    ''' theme's images when a custom theme is applied, and UpdateControls chooses one of each pair
    ''' by language.
    ''' </summary>
    Private WizGeneralSettingImageIt As Image = My.Resources.Resources.wiz_1
    Private WizGeneralSettingImageEn As Image = My.Resources.Resources.wiz_1_en
    Private WizGeometryImageIt As Image = My.Resources.Resources.wiz_2
    Private WizGeometryImageEn As Image = My.Resources.Resources.wiz_2_en
    Private WizMaterialImageIt As Image = My.Resources.Resources.wiz_3
    Private WizMaterialImageEn As Image = My.Resources.Resources.wiz_3_en

    ''' <summary>
    ''' Must be called before the form is shown, since UpdateControls and every handler dereference
    ''' MainForm and currentModel.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal mainform_ As MainForm)

        currentModel = m
        Me.MainForm = mainform_

        ' If this changes the box's state, CheckBox1_CheckedChanged fires. It writes the same
        ' value back and, when the value is False, also shows the information message.
        Me.CheckBox1.Checked = Me.MainForm.MainUISettings.ShowWizardAtStartup

        Me.StandardFont = New System.Drawing.Font(Me.Label3.Font, FontStyle.Regular)
        Me.BoldFont = New System.Drawing.Font(Me.Label3.Font, FontStyle.Bold)

        ' Each Prepare restarts the wizard at the first step, even when the form instance is
        ' reused.
        Me.WizardStep = 0

        If BaseMain.Demo Then
            Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg001")
        Else
            Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg002") & Me.MainForm.UserInfo.UserName
        End If
        ' The model-side IgnoreResults flag is cleared here. Unchecking CheckBox2 can also raise
        ' CheckBox2_CheckedChanged, which clears MainForm.MainUISettings.IgnoreResults.
        currentModel.UI.MainUISettings.IgnoreResults = False
        Me.CheckBox2.Checked = False

        ' Starts from the empty state: all recent links and their path labels are hidden, and
        ' LinkLabel5 alone is shown disabled with a placeholder text. The block below then reveals
        ' whatever the list holds.
        Me.LinkLabel1.Visible = False
        Me.LinkLabel2.Visible = False
        Me.LinkLabel3.Visible = False
        Me.LinkLabel4.Visible = False
        Me.LinkLabel5.Visible = True

        Me.LinkLabel5.Enabled = False
        Me.LinkLabel5.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg003")
        Me.Label8.Visible = False
        Me.Label9.Visible = False
        Me.Label10.Visible = False
        Me.Label11.Visible = False
        Me.Label12.Visible = False

        ' A missing list counts as empty. The nested checks fill links from the newest entry
        ' backwards: LinkLabel5 gets index count-1, LinkLabel4 count-2, down to LinkLabel1 at
        ' count-5, each paired with a path label. For example, with count = 3, LinkLabel5,
        ' LinkLabel4 and LinkLabel3 show entries 2, 1 and 0, while LinkLabel2 and LinkLabel1 stay
        ' hidden. Entries older than the last five are never shown.
        Dim count As Integer = If(Me.MainForm.MainUISettings.RecentModels Is Nothing, 0, Me.MainForm.MainUISettings.RecentModels.Count)
        If count <> 0 Then
            Me.LinkLabel5.Text = BaseLyr.UtilBase.FileNameOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 1))
            Me.Label8.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg004") & BaseLyr.UtilBase.FilePathOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 1))
            Me.LinkLabel5.Visible = True
            Me.Label8.Visible = True
            Me.LinkLabel5.Enabled = True
            If count <> 1 Then
                Me.LinkLabel4.Text = BaseLyr.UtilBase.FileNameOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 2))
                Me.Label9.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg005") & BaseLyr.UtilBase.FilePathOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 2))
                Me.LinkLabel4.Visible = True
                Me.Label9.Visible = True
                If count <> 2 Then
                    Me.LinkLabel3.Text = BaseLyr.UtilBase.FileNameOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 3))
                    Me.Label10.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg006") & BaseLyr.UtilBase.FilePathOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 3))
                    Me.LinkLabel3.Visible = True
                    Me.Label10.Visible = True
                    If count <> 3 Then
                        Me.LinkLabel2.Text = BaseLyr.UtilBase.FileNameOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 4))
                        Me.Label11.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg007") & BaseLyr.UtilBase.FilePathOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 4))
                        Me.LinkLabel2.Visible = True
                        Me.Label11.Visible = True
                        If count <> 4 Then
                            Me.LinkLabel1.Text = BaseLyr.UtilBase.FileNameOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 5))
                            Me.Label12.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg008") & BaseLyr.UtilBase.FilePathOnly(Me.MainForm.MainUISettings.RecentModels.StringCollection(count - 5))
                            Me.LinkLabel1.Visible = True
                            Me.Label12.Visible = True
                        End If
                    End If
                End If
            End If
        End If

        ' A custom theme recolors the whole form and supplies its own step images and open icon.
        ' These must be assigned before UpdateControls below picks an image.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim activeTheme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
            Me.WizGeneralSettingImageIt = activeTheme.WizGeneralSettingImageIt
            Me.WizGeneralSettingImageEn = activeTheme.WizGeneralSettingImageEn
            Me.WizGeometryImageIt = activeTheme.WizGeometryImageIt
            Me.WizGeometryImageEn = activeTheme.WizGeometryImageEn
            Me.WizMaterialImageIt = activeTheme.WizMaterialImageIt
            Me.WizMaterialImageEn = activeTheme.WizMaterialImageEn
            Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
            Me.PictureBox1.Image = activeTheme.Open_Icon_64
            Me.Label1.ForeColor = activeTheme.SelectedForeground()
            Me.Label7.ForeColor = activeTheme.SelectedForeground()
        End If

        ' The splash screen is told to stop only once the wizard is fully populated.
        BaseMain.StopSplash = True

        UpdateControls()

    End Sub

    ''' <summary>
    ''' Forward button. On the recent-models tab it does nothing; UpdateControls also hides it
    ''' there.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If Me.TabControl1.SelectedIndex = 1 Then
            Exit Sub
        End If

        Select Case Me.WizardStep
        Case 0
            ' After the step-0 settings dialog (and likewise after SetGeometry at step 1) returns,
            ' the step advances whatever the user did in it.
            Me.MainForm.ModelSettings(False, True)

        Case 1
            Me.MainForm.SetGeometry(True)

        Case 2
            ' The model is reset to defaults right before the save on the final step.
            currentModel.DefaultModel()
            Dim ris As String = ""
            ' The wizard stays on the final step while xSaveModel returns an empty string, so the
            ' final step cannot complete without a save.
            ris = currentModel.UI.xSaveModel(Me.MainForm, False, "")
            If ris = "" Then Exit Sub

            ' Exit Sub right after Dispose keeps the code below from incrementing WizardStep and
            ' calling UpdateControls on a disposed form.
            Me.Dispose()
            Exit Sub

        End Select

        Me.WizardStep += 1
        Me.UpdateControls()

    End Sub

    ''' <summary>
    ''' Cancel asks for confirmation. Only on Yes is the model reset and the wizard closed;
    ''' UpdateControls disables this button on the final step.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmWizard_exitwizard", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
            currentModel.DefaultModel()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Redraws the form for the selected tab and WizardStep. On the first tab, the active step's
    ''' label is blue and bold, earlier steps are black, and later ones are gray.
    ''' </summary>
    Public Sub UpdateControls()

        ' The recent-models tab has no step navigation, so the forward and back buttons are hidden
        ' and Cancel stays enabled.
        If Me.TabControl1.SelectedIndex = 1 Then
            Me.Button1.Visible = False
            Me.Button3.Visible = False
            Me.Button2.Enabled = True
            Exit Sub
        End If

        Me.Button1.Visible = True
        ' Default forward caption. Each step case below overwrites it with its own text.
        Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg009")

        Select Case Me.WizardStep
        Case 0
            Me.Label3.ForeColor = System.Drawing.Color.Blue
            Me.Label4.ForeColor = System.Drawing.Color.Gray
            Me.Label5.ForeColor = System.Drawing.Color.Gray
            Me.Label3.Font = Me.BoldFont
            Me.Label4.Font = Me.StandardFont
            Me.Label5.Font = Me.StandardFont
            Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg010")
            Me.Button3.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg011")
            ' Back is hidden on step 0, which is what keeps Button3_Click from pushing WizardStep
            ' below 0.
            Me.Button3.Visible = False
            Me.Button2.Enabled = True
            If BaseMain.Demo Then
                Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg012")
            Else
                Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg013") & Me.MainForm.UserInfo.UserName
            End If
            Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg014")
            Me.Label13.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg015") & lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg016") & lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg017")
            ' Only the language code "it" selects the Italian image. Any other language gets the
            ' English one, and the same test is repeated for each step.
            If lang3dm.Language.GetLanguage(Main.frmMain.UserInfo.EUAddOn) = "it" Then
                Me.PictureBox2.Image = Me.WizGeneralSettingImageIt
            Else
                Me.PictureBox2.Image = Me.WizGeneralSettingImageEn
            End If
        Case 1
            Me.Label3.ForeColor = System.Drawing.Color.Black
            Me.Label4.ForeColor = System.Drawing.Color.Blue
            Me.Label5.ForeColor = System.Drawing.Color.Gray
            Me.Label3.Font = Me.StandardFont
            Me.Label4.Font = Me.BoldFont
            Me.Label5.Font = Me.StandardFont
            Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg018")
            Me.Button3.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg019")
            Me.Button3.Visible = True
            Me.Button2.Enabled = True
            Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg020")
            Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg021")
            Me.Label13.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg022") & lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg023") & lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg024")
            If lang3dm.Language.GetLanguage(Main.frmMain.UserInfo.EUAddOn) = "it" Then
                Me.PictureBox2.Image = Me.WizGeometryImageIt
            Else
                Me.PictureBox2.Image = Me.WizGeometryImageEn
            End If
        Case 2
            Me.Label3.ForeColor = System.Drawing.Color.Black
            Me.Label4.ForeColor = System.Drawing.Color.Black
            Me.Label5.ForeColor = System.Drawing.Color.Blue
            Me.Label3.Font = Me.StandardFont
            Me.Label4.Font = Me.StandardFont
            Me.Label5.Font = Me.BoldFont
            ' Cancel is disabled on the final step, while Back stays visible.
            Me.Button2.Enabled = False
            Me.Button3.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg025")
            Me.Button3.Visible = True
            Me.Button1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg026")
            Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg027")
            Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg031")
            Me.Label13.Text = lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg028") & lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg029") & lang3dm.Language.GetFromDictionary("frmWizard", "frmWizard_Msg030")
            If lang3dm.Language.GetLanguage(Main.frmMain.UserInfo.EUAddOn) = "it" Then
                Me.PictureBox2.Image = Me.WizMaterialImageIt
            Else
                Me.PictureBox2.Image = Me.WizMaterialImageEn
            End If
        End Select
    End Sub

    ''' <summary>
    ''' No range check is made here; the lower bound relies on UpdateControls hiding this button at
    ''' step 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.WizardStep -= 1
        Me.UpdateControls()
    End Sub

    ''' <summary>
    ''' The startup preference is written to the main settings as soon as the box changes. Turning
    ''' it off shows a message about re-enabling it elsewhere.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        Me.MainForm.MainUISettings.ShowWizardAtStartup = Me.CheckBox1.Checked
        If Me.MainForm.MainUISettings.ShowWizardAtStartup = False Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmWizard_wizardonfrommeunufile", MsgBoxStyle.Information, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' Switching tabs must redraw the form, because UpdateControls shows or hides the navigation
    ''' buttons per tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Me.UpdateControls()
    End Sub

    ''' <summary>
    ''' Each recent link reloads the entry at the same offset from the end that Prepare used for it
    ''' (LinkLabel1 uses count-5). Count is read again at click time, so the entry matches only
    ''' while the list is unchanged since Prepare.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        currentModel.DefaultModel()
        Me.MainForm.LoadNativeFile(Me.MainForm.MainUISettings.RecentModels.StringCollection(Me.MainForm.MainUISettings.RecentModels.Count - 5))
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Same pattern as LinkLabel1, with offset count-4.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        currentModel.DefaultModel()
        Me.MainForm.LoadNativeFile(Me.MainForm.MainUISettings.RecentModels.StringCollection(Me.MainForm.MainUISettings.RecentModels.Count - 4))
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Same pattern, with offset count-3.
    ''' </summary>
    Private Sub LinkLabel3_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        currentModel.DefaultModel()
        Me.MainForm.LoadNativeFile(Me.MainForm.MainUISettings.RecentModels.StringCollection(Me.MainForm.MainUISettings.RecentModels.Count - 3))
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Same pattern, with offset count-2.
    ''' </summary>
    Private Sub LinkLabel4_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel4.LinkClicked
        currentModel.DefaultModel()
        Me.MainForm.LoadNativeFile(Me.MainForm.MainUISettings.RecentModels.StringCollection(Me.MainForm.MainUISettings.RecentModels.Count - 2))
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' The newest entry (count-1). LinkLabel5 is enabled only when the list is non-empty, so the
    ''' placeholder cannot trigger a load.
    ''' </summary>
    Private Sub LinkLabel5_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel5.LinkClicked
        currentModel.DefaultModel()
        Me.MainForm.LoadNativeFile(Me.MainForm.MainUISettings.RecentModels.StringCollection(Me.MainForm.MainUISettings.RecentModels.Count - 1))
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Opens a model through MainForm, honoring the IgnoreResults choice from CheckBox2. The model
    ''' is reset to defaults first even if nothing gets loaded, and the wizard closes only when
    ''' FileLoaded reports success, so the user can try again.
    ''' </summary>
    Private Sub LinkLabel6_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel6.LinkClicked
        currentModel.DefaultModel()
        Me.MainForm.OpenModel(Me.MainForm.MainUISettings.IgnoreResults)
        If Me.MainForm.FileLoaded Then Me.Dispose()
    End Sub

    ''' <summary>
    ''' Keeps the main settings' IgnoreResults in step with the box, which LinkLabel6 then passes to
    ''' OpenModel.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        Me.MainForm.MainUISettings.IgnoreResults = Me.CheckBox2.Checked
    End Sub

    ''' <summary>
    ''' Releases the fonts created in Prepare. Setting each field to Nothing makes the handler
    ''' harmless if it runs again, or if Prepare was never called.
    ''' </summary>
    Private Sub frmWizard_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If Me.StandardFont IsNot Nothing Then
            Me.StandardFont.Dispose()
            Me.StandardFont = Nothing
        End If
        If Me.BoldFont IsNot Nothing Then
            Me.BoldFont.Dispose()
            Me.BoldFont = Nothing
        End If
    End Sub
End Class
