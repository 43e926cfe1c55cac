' Event handlers that copy seismic ground-acceleration inputs into the NAD data of the current
' regulation. Each data handler returns early while SuspendTextChanged is set or no regulations
' are loaded. It acts only when the current regulation is of EU type, and then casts it to
' RegulationEU. After storing values, each handler calls SetLimitState_ag with the three
' limit-state boxes so they follow the new values.
Imports _3DMCore.Regulation
Imports _3DMCore.Support

Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Both boxes share this handler, so editing either one rewrites both NAD fields. Val reads the
    ''' leading number with a period decimal, e.g. "0.25g" gives 0.25 and an empty box gives 0.
    ''' </summary>
    Private Sub TextBox33_TextChanged(sender As System.Object, e As System.EventArgs) Handles agr_TB.TextChanged, amplifier_agr_TB.TextChanged

        If SuspendTextChanged Then Return

        If bkRegulations Is Nothing Then Exit Sub

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.ag_r = CSng(Val(agr_TB.Text))
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.agrAmplifier = CSng(Val(amplifier_agr_TB.Text))
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.SetLimitState_ag(TextBox_DL, TextBox_SD, TextBox_NC, bkRegulations.RegulationCollection(bkCurrentRegulation))
        End If
    End Sub
    ''' <summary>
    ''' Unchecking sets the amplifier text to 1. That assignment also raises the TextChanged handler
    ''' above unless SuspendTextChanged is set, and the values are stored again here after
    ''' IsPGAAmplified.
    ''' </summary>
    Private Sub amplifier_agr_CB_CheckedChanged(sender As Object, e As EventArgs) Handles amplifier_agr_CB.CheckedChanged

        If SuspendTextChanged Then Return

        If bkRegulations Is Nothing Then Exit Sub

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            amplifier_agr_TB.Enabled = amplifier_agr_CB.Checked
            If amplifier_agr_CB.Checked = False Then
                amplifier_agr_TB.Text = 1
            End If

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.IsPGAAmplified = amplifier_agr_CB.Checked
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.ag_r = CSng(Val(agr_TB.Text))
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.agrAmplifier = CSng(Val(amplifier_agr_TB.Text))
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.SetLimitState_ag(TextBox_DL, TextBox_SD, TextBox_NC, bkRegulations.RegulationCollection(bkCurrentRegulation))
        End If
    End Sub


    ''' <summary>
    ''' The index is cast directly to PortugalAreaEnum, so the combo items must follow the enum's
    ''' value order. Both the limit-state values and the importance factor are recomputed.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged_1(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged

        If SuspendTextChanged Then Return

        If bkRegulations Is Nothing Then Exit Sub

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.PortugalArea = CType(ComboBox4.SelectedIndex, NationalAnnex.PortugalAreaEnum)
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.SetLimitState_ag(TextBox_DL, TextBox_SD, TextBox_NC, bkRegulations.RegulationCollection(bkCurrentRegulation))
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.SetImportanceFactor(bkRegulations.RegulationCollection(bkCurrentRegulation), UnitsControl1)

        End If

    End Sub

    ''' <summary>
    ''' Reapplies the stored limit state only when TabControl2 is on index 7 and a state is chosen
    ''' (-1 means none).
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl2.SelectedIndex = 7 AndAlso Me.CurrentLimitState > -1 Then
            SetCurrentLimitState(Me.CurrentLimitState)
        End If
    End Sub

    Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox5.SelectedIndexChanged

        If SuspendTextChanged Then Return

        If bkRegulations Is Nothing Then Exit Sub

        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then


            ' SetZones receives agr_TB, and ag_r is read from that box only after the call
            ' returns.
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.SetZones(bkRegulations.RegulationCollection(bkCurrentRegulation), ComboBox5, agr_TB)

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.ag_r = CSng(Val(agr_TB.Text))
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.agrAmplifier = CSng(Val(amplifier_agr_TB.Text))
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.SetLimitState_ag(TextBox_DL, TextBox_SD, TextBox_NC, bkRegulations.RegulationCollection(bkCurrentRegulation))
        End If

    End Sub
End Class

''' <summary>
''' Holds a form reference in UIForm.
''' </summary>
Public Class LocalUI
    Public UIForm As Form
End Class
