' Handles the soil category and topographic condition drop-downs of the model settings form. Each
' choice is written into the current regulation object along with its localized description, and
' the seismic factors that depend on it are recomputed. Both handlers work on
' bkRegulations.RegulationCollection(bkCurrentRegulation), branch on its Type and cast it to the
' matching regulation class, so a type with no branch only gets the Modified flag and the graph
' refresh. Each handler sets Modified first and pushes the choice into the regulation. It then
' calls ValidatePanel(True) and either rebuilds and rescales the spectrum graph or resets it.
' UpdateTopographicCondition is public; it also derives the topographic factor St from two units
' controls and refreshes the regulation's limit state definitions before the graph is rebuilt.
Imports LicenseUti.LicenseManager
Imports BelleLio.Log
Imports Messages.MessagesManager
Imports Res3dm.Resources_Manager
Imports lang3dm
Imports lang3dm.Language
Imports BaseLyr
Imports ThemeManagementUI.FormManager

Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Handles a soil category pick. Indices 0 to 4 map to soil A to E in every branch, and only
    ''' the EU branch also accepts 5 and 6 for S1 and S2. An index matching no case leaves Soil and
    ''' TextBox30 unchanged, but the update calls after the Select still run on the Soil already
    ''' stored.
    ''' </summary>
    Private Sub ComboBox14_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox14.SelectedIndexChanged
        ' Set before any branch, so even a regulation type without a soil branch marks the
        ' settings as changed.
        Modified = True
        ' The ITA18 and ITA08 branches share one pattern: description text, Soil enum, then
        ' UpdateSs and UpdateCc after the Select, so both recalculations see the Soil value just
        ' stored.
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            Select Case ComboBox14.SelectedIndex
                Case 0
                    ' Description keys are separate per regulation: Msg137 to Msg141 here, Msg086
                    ' to Msg090 for ITA08, Msg091 to Msg095 for ITA03 and Msg096 to Msg104 for EU.
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg137")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.A
                Case 1
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg138")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.B
                Case 2
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg139")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.C
                Case 3
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg140")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.D
                Case 4
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg141")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).Soil = RegulationITA18.SoilType.E
            End Select

            'Update
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateSs()
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateCc()
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
            Select Case ComboBox14.SelectedIndex
                Case 0
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg086")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.A
                Case 1
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg087")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.B
                Case 2
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg088")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.C
                Case 3
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg089")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.D
                Case 4
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg090")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).Soil = RegulationITA08.SoilType.E
            End Select

            'Update
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateSs()
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateCc()

        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA03 Then '(v0.8)
            ' ITA03 stores the soil the same way but refreshes through one SetDesignSpectrumData
            ' call instead of separate Ss and Cc updates.
            Select Case ComboBox14.SelectedIndex
                Case 0
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg091")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Soil = RegulationITA03.SoilType.A
                Case 1
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg092")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Soil = RegulationITA03.SoilType.B
                Case 2
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg093")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Soil = RegulationITA03.SoilType.C
                Case 3
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg094")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Soil = RegulationITA03.SoilType.D
                Case 4
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg095")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Soil = RegulationITA03.SoilType.E
            End Select

            'Update
            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).SetDesignSpectrumData()

        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            ' The EU list has seven entries. Indices 5 and 6 select the special soils S1 and S2,
            ' and their description is two dictionary entries joined together.
            Select Case ComboBox14.SelectedIndex
                Case 0
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg096")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.A
                Case 1
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg097")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.B
                Case 2
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg098")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.C
                Case 3
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg099")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.D
                Case 4
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg100")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.E
                Case 5
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg101") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg102")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.S1
                Case 6
                    TextBox30.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg103") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg104")
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.S2
            End Select

            'Update
            If (DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.S1) Or (DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.S2) Then
                ' S1 and S2 reveal Label194 to Label197 and TextBox20, 26, 27 and 31. The test
                ' reads Soil back from the regulation, so an unmatched index keeps the visibility
                ' that follows from the previously stored soil.
                Label194.Visible = True
                Label195.Visible = True
                Label196.Visible = True
                Label197.Visible = True
                TextBox20.Visible = True
                TextBox26.Visible = True
                TextBox27.Visible = True
                TextBox31.Visible = True

                ' Runs TextChanged on the values already present in the four boxes as soon as they
                ' become visible, before the topographic controls are switched.
                TextChanged(TextBox20)
                TextChanged(TextBox26)
                TextChanged(TextBox27)
                TextChanged(TextBox31)

                ' HideTopographicControl always receives the opposite of the extra boxes'
                ' visibility: False for S1/S2 and True for soils A to E.
                Call HideTopographicControl(False)
            Else
                ' For soils A to E, the regulation's NAD member recomputes spectrum parameters and
                ' receives the same regulation object as its argument. The S1/S2 path does not
                ' make this call.
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.UpdateSpectrumParameters(DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU))
                Label194.Visible = False
                Label195.Visible = False
                Label196.Visible = False
                Label197.Visible = False
                TextBox20.Visible = False
                TextBox26.Visible = False
                TextBox27.Visible = False
                TextBox31.Visible = False

                Call HideTopographicControl(True)
            End If


        End If

        ' Shared tail for every regulation type. When ValidatePanel(True) fails, CGraph1 is reset
        ' rather than plotted with the new settings.
        If ValidatePanel(True) Then
            ' ScaleFit follows PrepareSpectrumGraph so the axes fit the curves just built.
            PrepareSpectrumGraph(model, bkExistingBuilding)

            'ADD code 001 -----------------------
            CGraph1.ScaleFit()
            ' ---------------------------------
        Else
            CGraph1.Reset()
        End If

    End Sub

    ''' <summary>
    ''' Handles a topographic condition pick. All regulation-specific work is in
    ''' UpdateTopographicCondition, and the graph refresh below is the same as the soil handler's.
    ''' </summary>
    Private Sub ComboBox13_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox13.SelectedIndexChanged
        Modified = True
        ' Runs before ValidatePanel, so St and the limit state definitions already hold the new
        ' values when the spectrum is rebuilt.
        UpdateTopographicCondition()
        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding)

            'ADD code 001 -----------------------
            CGraph1.ScaleFit()
            ' ---------------------------------
        Else
            CGraph1.Reset()
        End If
    End Sub

    ''' <summary>
    ''' Maps ComboBox13.SelectedIndex to a TopographicCondition T1 to T4 and a factor St, and writes
    ''' both into the current regulation. It echoes St in TextBox28 and a description in TextBox29,
    ''' then refreshes the regulation's LimitStateDefinitions. For ITA08, ITA18 and EU, T2 to T4
    ''' take St from the ratio of UnitsControl5 to UnitsControl4. ITA03 uses fixed St values and
    ''' keeps both controls disabled.
    ''' </summary>
    Public Sub UpdateTopographicCondition()

        ' Topographic factor computed by the chosen branch and then copied to the regulation's St
        ' property.
        Dim St As Single

        ' An ITA05 regulation is skipped entirely, as is any type not listed below: no text, St or
        ' limit state changes. The calling handler still sets Modified and redraws.
        If Not (bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA05) Then
            If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA03 Then '(v0.8)
                ' The ITA03 branch never reads St from the units controls, so they are disabled
                ' whatever the selection.
                UnitsControl4.Enabled = False
                UnitsControl5.Enabled = False
                ' The topographic choice is applied only when Importance exceeds 1. Otherwise St
                ' is forced to 1, and TopographicCondition and TextBox29 keep their earlier
                ' values.
                If DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).Importance > 1 Then
                    Select Case ComboBox13.SelectedIndex
                        Case 0
                            TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg105")
                            St = 1
                            ' FormatStd formats the Single for display, and Trim removes
                            ' surrounding spaces from its result.
                            TextBox28.Text = Trim(UtilBase.FormatStd(St))
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).TopographicCondition = RegulationITA03.TopographicConditionType.T1
                        Case 1
                            TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg106")
                            St = 1.2
                            TextBox28.Text = Trim(UtilBase.FormatStd(St))
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).TopographicCondition = RegulationITA03.TopographicConditionType.T2
                        Case 2
                            TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg107")
                            St = 1.2
                            TextBox28.Text = Trim(UtilBase.FormatStd(St))
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).TopographicCondition = RegulationITA03.TopographicConditionType.T3
                        ' Index 2 stores T3 with St 1.2 and index 3 stores T4 with St 1.4.
                        Case 3
                            TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg108")
                            St = 1.4
                            TextBox28.Text = Trim(UtilBase.FormatStd(St))
                            DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).TopographicCondition = RegulationITA03.TopographicConditionType.T4
                    End Select
                    ' Stored once after the Select, so all four cases share a single write of St.
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).St = St

                    'Update
                    For Each lsd As LimitStateDefinition In DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions
                        ' UpdateS then UpdatePGA, each given the regulation object. Of all the
                        ' branches, only ITA03 also calls UpdatePGA.
                        lsd.UpdateS(bkRegulations.RegulationCollection(bkCurrentRegulation))
                        lsd.UpdatePGA(bkRegulations.RegulationCollection(bkCurrentRegulation))
                    Next
                Else
                    ' With Importance of 1 or less, St is reset to 1 whatever ComboBox13 shows,
                    ' and the limit states are refreshed the same way as above.
                    St = 1
                    TextBox28.Text = Trim(UtilBase.FormatStd(St))
                    DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).St = St

                    'Update
                    For Each lsd As LimitStateDefinition In DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions
                        lsd.UpdateS(bkRegulations.RegulationCollection(bkCurrentRegulation))
                        lsd.UpdatePGA(bkRegulations.RegulationCollection(bkCurrentRegulation))
                    Next
                End If
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
                ' The ITA08 and ITA18 branches match apart from the cast type and enum, and both
                ' use descriptions Msg109 to Msg112.
                Select Case ComboBox13.SelectedIndex
                    Case 0
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg109")
                        ' T1 zeroes and disables both units controls. A later switch to T2, T3 or
                        ' T4 then finds UnitsControl4 below 3000 and raises it to 3000.
                        UnitsControl4.Assign(0, True, 6)
                        UnitsControl5.Assign(0, True, 6)
                        UnitsControl4.Enabled = False
                        UnitsControl5.Enabled = False

                        ' Only the T1 case changes SplitContainer10; the T2 to T4 cases leave
                        ' Panel2's collapsed state as it is.
                        Me.SplitContainer10.Panel2Collapsed = True

                        St = 1
                        ' Literal "1" rather than FormatStd, matching St = 1.
                        TextBox28.Text = "1"
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T1
                    Case 1
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg110")
                        ' The controls are re-enabled, and UnitsControl4 raised to 3000, only when
                        ' coming from the disabled state. When they are already enabled, the
                        ' user's values are kept even if UnitsControl4 is below 3000.
                        If UnitsControl4.Enabled = False Then
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If

                        If UnitsControl4.GetValue(0) <> 0 Then
                            ' Division binds before the multiplication, so St = 1 + (UnitsControl5
                            ' / UnitsControl4) * 0.2. Example: 600 over 3000 is 0.2, giving St = 1
                            ' + 0.2 * 0.2 = 1.04.
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                        Else
                            ' Reached when UnitsControl4 reads 0 while enabled. St falls back to 1
                            ' instead of dividing by zero.
                            St = 1
                        End If
                        TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T2
                    Case 2
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg111")
                        If UnitsControl4.Enabled = False Then
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If

                        ' T3 uses the same 0.2 coefficient as T2; only the stored condition and
                        ' the description differ.
                        If UnitsControl4.GetValue(0) <> 0 Then
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                        Else
                            St = 1
                        End If
                        TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T3
                    Case 3
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg112")
                        If UnitsControl4.Enabled = False Then
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If

                        If UnitsControl4.GetValue(0) <> 0 Then
                            ' T4 doubles the coefficient to 0.4. With 600 over 3000, St = 1 + 0.2
                            ' * 0.4 = 1.08.
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.4
                        Else
                            St = 1
                        End If
                        ' Unlike T2 and T3, TextBox28 is refreshed only when UnitsControl4 is
                        ' non-zero. With a zero denominator it keeps its previous text while St is
                        ' stored as 1.
                        If UnitsControl4.GetValue(0) <> 0 Then TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TopographicCondition = RegulationITA08.TopographicConditionType.T4
                End Select
                ' Stored once for all cases after the Select.
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).St = St

                'Update
                For Each lsd As LimitStateDefinition In DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions
                    ' Only UpdateS is called for ITA08 limit states, with the regulation object as
                    ' argument.
                    lsd.UpdateS(bkRegulations.RegulationCollection(bkCurrentRegulation))
                Next

            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                ' Same mapping, 3000 default and 0.2 and 0.4 coefficients as ITA08, written to
                ' RegulationITA18 instead.
                Select Case ComboBox13.SelectedIndex
                    Case 0
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg109")
                        UnitsControl4.Assign(0, True, 6)
                        UnitsControl5.Assign(0, True, 6)
                        UnitsControl4.Enabled = False
                        UnitsControl5.Enabled = False

                        ' As for ITA08, T1 collapses Panel2 of SplitContainer10 and the other
                        ' cases leave it unchanged.
                        Me.SplitContainer10.Panel2Collapsed = True

                        St = 1
                        TextBox28.Text = "1"
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T1
                    Case 1
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg110")
                        If UnitsControl4.Enabled = False Then
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If

                        If UnitsControl4.GetValue(0) <> 0 Then
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                        Else
                            St = 1
                        End If
                        TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T2
                    Case 2
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg111")
                        If UnitsControl4.Enabled = False Then
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If

                        If UnitsControl4.GetValue(0) <> 0 Then
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                        Else
                            St = 1
                        End If
                        TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T3
                    Case 3
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg112")
                        If UnitsControl4.Enabled = False Then
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If

                        If UnitsControl4.GetValue(0) <> 0 Then
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.4
                        Else
                            St = 1
                        End If
                        ' As in the ITA08 branch, a zero UnitsControl4 leaves TextBox28 with its
                        ' old text for T4.
                        If UnitsControl4.GetValue(0) <> 0 Then TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TopographicCondition = RegulationITA18.TopographicConditionType.T4
                End Select
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).St = St

                'Update
                For Each lsd As LimitStateDefinition In DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions
                    ' Only S is refreshed for ITA18 limit states; UpdatePGA is not called.
                    lsd.UpdateS(bkRegulations.RegulationCollection(bkCurrentRegulation))
                Next

            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
                ' EU uses the ITA08 formulas with its own descriptions, Msg113 to Msg116.
                Select Case ComboBox13.SelectedIndex
                    Case 0
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg113")
                        ' Only UnitsControl4 is zeroed on T1; UnitsControl5 keeps its value, and
                        ' SplitContainer10 is not touched in this branch.
                        UnitsControl4.Assign(0, True, 6)   '(v0.8)
                        UnitsControl4.Enabled = False
                        UnitsControl5.Enabled = False
                        St = 1
                        TextBox28.Text = "1"
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).TopographicCondition = RegulationEU.TopographicConditionType.T1
                    Case 1
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg114")
                        If UnitsControl4.Enabled = False Then   '(v0.8)
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If
                        If UnitsControl4.GetValue(0) <> 0 Then
                            ' Example after a switch from T1: UnitsControl4 was reset to 3000, and
                            ' with UnitsControl5 at 0, St = 1 + 0 / 3000 * 0.2 = 1.
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                        Else
                            St = 1
                        End If
                        TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).TopographicCondition = RegulationEU.TopographicConditionType.T2
                    Case 2
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg115")
                        If UnitsControl4.Enabled = False Then   '(v0.8)
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If
                        If UnitsControl4.GetValue(0) <> 0 Then
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.2
                        Else
                            St = 1
                        End If
                        TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).TopographicCondition = RegulationEU.TopographicConditionType.T3
                    Case 3
                        TextBox29.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg116")
                        If UnitsControl4.Enabled = False Then   '(v0.8)
                            If UnitsControl4.GetValue(0) < 3000 Then
                                UnitsControl4.Assign(3000, True, 6)
                            End If
                            UnitsControl4.Enabled = True
                            UnitsControl5.Enabled = True
                        End If
                        If UnitsControl4.GetValue(0) <> 0 Then
                            ' With UnitsControl5 at 1500 and UnitsControl4 at 3000, St = 1 + 0.5 *
                            ' 0.4 = 1.2.
                            St = 1 + UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0) * 0.4
                        Else
                            St = 1
                        End If
                        If UnitsControl4.GetValue(0) <> 0 Then TextBox28.Text = Trim(UtilBase.FormatStd(St))
                        DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).TopographicCondition = RegulationEU.TopographicConditionType.T4
                End Select
                DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).St = St

                'Update
                For Each lsd As LimitStateDefinition In DirectCast(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).LimitStateDefinitions
                    ' The EU regulation already holds the new St here, and each limit state's
                    ' UpdateS receives that regulation.
                    lsd.UpdateS(bkRegulations.RegulationCollection(bkCurrentRegulation))
                Next
            End If
        End If

    End Sub

End Class
