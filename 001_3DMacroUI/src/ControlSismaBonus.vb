Imports lang3dm

Namespace Global._3DMCore

    ''' <summary>
    ''' The seismic risk class of the building (loss index PAM, safety index IS-V and the class they
    ''' give), computed by SismaBonus from the model's analyses with the options chosen here.
    ''' </summary>
    Public Class ControlSismaBonus
        Inherits UserControl

        Private model As Model

        Friend WithEvents CheckBoxSLCBySLV As CheckBox
        Friend WithEvents CheckBoxSLOBySLD As CheckBox
        Friend WithEvents CheckBoxDisp As CheckBox
        Friend WithEvents CheckBoxKinematics As CheckBox
        Friend WithEvents CheckBoxForce As CheckBox
        Friend WithEvents ButtonCompute As Button
        Friend WithEvents ListView1 As ListView

        Public Sub New()
            Dim options As New FlowLayoutPanel() With {.Dock = DockStyle.Top, .Height = 70, .FlowDirection = FlowDirection.LeftToRight, .WrapContents = True}
            CheckBoxSLCBySLV = New CheckBox() With {.AutoSize = True}
            CheckBoxSLOBySLD = New CheckBox() With {.AutoSize = True}
            CheckBoxDisp = New CheckBox() With {.AutoSize = True, .Checked = True}
            CheckBoxKinematics = New CheckBox() With {.AutoSize = True}
            CheckBoxForce = New CheckBox() With {.AutoSize = True}
            ButtonCompute = New Button() With {.AutoSize = True}
            options.Controls.AddRange(New Control() {CheckBoxSLCBySLV, CheckBoxSLOBySLD, CheckBoxDisp, CheckBoxKinematics, CheckBoxForce, ButtonCompute})
            ListView1 = New ListView() With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .GridLines = True, .HeaderStyle = ColumnHeaderStyle.Nonclickable}
            ListView1.Columns.Add(Language.GetFromDictionary("ControlSismaBonus", "ColumnName", "Text", "Controls"), 250)
            ListView1.Columns.Add(Language.GetFromDictionary("ControlSismaBonus", "ColumnValue", "Text", "Controls"), 150)
            Me.Controls.Add(ListView1)
            Me.Controls.Add(options)
            Me.Name = "ControlSismaBonus"
            Me.Size = New Size(900, 640)
            CheckBoxSLCBySLV.Text = Language.GetFromDictionary("ControlSismaBonus", "CheckBoxSLCBySLV", "Text", "Controls")
            CheckBoxSLOBySLD.Text = Language.GetFromDictionary("ControlSismaBonus", "CheckBoxSLOBySLD", "Text", "Controls")
            CheckBoxDisp.Text = Language.GetFromDictionary("ControlSismaBonus", "CheckBoxDisp", "Text", "Controls")
            CheckBoxKinematics.Text = Language.GetFromDictionary("ControlSismaBonus", "CheckBoxKinematics", "Text", "Controls")
            CheckBoxForce.Text = Language.GetFromDictionary("ControlSismaBonus", "CheckBoxForce", "Text", "Controls")
            ButtonCompute.Text = Language.GetFromDictionary("ControlSismaBonus", "ButtonCompute", "Text", "Controls")
        End Sub

        ''' <summary>
        ''' The kinematic checks are offered only when the model has some; the class is computed at
        ''' once with the default options.
        ''' </summary>
        Public Sub Prepare(ByVal m As Model)
            model = m
            CheckBoxKinematics.Enabled = model.SomeKinematics
            CheckBoxKinematics.Checked = model.SomeKinematics AndAlso Not model.SomePushover
            CheckBoxDisp.Enabled = model.SomePushover
            CheckBoxDisp.Checked = model.SomePushover
            Compute()
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, True)
        End Sub

        Private Sub ButtonCompute_Click(sender As Object, e As EventArgs) Handles ButtonCompute.Click
            Compute()
        End Sub

        Private Sub Compute()
            Dim reg As Regulation = model.GetCurrentRegulation
            Dim sb As New SismaBonus(model, reg, CheckBoxSLCBySLV.Checked, CheckBoxSLOBySLD.Checked, CheckBoxDisp.Checked, CheckBoxKinematics.Checked, CheckBoxForce.Checked)
            ListView1.Items.Clear()
            AddRow("PGAc", UtilBaseFormat(sb.PGAc))
            AddRow("PGAd", UtilBaseFormat(sb.PGAd))
            AddRow("PAM", sb.PAMToString())
            AddRow(Language.GetFromDictionary("ControlSismaBonus", "PAMClass", "Text", "Controls"), sb.PAM_class)
            AddRow("IS-V", sb.IS_VToString())
            AddRow(Language.GetFromDictionary("ControlSismaBonus", "ISVClass", "Text", "Controls"), sb.IS_V_class)
            AddRow(Language.GetFromDictionary("ControlSismaBonus", "RiskClass", "Text", "Controls"), sb.Risk_class)
        End Sub

        Private Sub AddRow(ByVal name As String, ByVal value As String)
            ListView1.Items.Add(name).SubItems.Add(value)
        End Sub

        Private Shared Function UtilBaseFormat(ByVal v As Single) As String
            Return BaseLyr.UtilBase.FormatStd(v)
        End Function

    End Class

End Namespace
