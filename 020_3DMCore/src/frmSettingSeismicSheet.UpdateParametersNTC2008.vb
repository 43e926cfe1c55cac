' Fills the NTC 2008 parameter tabs of the seismic settings form in one of two ways: from values
' stored in ss when the user customizes, or from the model's results otherwise. In customize mode
' the grids and group boxes are enabled and each cell and text box is loaded from ss. In default
' mode they are disabled and the same cells are recomputed. First Prepare is called on
' frmRiskIndex, then mechanism indexes are walked in ascending order, and risk indexes are merged
' into four PGA and four Tr slots. The slots, together with each limit state's ag·S and Tr, end up
' in the text boxes.
Imports BaseLyr.UtilBase
Imports ReportBase.Reports

Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

#Region "Field"
    ''' <summary>
    ''' Only the default branch uses this field: Prepare is called on it with model before any
    ''' result property of model is read.
    ''' </summary>
    Dim frmRiskIndex As frmRiskIndex
#End Region

#Region "Controls"
#End Region

#Region "Customize/Default"
    ''' <summary>
    ''' Both branches write the same cells and text boxes, so a cell added to one branch needs its
    ''' counterpart in the other, or toggling the mode leaves stale values behind.
    ''' </summary>
    Private Sub UpdateParametersTab26_28_NTC2008(customize As Boolean)
        ' The enabled state follows the mode, so the user can edit these controls only while
        ' customize is True; in default mode they only display computed values.
        DataGridView3.Enabled = customize
        DataGridView4.Enabled = customize
        DataGridView5.Enabled = customize
        GroupBox65.Enabled = customize
        GroupBox66.Enabled = customize

        ' In the grids, rows 0 and 1 hold PGA values and rows 4 and 5 hold return periods. The
        ' property prefixes clc/clv/cld/clo tie those rows to the SLC/SLV/SLD/SLO columns used for
        ' the text boxes below.
        If customize Then
            'TAB PARAMETRI DI CALCOLO
            DataGridView3(1, 0).Value = ss.PGAclc_ShearCollapse
            ' The default branch writes the same four DataGridView3 columns: column 1 in case 2
            ' and column 3 in cases 3 and 4. Columns 2 and 4 are filled only here.
            DataGridView3(2, 0).Value = ss.PGAclc_NodeCollapse
            DataGridView3(3, 0).Value = ss.PGAclc_TotalRotation
            DataGridView3(4, 0).Value = ss.PGAclc_SoilLimit
            DataGridView3(1, 1).Value = ss.PGAclv_ShearCollapse
            DataGridView3(2, 1).Value = ss.PGAclv_NodeCollapse
            DataGridView3(3, 1).Value = ss.PGAclv_TotalRotation
            DataGridView3(4, 1).Value = ss.PGAclv_SoilLimit
            DataGridView3(1, 4).Value = ss.Trclc_ShearCollapse
            DataGridView3(2, 4).Value = ss.Trclc_NodeCollapse
            DataGridView3(3, 4).Value = ss.Trclc_TotalRotation
            DataGridView3(4, 4).Value = ss.Trclc_SoilLimit
            DataGridView3(1, 5).Value = ss.Trclv_ShearCollapse
            DataGridView3(2, 5).Value = ss.Trclv_NodeCollapse
            DataGridView3(3, 5).Value = ss.Trclv_TotalRotation
            DataGridView3(4, 5).Value = ss.Trclv_SoilLimit

            ' DataGridView4 column 0 is likewise set only from ss; in the default branch columns
            ' 1, 2 and 3 come from cases 1, 7 and 0.
            DataGridView4(0, 0).Value = ss.PGAclc_FoundationLimit
            DataGridView4(1, 0).Value = ss.PGAclc_LastDeformation
            DataGridView4(2, 0).Value = ss.PGAclc_OutOfPlanResistence
            DataGridView4(3, 0).Value = ss.PGAclc_PlanResistence
            DataGridView4(0, 1).Value = ss.PGAclv_FoundationLimit
            DataGridView4(1, 1).Value = ss.PGAclv_LastDeformation
            DataGridView4(2, 1).Value = ss.PGAclv_OutOfPlanResistence
            DataGridView4(3, 1).Value = ss.PGAclv_PlanResistence
            DataGridView4(0, 4).Value = ss.Trclc_FoundationLimit
            DataGridView4(1, 4).Value = ss.Trclc_LastDeformation
            DataGridView4(2, 4).Value = ss.Trclc_OutOfPlanResistence
            DataGridView4(3, 4).Value = ss.Trclc_PlanResistence
            DataGridView4(0, 5).Value = ss.Trclv_FoundationLimit
            DataGridView4(1, 5).Value = ss.Trclv_LastDeformation
            DataGridView4(2, 5).Value = ss.Trclv_OutOfPlanResistence
            DataGridView4(3, 5).Value = ss.Trclv_PlanResistence

            ' DataGridView5 uses rows 2, 3, 6 and 7, the SLD and SLO rows, which case 6 of the
            ' default branch refills from the out-of-plane results.
            DataGridView5(0, 2).Value = ss.PGAcld_DamageDeformation
            DataGridView5(0, 3).Value = ss.PGAclo_DamageDeformation
            DataGridView5(0, 6).Value = ss.Trcld_DamageDeformation
            DataGridView5(0, 7).Value = ss.Trclo_DamageDeformation

            data5first = False

            ' Each text box keeps the same limit state in both branches: TextBox120, 114, 115 and
            ' 48 are SLC, SLV, SLD and SLO, matching collection indexes 3, 2, 1 and 0 below.
            TextBox120.Text = ss.SLC.PGAdlc
            TextBox114.Text = ss.SLV.PGAdlv
            TextBox115.Text = ss.SLD.PGAdld
            TextBox48.Text = ss.SLO.PGAdlo

            TextBox150.Text = ss.SLC.Trdlc
            TextBox149.Text = ss.SLV.Trdlv
            TextBox61.Text = ss.SLD.Trdld
            TextBox60.Text = ss.SLO.Trdlo

            TextBox119.Text = ss.Alpha_uc_PGA
            TextBox116.Text = ss.Alpha_uv_PGA
            TextBox118.Text = ss.Alpha_ed_PGA
            TextBox151.Text = ss.Alpha_eo_PGA

            TextBox155.Text = ss.Alpha_uc_Tr
            TextBox154.Text = ss.Alpha_uv_Tr
            TextBox153.Text = ss.Alpha_ed_Tr
            TextBox152.Text = ss.Alpha_eo_Tr
        Else
            ' Prepare must run before the loop, since everything below reads model's mechanism
            ' results and risk index tables.
            frmRiskIndex.Prepare(model, 0, False)

            ' Each array has four elements, indexes 0 to 3, and a Single starts at 0. Zero
            ' therefore marks a slot no mechanism has filled yet. Slots 0 to 3 take the RiskFactor
            ' columns 3, 2, 1 and 0 and go to the SLC, SLV, SLD and SLO boxes.
            Dim PGARiskFactor(3), TrRiskFactor(3) As Single
            ' The current regulation must be a RegulationITA08, or CType throws
            ' InvalidCastException before any control is written.
            Dim lsd As LimitStateDefinitionCollection = CType(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions

            ' The bound grows with the number of limit state definitions: with 4 of them i runs
            ' from 0 to 18. Only indexes 0 to 4, 6 and 7 match a Case, so the rest do nothing.
            ' With no definitions i stops at 6 and case 7 never runs.
            For i As Integer = 0 To 6 + 3 * (model.Regulations.RegulationCollection(model.CurrentRegulation).LimitStateDefinitions.Count)
                Select Case i
                    Case 0
                        If model.PanelShear.Occurred Then
                            ' PGA is the mechanism's envelope ag scaled by the S of collection
                            ' index 3 for row 0 and index 2 for row 1. For example, ag 0.2 with S
                            ' 1.2 gives 0.24 before formatting. The return period is not scaled,
                            ' so the same TRet goes to both rows 4 and 5.
                            DataGridView4(3, 0).Value = FormatStd(model.PanelShear.Envelope_ag * lsd.LimitStateDefinitionCollection(3).S, -3, False, False)
                            DataGridView4(3, 1).Value = FormatStd(model.PanelShear.Envelope_ag * lsd.LimitStateDefinitionCollection(2).S, -3, False, False)
                            DataGridView4(3, 4).Value = FormatStd(model.PanelShear.TRet, -3, False, False)
                            DataGridView4(3, 5).Value = FormatStd(model.PanelShear.TRet, -3, False, False)

                            ' Case 0 assigns slots 0 and 1 outright. Cases 1 to 4 replace them
                            ' when still 0 or on a strict greater-than, so on a tie the earlier
                            ' mechanism's value stays.
                            PGARiskFactor(0) = model.RiskFactorPGA(i, 3)
                            PGARiskFactor(1) = model.RiskFactorPGA(i, 2)

                            TrRiskFactor(0) = model.RiskFactorTret(i, 3)
                            TrRiskFactor(1) = model.RiskFactorTret(i, 2)
                        End If
                    Case 1
                        If model.PanelLimitRotation.Occurred Then
                            DataGridView4(1, 0).Value = FormatStd(model.PanelLimitRotation.Envelope_ag * lsd.LimitStateDefinitionCollection(3).S, -3, False, False)
                            DataGridView4(1, 1).Value = FormatStd(model.PanelLimitRotation.Envelope_ag * lsd.LimitStateDefinitionCollection(2).S, -3, False, False)
                            DataGridView4(1, 4).Value = FormatStd(model.PanelLimitRotation.TRet, -3, False, False)
                            DataGridView4(1, 5).Value = FormatStd(model.PanelLimitRotation.TRet, -3, False, False)

                            ' Slot 0 is set when it is still 0, so a mechanism that occurs when
                            ' panel shear did not still fills it. Otherwise the slot takes the
                            ' lower index: a stored 0.8 and a new 0.6 give 0.6, and a later 0.7
                            ' leaves 0.6.
                            If PGARiskFactor(0) = 0 Or PGARiskFactor(0) > model.RiskFactorPGA(i, 3) Then
                                PGARiskFactor(0) = model.RiskFactorPGA(i, 3)
                            End If

                            If PGARiskFactor(1) = 0 Or PGARiskFactor(1) > model.RiskFactorPGA(i, 2) Then
                                PGARiskFactor(1) = model.RiskFactorPGA(i, 2)
                            End If

                            If TrRiskFactor(0) = 0 Or TrRiskFactor(0) > model.RiskFactorTret(i, 3) Then
                                TrRiskFactor(0) = model.RiskFactorTret(i, 3)
                            End If

                            If TrRiskFactor(1) = 0 Or TrRiskFactor(1) > model.RiskFactorTret(i, 2) Then
                                TrRiskFactor(1) = model.RiskFactorTret(i, 2)
                            End If
                        End If
                    Case 2
                        If model.FrameShearCheck.Occurred Then
                            ' Frame shear fills column 1 of DataGridView3, while the panel
                            ' mechanisms of cases 0 and 1 write to DataGridView4. Both kinds feed
                            ' the same risk slots.
                            DataGridView3(1, 0).Value = FormatStd(model.FrameShearCheck.Envelope_ag * lsd.LimitStateDefinitionCollection(3).S, -3, False, False)
                            DataGridView3(1, 1).Value = FormatStd(model.FrameShearCheck.Envelope_ag * lsd.LimitStateDefinitionCollection(2).S, -3, False, False)
                            DataGridView3(1, 4).Value = FormatStd(model.FrameShearCheck.TRet, -3, False, False)
                            DataGridView3(1, 5).Value = FormatStd(model.FrameShearCheck.TRet, -3, False, False)

                            If PGARiskFactor(0) = 0 Or PGARiskFactor(0) > model.RiskFactorPGA(i, 3) Then
                                PGARiskFactor(0) = model.RiskFactorPGA(i, 3)
                            End If

                            If PGARiskFactor(1) = 0 Or PGARiskFactor(1) > model.RiskFactorPGA(i, 2) Then
                                PGARiskFactor(1) = model.RiskFactorPGA(i, 2)
                            End If

                            If TrRiskFactor(0) = 0 Or TrRiskFactor(0) > model.RiskFactorTret(i, 3) Then
                                TrRiskFactor(0) = model.RiskFactorTret(i, 3)
                            End If

                            If TrRiskFactor(1) = 0 Or TrRiskFactor(1) > model.RiskFactorTret(i, 2) Then
                                TrRiskFactor(1) = model.RiskFactorTret(i, 2)
                            End If
                        End If
                    Case 3
                        If model.FrameLimitRotation.Occurred Then
                            ' Frame rotation fills only the SLC-side row pair 0 and 4 and merges
                            ' only into slot 0; case 4 covers the SLV side with its own result.
                            DataGridView3(3, 0).Value = FormatStd(model.FrameLimitRotation.Envelope_ag * lsd.LimitStateDefinitionCollection(3).S, -3, False, False)
                            DataGridView3(3, 4).Value = FormatStd(model.FrameLimitRotation.TRet, -3, False, False)

                            If PGARiskFactor(0) = 0 Or PGARiskFactor(0) > model.RiskFactorPGA(i, 3) Then
                                PGARiskFactor(0) = model.RiskFactorPGA(i, 3)
                            End If

                            If TrRiskFactor(0) = 0 Or TrRiskFactor(0) > model.RiskFactorTret(i, 3) Then
                                TrRiskFactor(0) = model.RiskFactorTret(i, 3)
                            End If
                        End If
                    Case 4
                        If model.Frame75LimitRotation.Occurred Then
                            ' The rotation check of this case uses the S of collection index 2 and
                            ' affects only rows 1 and 5 and slot 1, so it never changes the
                            ' SLC-side values from case 3.
                            DataGridView3(3, 1).Value = FormatStd(model.Frame75LimitRotation.Envelope_ag * lsd.LimitStateDefinitionCollection(2).S, -3, False, False)
                            DataGridView3(3, 5).Value = FormatStd(model.Frame75LimitRotation.TRet, -3, False, False)

                            If PGARiskFactor(1) = 0 Or PGARiskFactor(1) > model.RiskFactorPGA(i, 2) Then
                                PGARiskFactor(1) = model.RiskFactorPGA(i, 2)
                            End If

                            If TrRiskFactor(1) = 0 Or TrRiskFactor(1) > model.RiskFactorTret(i, 2) Then
                                TrRiskFactor(1) = model.RiskFactorTret(i, 2)
                            End If
                        End If
                    Case 6
                        ' The out-of-plane results are used only when ctOutOfPlane is positive;
                        ' otherwise DataGridView5 keeps its earlier values and slots 2 and 3 stay
                        ' 0.
                        If model.ctOutOfPlane > 0 Then
                            ' Here S is looked up by the name "SLD" instead of by collection
                            ' index. The same scaled value goes into both rows 2 and 3, and the
                            ' same return period into rows 6 and 7.
                            DataGridView5(0, 2).Value = FormatStd(model.agOutOfPlaneSLD * lsd.FindLimitState("SLD").S, -3, False, False)
                            DataGridView5(0, 3).Value = FormatStd(model.agOutOfPlaneSLD * lsd.FindLimitState("SLD").S, -3, False, False)
                            DataGridView5(0, 6).Value = FormatStd(model.OutOfPlaneSLDTret, -3, False, False) 'Tr
                            DataGridView5(0, 7).Value = FormatStd(model.OutOfPlaneSLDTret, -3, False, False) 'Tr

                            ' Slots 2 and 3 are assigned outright because no other case writes
                            ' them, so no minimum has to be kept.
                            PGARiskFactor(2) = model.RiskFactorPGA(i, 1)
                            TrRiskFactor(2) = model.RiskFactorTret(i, 1)

                            PGARiskFactor(3) = model.RiskFactorPGA(i, 0)
                            TrRiskFactor(3) = model.RiskFactorTret(i, 0)
                        End If
                    Case 7
                        If model.ctOutOfPlane > 0 Then
                            ' The out-of-plane SLV result is scaled by the S found under "SLV" and
                            ' written to both row pairs of column 2, then merged into slots 0 and
                            ' 1. This case runs after cases 1 to 4, so it can only lower those
                            ' slots or fill an empty one.
                            DataGridView4(2, 0).Value = FormatStd(model.agOutOfPlaneSLV * lsd.FindLimitState("SLV").S, -3, False, False)
                            DataGridView4(2, 1).Value = FormatStd(model.agOutOfPlaneSLV * lsd.FindLimitState("SLV").S, -3, False, False)
                            DataGridView4(2, 4).Value = FormatStd(model.OutOfPlaneSLVTret, -3, False, False) 'Tr
                            DataGridView4(2, 5).Value = FormatStd(model.OutOfPlaneSLVTret, -3, False, False) 'Tr

                            ' As in cases 1 to 4, a slot still at 0 is replaced here by the
                            ' out-of-plane index whatever the comparison would give.
                            If PGARiskFactor(0) = 0 Or PGARiskFactor(0) > model.RiskFactorPGA(i, 3) Then
                                PGARiskFactor(0) = model.RiskFactorPGA(i, 3)
                            End If

                            If PGARiskFactor(1) = 0 Or PGARiskFactor(1) > model.RiskFactorPGA(i, 2) Then
                                PGARiskFactor(1) = model.RiskFactorPGA(i, 2)
                            End If

                            If TrRiskFactor(0) = 0 Or TrRiskFactor(0) > model.RiskFactorTret(i, 3) Then
                                TrRiskFactor(0) = model.RiskFactorTret(i, 3)
                            End If

                            If TrRiskFactor(1) = 0 Or TrRiskFactor(1) > model.RiskFactorTret(i, 2) Then
                                TrRiskFactor(1) = model.RiskFactorTret(i, 2)
                            End If
                        End If
                End Select
            Next

            ' ag times S for each limit state, taken from the same collection indexes 3 to 0 as
            ' the scaling factors used in the loop.
            TextBox120.Text = FormatStd(lsd.LimitStateDefinitionCollection(3).ag * lsd.LimitStateDefinitionCollection(3).S, -3, False, False)
            TextBox114.Text = FormatStd(lsd.LimitStateDefinitionCollection(2).ag * lsd.LimitStateDefinitionCollection(2).S, -3, False, False)
            TextBox115.Text = FormatStd(lsd.LimitStateDefinitionCollection(1).ag * lsd.LimitStateDefinitionCollection(1).S, -3, False, False)
            TextBox48.Text = FormatStd(lsd.LimitStateDefinitionCollection(0).ag * lsd.LimitStateDefinitionCollection(0).S, -3, False, False)

            ' This line reaches the same definitions through the cast and property path already
            ' used for lsd, and reads the return period Tr of each limit state.
            TextBox150.Text = FormatStd(CType(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(3).Tr, -3, False, False)
            TextBox149.Text = FormatStd(CType(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(2).Tr, -3, False, False)
            TextBox61.Text = FormatStd(CType(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(1).Tr, -3, False, False)
            TextBox60.Text = FormatStd(CType(model.Regulations.RegulationCollection(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(0).Tr, -3, False, False)

            ' A slot still at 0 here means no mechanism for that limit state occurred, and it is
            ' shown as a formatted zero.
            TextBox119.Text = FormatStd(PGARiskFactor(0), -3, False, False)
            TextBox116.Text = FormatStd(PGARiskFactor(1), -3, False, False)
            TextBox118.Text = FormatStd(PGARiskFactor(2), -3, False, False)
            TextBox151.Text = FormatStd(PGARiskFactor(3), -3, False, False)

            ' The Tr slots were merged by the same rules as the PGA slots, but each on its own, so
            ' the lowest Tr index may come from a different mechanism than the lowest PGA index.
            TextBox155.Text = FormatStd(TrRiskFactor(0), -3, False, False)
            TextBox154.Text = FormatStd(TrRiskFactor(1), -3, False, False)
            TextBox153.Text = FormatStd(TrRiskFactor(2), -3, False, False)
            TextBox152.Text = FormatStd(TrRiskFactor(3), -3, False, False)
        End If
    End Sub
#End Region

End Class
