' A dialog for editing a Model's out-of-plane verification settings: maximum block size,
' verification method A/B/C, number of modes, period T1, SLV strategy and q factor, section cut
' distance, and which limit-state definitions take the SLD and SLV/SLC roles. Prepare must be
' called after construction; it caches the model and current regulation, then fills the controls
' from them while SuspendPeriodEvents is True. The CheckedChanged and SelectedIndexChanged
' handlers keep dependent controls consistent as the user edits. Button1 writes every control back
' to the model only after a Yes confirmation, then disposes the form.
Imports ThemeManagementUI
Imports BaseLyr

Public Class frmOutOfPlaneSettingsNTC18

    Public model As Model
    Public SuspendPeriodEvents As Boolean
    Private reg As Regulation

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        InitDictionary()

        ' Add any initialization after the InitializeComponent() call.
        ColorManagement.ApplyThemeToControl(Me)
        ' Besides theming the form, each UnitsControl found by UtilBase.GetAll gets its own theme
        ' pass.
        For Each ctrl As UnitsControl In UtilBase.GetAll(Me, GetType(UnitsControl))
            ColorManagement.ApplyThemeToControl(ctrl)
            Dim UC As UnitsControl
            UC = ctrl
        Next

        ' Only a confirmed Button1 click sets OK, so closing the form any other way leaves the
        ' result None.
        Me.DialogResult = DialogResult.None

    End Sub
    Private Sub InitDictionary()
        ' Each caption is looked up by form name, control name, the "Text" property and the
        ' "Controls" section; the form caption itself uses the key "Text".
        Button1.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Button1", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "GroupBox4", "Text", "Controls")
        GroupBox5.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "GroupBox5", "Text", "Controls")

        Label1.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Label1", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Label4", "Text", "Controls")
        Label5.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Label5", "Text", "Controls")
        Label7.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Label7", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Label9", "Text", "Controls")
        RadioButtonCinLin.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "RadioButtonCinLin", "Text", "Controls")
        RadioButtonCinNonLin.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "RadioButtonCinNonLin", "Text", "Controls")
        RadioButton1.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "RadioButton3", "Text", "Controls")

        Me.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "Text", "Text", "Controls")

    End Sub


    Public Sub Prepare(ByVal m As Model)

        model = m
        ' The regulation is cached here because the T1 handlers call reg.ComputeT1; model and reg
        ' are set before any Checked assignment below, since those assignments fire handlers that
        ' use both.
        reg = model.Regulations.RegulationCollection(model.CurrentRegulation)
        SuspendPeriodEvents = True

        ' The length, pure-number and time fields are prepared with their validation kinds before
        ' any value is assigned to them.
        UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.LargerOrEqual, 20, 1)
        UnitsControl3.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 1, 1)
        UnitsControl4.PrepareLen(model, UnitsControl.ValidationType.LargerOrEqual, 1, 1)
        UnitsControl4.Assign(model.MaxSectioncutDistance, True)

        T1_UC.PrepareTime(model, UnitsControl.ValidationType.Positive, 0, 1)

        UnitsControl1.Assign(model.MaxOutOfPlaneBlock, True)

        ' Checking a method radio also fires the shared method handler. Method C forces one mode
        ' in the model itself and locks the spinner.
        Select Case model.OutOfPlaneNTC18
            Case Model.OutOfPlaneNTC18Enum.A
                RadioButton1.Checked = True
            Case Model.OutOfPlaneNTC18Enum.B
                RadioButton2.Checked = True
            Case Model.OutOfPlaneNTC18Enum.C
                RadioButton3.Checked = True
                model.OutOfPlaneNumModi = 1
                NumericUpDown1.Enabled = False
        End Select

        'Visibilita e abilitazioni dure del periodo T1
        periodT1_GB.Visible = model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.C AndAlso model.GetOneOfUs()
        ' The T1 group visibility set just above also needs GetOneOfUs and runs after the method
        ' radios, so it overrides what the method handler set during Prepare.
        assignedT1_RB.Checked = model.Assigned_T1
        estimedT1_RB.Checked = Not model.Assigned_T1

        ' The shown T1 comes from the regulation's ComputeT1 for the stored assigned/estimated
        ' choice, and it is editable only when T1 is assigned.
        T1_UC.Assign(reg.ComputeT1(model.Assigned_T1), True)
        T1_UC.Enabled = model.Assigned_T1

        NumericUpDown1.Value = model.OutOfPlaneNumModi

        ' Setting these radios fires the strategy handlers, but they only ever enable or only ever
        ' disable, so the q-factor field's state is set explicitly afterwards.
        RadioButtonCinNonLin.Checked = (model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear)
        RadioButtonCinLin.Checked = (model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear)

        UnitsControl3.Assign(model.OutOfPlaneQFactor, True)
        UnitsControl3.Enabled = RadioButtonCinLin.Checked

        ' Clearing first keeps a repeated Prepare from duplicating entries.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()

        ' The first pass fills the combos by definition name. For ITA18, SLD goes to ComboBox1 and
        ' SLV and SLC to ComboBox2. For EU, DL and SD go there instead, nonlinear strategy is
        ' disabled, and the captions switch to the EU variants. Other regulation types leave both
        ' combos empty.
        For Each d As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
            If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                If d.Name = "SLD" Then
                    ComboBox1.Items.Add(d)
                ElseIf d.Name = "SLV" Then
                    ComboBox2.Items.Add(d)
                ElseIf d.Name = "SLC" Then
                    ComboBox2.Items.Add(d)
                End If
            ElseIf model.Regulations.RegulationCollection(model.CurrentRegulation).Type = Regulation.RegulationType.EU Then
                If d.Name = "DL" Then
                    ComboBox1.Items.Add(d)
                ElseIf d.Name = "SD" Then
                    ComboBox2.Items.Add(d)
                End If
                RadioButtonCinNonLin.Enabled = False
                GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "GroupBox1EU", "Text", "Controls")
                GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "GroupBox2EU", "Text", "Controls")
            End If
        Next
        ' The second pass selects items from each definition's stored OutOfPlaneRole. An SLC role
        ' forces the nonlinear strategy and writes it to the model at once, before any
        ' confirmation.
        For Each d As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
            If d.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
                ComboBox1.SelectedItem = d
            ElseIf d.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                ComboBox2.SelectedItem = d
            ElseIf d.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC Then
                ComboBox2.SelectedItem = d
                RadioButtonCinLin.Enabled = False
                RadioButtonCinNonLin.Checked = True
                model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear
            End If
        Next
        SuspendPeriodEvents = False

    End Sub


    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' The model is marked modified before the question is asked, so this happens even when the
        ' user answers No.
        model.SetModified()

        If ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmOutOfPlaneSettingsNTC18", "frmOutOfPlaneSettings_Msg001"), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "3DMacro") = MsgBoxResult.Yes Then
            Me.DialogResult = DialogResult.OK
            model.MaxOutOfPlaneBlock = UnitsControl1.GetValue(0)
            ' A non-positive block size falls back to 20; for example, 0 is stored as 20.
            If model.MaxOutOfPlaneBlock <= 0 Then
                model.MaxOutOfPlaneBlock = 20
            End If

            If RadioButton1.Checked Then
                model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.A
            ElseIf RadioButton2.Checked Then
                model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.B
            Else
                model.OutOfPlaneNTC18 = Model.OutOfPlaneNTC18Enum.C
                'Periodo T1
                model.Assigned_T1 = assignedT1_RB.Checked
                If model.Assigned_T1 Then
                    model.OutOfPlaneT1Assigned = T1_UC.GetValue(0)
                End If
            End If

            model.OutOfPlaneNumModi = NumericUpDown1.Value

            ' The q factor is saved only with the linear strategy; otherwise the model's earlier
            ' value is kept.
            If RadioButtonCinNonLin.Checked Then
                model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear
            Else
                model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear
                model.OutOfPlaneQFactor = UnitsControl3.GetValue(0)
            End If

            ' Every definition is reset to DoNotVerify first, so after this block at most one
            ' carries SLD and at most one carries SLV or SLC.
            For Each d As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                d.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify
            Next
            If ComboBox1.SelectedItem IsNot Nothing Then CType(ComboBox1.SelectedItem, LimitStateDefinition).OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD
            Dim lsd As LimitStateDefinition = CType(ComboBox2.SelectedItem, LimitStateDefinition)
            If lsd IsNot Nothing Then
                With lsd
                    ' Role is chosen by name: SLV or SD becomes the SLV role and SLC the SLC role.
                    ' An EU SD selection is therefore stored as SLV.
                    If .Name = "SLV" Or .Name = "SD" Then
                        .OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV
                    ElseIf .Name = "SLC" Then
                        .OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLC
                    End If
                End With
            End If

            model.MaxSectioncutDistance = UnitsControl4.GetValue(0)

            ' The form is disposed only on Yes; after No it stays open with nothing but the
            ' modified flag changed.
            Me.Dispose()

        End If


    End Sub

    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCinLin.CheckedChanged
        ' This only enables the q-factor field; disabling it is done by the nonlinear handler.
        If RadioButtonCinLin.Checked Then
            UnitsControl3.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonCinNonLin.CheckedChanged
        If RadioButtonCinNonLin.Checked Then
            UnitsControl3.Enabled = False
        End If
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        Dim lst As LimitStateDefinition = CType(ComboBox2.SelectedItem, LimitStateDefinition)
        If lst Is Nothing Then Exit Sub

        ' SLV re-enables the linear choice without checking it. SLC forces nonlinear and writes
        ' that to the model immediately. Any other name, such as SD, changes nothing.
        If lst.Name = "SLV" Then
            RadioButtonCinLin.Enabled = True
        ElseIf lst.Name = "SLC" Then
            RadioButtonCinLin.Enabled = False
            RadioButtonCinNonLin.Checked = True
            model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear
        End If

    End Sub

    ''' <summary>
    ''' This fires for the radio losing its check as well as the one gaining it; the result depends
    ''' only on the current Checked states, so both calls agree.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged_1(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged

        NumericUpDown1.Enabled = RadioButton1.Checked Or RadioButton2.Checked

        periodT1_GB.Visible = RadioButton3.Checked
        ' Selecting method C reloads the T1 controls from the model's stored Assigned_T1, so an
        ' unsaved T1 choice is discarded.
        If RadioButton3.Checked Then
            NumericUpDown1.Value = 1
            assignedT1_RB.Checked = model.Assigned_T1
            estimedT1_RB.Checked = Not model.Assigned_T1
            T1_UC.Assign(reg.ComputeT1(model.Assigned_T1), True)
            T1_UC.Enabled = model.Assigned_T1
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged_1(sender As Object, e As EventArgs)
        NumericUpDown1.Enabled = True
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs)
        NumericUpDown1.Value = 1
        NumericUpDown1.Enabled = False
    End Sub

    Private Sub estimedT1_RB_CheckedChanged(sender As Object, e As EventArgs) Handles assignedT1_RB.CheckedChanged, estimedT1_RB.CheckedChanged
        ' Both T1 radios share this handler, so a switch runs it twice. Each run recomputes T1
        ' from the current choice and makes the field editable only for an assigned T1.
        T1_UC.Assign(reg.ComputeT1(assignedT1_RB.Checked), True)
        T1_UC.Enabled = assignedT1_RB.Checked
    End Sub

End Class
