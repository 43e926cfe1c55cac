''' <summary>
''' Shows the details of one out-of-plane stress check in a small themed window. Prepare must be
''' called first with the model and the owning stress-checker form: it sets up the four unit
''' controls as read-only force-per-surface and length displays and clears any stored checker.
''' ShowCheck then stores a checker and fills labels, unit values, status icons and split-container
''' panels from its fields. The two toolbar buttons pass that stored checker back to the parent
''' form's ShowTable, with the boolean choosing the table, and show a warning while no checker is
''' stored.
''' </summary>
Public Class frmOOPStressCheckDetails

    Public model As Model
    ''' <summary>
    ''' Stays Nothing until ShowCheck runs and is reset by Prepare, so both button handlers test it
    ''' before calling into parentForm.
    ''' </summary>
    Public Checker As OOPStressChecker
    Public parentForm As frmStressChecker

    Public Sub Prepare(ByVal m As Model, ByVal parentfrm_ As frmStressChecker)
        Me.model = m
        Me.parentForm = parentfrm_

        ' UnitsControl16 and UnitsControl4 show stresses in force-per-surface units with no
        ' validation; both are read-only because the form only displays checker values.
        Me.UnitsControl16.PrepareForcePerSurface(model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        Me.UnitsControl16.SetReadOnly(True, False)
        Me.UnitsControl4.PrepareForcePerSurface(model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        Me.UnitsControl4.SetReadOnly(True, False)

        ' UnitsControl2 and UnitsControl3 show the eLong and eTransv lengths and are also
        ' read-only.
        Me.UnitsControl2.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        Me.UnitsControl2.SetReadOnly(True, False)
        Me.UnitsControl3.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1, "", Nothing, Nothing)
        Me.UnitsControl3.SetReadOnly(True, False)

        UnitsControl16.AutoSetAll = True
        UnitsControl4.AutoSetAll = True

        ' Calling Prepare again after an earlier ShowCheck drops the previous result, and the
        ' buttons warn until ShowCheck is called again.
        Me.Checker = Nothing

        ' The theme is applied only when a custom theme is active; ToolStripButton8 gets the
        ' theme's icon, and an empty Color means no pixel is treated as transparent.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, False)
            Dim theme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ToolStripButton8.ImageTransparentColor = New Color
            ToolStripButton8.Image = theme.Binocolo_Icon_16
        End If

    End Sub

    ''' <summary>
    ''' Needs Prepare to have run, since it relies on the unit controls configured there; only the
    ''' three listed CheckType values set the title, and any other value keeps the previous text.
    ''' </summary>
    Public Sub ShowCheck(ByVal Checker_ As OOPStressChecker)
        Me.Checker = Checker_

        Select Case Checker.CheckType
            Case OOPStressChecker.CheckTypeEnum.CheckE1
                ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "frmOOPStressCheckDetails_Msg001")
            Case OOPStressChecker.CheckTypeEnum.CheckE2
                ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "frmOOPStressCheckDetails_Msg002")
            Case OOPStressChecker.CheckTypeEnum.Worst
                ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "frmOOPStressCheckDetails_Msg003")
        End Select

        Me.UnitsControl2.Assign(Checker.eLong, True, -2)
        Me.UnitsControl3.Assign(Checker.eTransv, True, -2)
        Me.UnitsControl16.Assign(Checker.fd, True, 6)

        ' A negative p hides the comparison and switches Label11 to another message, while zero
        ' still shows it. For example, fd = 10, PhiLong = 0.8 and PhiTransv = 0.5 give a limit of
        ' 4: p = 3 shows "3 < 4", and p = 4 shows "4 > 4" because equality falls to the else
        ' branch.
        If Checker.p >= 0 Then

            Dim signolabel As String
            If Checker.p < Checker.fd * Checker.PhiLong * Checker.PhiTransv Then
                signolabel = "<"
            Else
                signolabel = ">"
            End If

            Label11.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "frmOOPStressCheckDetails_Msg004")
            Me.UnitsControl4.Visible = True
            Me.UnitsControl4.AssignCouple(Checker.p, " " & signolabel & " ", Checker.fd * Checker.PhiLong * Checker.PhiTransv, 3)
        Else
            Label11.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "frmOOPStressCheckDetails_Msg005")
            Me.UnitsControl4.Visible = False
        End If
        ' Every CheckType other than CheckE1, Worst included, is labelled e2.
        If Checker.CheckType = OOPStressChecker.CheckTypeEnum.CheckE1 Then
            Label8.Text = "e1 ="
        Else
            Label8.Text = "e2 ="
        End If

        ' A SafetyFactor of exactly 1 counts as passing and gets the green icon.
        If Checker.Result.SafetyFactor >= 1 Then
            ToolStripLabel1.Image = My.Resources.Resources.sm_value_green
        Else
            ToolStripLabel1.Image = My.Resources.Resources.sm_value_red
        End If

        ToolStrip5.Visible = True
        ToolStrip6.Visible = True

        ' For each Phi, a valid value collapses Panel2 and leaves Panel1 visible, and an invalid
        ' one does the reverse; the table button is enabled in both branches.
        If Checker.ValidPhiLong Then
            ToolStripLabel2.Image = My.Resources.Resources.sm_value_green
            SplitContainer3.Panel2Collapsed = True
            ToolStripButton8.Enabled = True
        Else
            ToolStripLabel2.Image = My.Resources.Resources.sm_value_red
            SplitContainer3.Panel1Collapsed = True
            ToolStripButton8.Enabled = True
        End If

        If Checker.ValidPhiTranv Then
            ToolStripLabel3.Image = My.Resources.Resources.sm_value_green
            SplitContainer2.Panel2Collapsed = True
            ToolStripButton9.Enabled = True
        Else
            ToolStripLabel3.Image = My.Resources.Resources.sm_value_red
            SplitContainer2.Panel1Collapsed = True
            ToolStripButton9.Enabled = True
        End If

        ' SplitContainer4 keeps Panel1 only when both Phi values are valid; if either one is
        ' invalid, Panel2 is shown instead.
        If Not Checker.ValidPhiLong Or Not Checker.ValidPhiTranv Then
            SplitContainer4.Panel1Collapsed = True
        Else
            SplitContainer4.Panel2Collapsed = True
        End If

        ' The m values are shown with 2 decimals and the Phi coefficients with 3, replacing the
        ' dictionary texts set in InitDictionary.
        Label7.Text = BaseLyr.UtilBase.FormatDecimal(Checker.mLong, 2, False)
        Label9.Text = BaseLyr.UtilBase.FormatDecimal(Checker.mTransv, 2, False)

        Label5.Text = BaseLyr.UtilBase.FormatDecimal(Checker.PhiLong, 3, False)
        Label6.Text = BaseLyr.UtilBase.FormatDecimal(Checker.PhiTransv, 3, False)

    End Sub

    ''' <summary>
    ''' Opens the parent form's table for the stored checker with False; ToolStripButton9 does the
    ''' same with True.
    ''' </summary>
    Private Sub ToolStripButton8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton8.Click
        If Checker Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "frmOOPStressCheckDetails_Msg006"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        Else
            parentForm.ShowTable(Checker, False)
        End If
    End Sub

    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        If Checker Is Nothing Then
            ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "frmOOPStressCheckDetails_Msg007"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        Else
            parentForm.ShowTable(Checker, True)
        End If
    End Sub

    Private Sub frmOOPStressCheckDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' The border becomes a tool-window frame while the pointer is over the form and is removed
    ''' again on MouseLeave, so the title bar appears only on hover.
    ''' </summary>
    Private Sub frmOOPStressCheckDetails_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
    End Sub

    Private Sub frmOOPStressCheckDetails_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
    End Sub

    ''' <summary>
    ''' InitDictionary must follow InitializeComponent because it writes to controls that only exist
    ''' once the designer code has run.
    ''' </summary>
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()

    End Sub


    ''' <summary>
    ''' Each text is looked up by form name and control name. ShowCheck later overwrites Label5 to
    ''' Label9, Label11 and ToolStripLabel1, so these values show only until a check is displayed.
    ''' </summary>
    Public Sub InitDictionary()
        '-----------------------------DICTIONARY------------
        Me.Label1.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label1", "Text", "Controls")
        Me.Label10.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label10", "Text", "Controls")
        Me.Label11.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label11", "Text", "Controls")
        Me.Label12.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label12", "Text", "Controls")
        Me.Label13.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label13", "Text", "Controls")
        Me.Label14.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label14", "Text", "Controls")
        Me.Label16.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label16", "Text", "Controls")
        Me.Label2.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label2", "Text", "Controls")
        Me.Label23.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label23", "Text", "Controls")
        Me.Label3.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label3", "Text", "Controls")
        Me.Label4.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label4", "Text", "Controls")
        Me.Label5.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label5", "Text", "Controls")
        Me.Label6.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label6", "Text", "Controls")
        Me.Label7.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label7", "Text", "Controls")
        Me.Label8.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label8", "Text", "Controls")
        Me.Label9.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Label9", "Text", "Controls")
        Me.TabPage1.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "TabPage1", "Text", "Controls")
        Me.TabPage2.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "TabPage2", "Text", "Controls")
        Me.TabPage3.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "TabPage3", "Text", "Controls")
        Me.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "Text", "Text", "Controls")
        Me.ToolStrip6.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "ToolStrip6", "Text", "Controls")
        Me.ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "ToolStripLabel1", "Text", "Controls")
        Me.ToolStripLabel2.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "ToolStripLabel2", "Text", "Controls")
        Me.ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("frmOOPStressCheckDetails", "ToolStripLabel3", "Text", "Controls")
    End Sub
End Class
