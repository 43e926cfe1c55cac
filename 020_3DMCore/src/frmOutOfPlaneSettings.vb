' Edits the model's out-of-plane verification settings through a themed, localized dialog. The
' caller must create the form and call Prepare before showing it: Prepare copies the model's
' values into the unit controls, radio buttons and the two limit-state combos, with
' SuspendPeriodEvents raised so the radio handlers stay quiet until the period label is computed
' once. While the dialog is open, UpdatePeriod recomputes the fundamental-period range whenever
' the period source or assigned value changes. Confirming with Button1 writes every choice back
' into the model and disposes the form; the combo handlers stop one limit-state definition from
' being picked for both roles.
Imports lang3dm
Imports ThemeManagementUI
Imports BaseLyr

Public Class frmOutOfPlaneSettings
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Set only by Prepare, and read by every handler, so Prepare has to run before any control
    ''' event can call UpdatePeriod.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' While True, the period radio-button handlers return at once, so the checks Prepare makes one
    ''' by one do not each trigger a model update and period recomputation.
    ''' </summary>
    Public SuspendPeriodEvents As Boolean

    ''' <summary>
    ''' Sets the localized captions first and then the theme, so themed controls already carry their
    ''' final text.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        InitDictionary()

        'Form base theme
        ColorManagement.ApplyThemeToControl(Me, False, False)

        'Units theme
        Dim listOfUnits = UtilBase.GetAll(Me, GetType(UnitsControl))
        ' Each UnitsControl is themed on its own, after the form-level call.
        For Each u As UnitsControl In listOfUnits
            'setting  = UnitsControls look and feel
            ColorManagement.ApplyThemeToControl(u, False, False)
        Next
        ' Starts with no result so closing the form without OK leaves DialogResult at None.
        Me.DialogResult = System.Windows.Forms.DialogResult.None
    End Sub

    ''' <summary>
    ''' Each caption is looked up by form name, control name, property and section. The form title
    ''' uses the key "Text" as its control name.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Button1", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "GroupBox4", "Text", "Controls")
        GroupBox5.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "GroupBox5", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label8", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Label9", "Text", "Controls")
        RadioButton1.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "RadioButton2", "Text", "Controls")
        RadioButton3.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "RadioButton3", "Text", "Controls")
        RadioButton4.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "RadioButton4", "Text", "Controls")
        RadioButton5.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "RadioButton5", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmOutOfPlaneSettings", "Text", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Loads the model into the controls. SuspendPeriodEvents is raised for the whole load and
    ''' lowered only after the single UpdatePeriod call at the end.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model)
        model = m
        SuspendPeriodEvents = True
        ' Validation limits: block size at least 20, period positive, factor at least 1,
        ' section-cut distance at least 1 length unit.
        Me.UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.LargerOrEqual, 20, 1, "", Nothing, Nothing)
        Me.UnitsControl2.PrepareTime(model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
        Me.UnitsControl3.PreparePure(model, UnitsControl.ValidationType.LargerOrEqual, 1, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControl4.PrepareLen(model, UnitsControl.ValidationType.LargerOrEqual, 1, 1, "", Nothing, Nothing)
        Me.UnitsControl4.Assign(model.MaxSectioncutDistance, True, 6)
        Me.UnitsControl1.Assign(model.MaxOutOfPlaneBlock, True, 6)
        ' Exactly one period-source button is checked when the model holds one of the three enum
        ' values; the assigned-period field is editable only for Assigned.
        Me.RadioButton3.Checked = (model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.FromPushover)
        Me.RadioButton4.Checked = (model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.Assigned)
        Me.RadioButton5.Checked = (model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.Estimated)
        Me.UnitsControl2.Assign(model.OutOfPlaneT1Assigned, True, 6)
        Me.UnitsControl2.Enabled = Me.RadioButton4.Checked
        ' Same pattern for the SLV strategy: the factor field is editable only under Linear.
        Me.RadioButton2.Checked = (model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear)
        Me.RadioButton1.Checked = (model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear)
        Me.UnitsControl3.Assign(model.OutOfPlaneQFactor, True, 6)
        Me.UnitsControl3.Enabled = Me.RadioButton1.Checked

        ' Both combos list the same LimitStateDefinition objects, so selections can be compared by
        ' reference in the SelectedIndexChanged handlers.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        For Each ldef As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
            ComboBox1.Items.Add(ldef)
            ComboBox2.Items.Add(ldef)
        Next
        ' A definition whose role is neither SLD nor SLV stays unselected; if several share a
        ' role, the last one in the collection wins.
        For Each ldef As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
            If ldef.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD Then
                Me.ComboBox1.SelectedItem = ldef
            ElseIf ldef.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV Then
                Me.ComboBox2.SelectedItem = ldef
            End If
        Next
        ' Computes the period label once every control reflects the model.
        UpdatePeriod()
        SuspendPeriodEvents = False
    End Sub

    ''' <summary>
    ''' Everything is written back only when the user answers Yes to the confirmation; on No the
    ''' form stays open with nothing stored.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        model.SetModified()
        If ShowMessage.MessageBox("Cliccando su ok le verifiche saranno cancellate. Vuoi proseguire?", "3DMacro", MessageBoxButtons.YesNo) = System.Windows.Forms.DialogResult.Yes Then

            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            model.MaxOutOfPlaneBlock = Me.UnitsControl1.GetValue(0)
            ' A value of zero or less falls back to 20, the same minimum UnitsControl1 validates
            ' against, e.g. 0 becomes 20.
            If model.MaxOutOfPlaneBlock <= 0 Then
                model.MaxOutOfPlaneBlock = 20
            End If
            ' The assigned period is stored only when Assigned is chosen; otherwise the model
            ' keeps its previous assigned value.
            If Me.RadioButton3.Checked Then
                model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.FromPushover
            ElseIf Me.RadioButton4.Checked Then
                model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.Assigned
                model.OutOfPlaneT1Assigned = UnitsControl2.GetValue(0)
            Else
                model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.Estimated
            End If
            ' The factor is stored only for Linear, so choosing NonLinear leaves the earlier
            ' factor in place.
            If Me.RadioButton2.Checked Then
                model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.NonLinear
            Else
                model.OutOfPlaneSLVStrategy = Model.OutOfPlaneSLVStrategyEnum.Linear
                model.OutOfPlaneQFactor = Me.UnitsControl3.GetValue(0)
            End If
            ' Every role is cleared first, so only the two selected definitions keep a role after
            ' OK. A combo with no selection gives no definition its role.
            For Each ldef As LimitStateDefinition In model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions
                ldef.OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.DoNotVerify
            Next
            If Me.ComboBox1.SelectedItem IsNot Nothing Then CType(Me.ComboBox1.SelectedItem, LimitStateDefinition).OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLD
            If Me.ComboBox2.SelectedItem IsNot Nothing Then CType(Me.ComboBox2.SelectedItem, LimitStateDefinition).OutOfPlaneRole = LimitStateDefinition.OutOfPlaneRoleEnum.SLV
            ' Written last, after the limit-state roles are reassigned.
            model.MaxSectioncutDistance = Me.UnitsControl4.GetValue(0)
            ' Disposing closes the dialog directly; DialogResult was set to OK before it.
            Me.Dispose()
        End If
    End Sub

    Private Sub frmOutOfPlaneSettings_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Only the newly checked button acts, so the button being unchecked does not recompute twice.
    ''' </summary>
    Private Sub RadioButton4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton4.CheckedChanged
        If SuspendPeriodEvents Then Exit Sub
        If Me.RadioButton4.Checked Then
            Me.UnitsControl2.Enabled = True
            UpdatePeriod()
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If SuspendPeriodEvents Then Exit Sub
        If Me.RadioButton3.Checked Then
            Me.UnitsControl2.Enabled = False
            UpdatePeriod()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the period buttons, these two handlers ignore SuspendPeriodEvents; they only toggle
    ''' the factor field and never touch the model.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged
        If Me.RadioButton1.Checked Then
            Me.UnitsControl3.Enabled = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton2.CheckedChanged
        If Me.RadioButton2.Checked Then
            Me.UnitsControl3.Enabled = False
        End If
    End Sub

    Private Sub RadioButton5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton5.CheckedChanged
        If SuspendPeriodEvents Then Exit Sub
        If Me.RadioButton5.Checked Then
            Me.UnitsControl2.Enabled = False
            UpdatePeriod()
        End If
    End Sub

    ''' <summary>
    ''' Writes the current source and assigned period into the model first, because GetT1Interval
    ''' reads them from there to fill T1 and T2.
    ''' </summary>
    Public Sub UpdatePeriod()
        Dim T1, T2 As Single
        If Me.RadioButton3.Checked Then
            model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.FromPushover
        ElseIf Me.RadioButton5.Checked Then
            model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.Estimated
        Else
            model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.Assigned
        End If
        ' The assigned value is copied even when another source is selected, so the model tracks
        ' the field as typed.
        model.OutOfPlaneT1Assigned = Me.UnitsControl2.GetValue(0)
        If Not model.GetT1Interval(T1, T2, False) Then
            If model.OutOfPlaneT1 = Model.OutOfPlaneT1Enum.Estimated Then
                Me.RadioButton5.Checked = True
            End If
        End If
        ' A real range is shown only when the bounds differ by more than 0.01 s, e.g. T1 0.30 and
        ' T2 0.45 show both values, while 0.30 and 0.305 show only 0.30 s.
        If T2 > T1 + 0.01 Then
            Me.Label8.Text = UtilBase.FormatStd(T1) + " " + Chr(247) + " " + UtilBase.FormatStd(T2) + " s"
        Else
            Me.Label8.Text = UtilBase.FormatStd(T1) + " s"
        End If
    End Sub

    ''' <summary>
    ''' Runs on every value change, including while the field is disabled or during Prepare, since
    ''' it does not check SuspendPeriodEvents.
    ''' </summary>
    Private Sub UnitsControl2_ValueChanged() Handles UnitsControl2.ValueChanged
        UpdatePeriod()
    End Sub

    ''' <summary>
    ''' Keeps SLD and SLV on different definitions by comparing the two selected objects by
    ''' reference.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Me.ComboBox2.SelectedItem Is Me.ComboBox1.SelectedItem Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneSettings", "frmOutOfPlaneSettings_Msg001") +
                       Me.ComboBox1.SelectedItem.ToString + Language.GetFromDictionary("frmOutOfPlaneSettings", "frmOutOfPlaneSettings_Msg002"),
                       MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            ' Moves ComboBox1 to the first item, or to the second when the clash is already on the
            ' first; e.g. both at index 2 move ComboBox1 to 0. The second branch needs at least
            ' two definitions.
            If Me.ComboBox1.SelectedIndex <> 0 Then
                Me.ComboBox1.SelectedIndex = 0
            Else
                Me.ComboBox1.SelectedIndex = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the ComboBox1 rule: the combo just changed is the one moved away from the clash.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If Me.ComboBox1.SelectedItem Is Me.ComboBox2.SelectedItem Then
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmOutOfPlaneSettings", "frmOutOfPlaneSettings_Msg003") +
                       Me.ComboBox2.SelectedItem.ToString + Language.GetFromDictionary("frmOutOfPlaneSettings", "frmOutOfPlaneSettings_Msg004"),
                       MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            If Me.ComboBox2.SelectedIndex <> 0 Then
                Me.ComboBox2.SelectedIndex = 0
            Else
                Me.ComboBox2.SelectedIndex = 1
            End If
        End If
    End Sub
End Class
