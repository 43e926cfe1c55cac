' Fills the model-settings form from the current EU regulation and draws the response spectra for
' whichever regulation is selected. PrepareFormForRegulationEU takes the RegulationEU at
' bkCurrentRegulation from bkRegulations, rebuilds the combo lists and writes regulation values
' into controls while the SuspendChanged, SuspendTextChanged and SuspendCoordinateEvents flags are
' raised. If ValidatePanel passes, it then calls PrepareSpectrumGraph. That method refreshes the
' regulation's derived data according to its type, fills five fixed rows of limit-state labels
' from LSC, and plots one series per limit state that is considered. It stores each plotted curve
' in the limit state's DemandeSpectrumData and restores Modified to its value on entry.
Imports BaseLyr.UtilBase
Imports ReportBase
Imports BaseLyr.cGraph
Imports lang3dm

Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The entry at bkCurrentRegulation is assigned straight to a RegulationEU variable, so it must
    ''' be an EU regulation or the conversion fails at run time. The method reads the form's model
    ''' field rather than m, and ends with Modified cleared so the freshly filled form counts as
    ''' unchanged.
    ''' </summary>
    Public Sub PrepareFormForRegulationEU(ByVal m As Model)
        Dim rg As RegulationEU = bkRegulations.RegulationCollection(bkCurrentRegulation)
        ' The flag is set again before the soil block and cleared only after the S, TB, TC and TD
        ' boxes are filled, so it stays raised through the whole first half of the setup.
        SuspendCoordinateEvents = True
        ComboBoxMuraturaNTC18.Visible = False
        Panel4.Visible = True

        SplitContainer3.Panel1Collapsed = True
        SplitContainer4.Panel2Collapsed = True
        SplitContainer5.Panel2Collapsed = True
        SplitContainer10.Panel2Collapsed = True

        GroupBox1.Visible = True

        ' The enum value is used directly as the list index, so ConsequencesClass values must
        ' start at 0 and follow the item order of ComboBox1.
        ComboBox1.SelectedIndex = rg.ConsequencesClass
        ' dummy is read back after the call, so SetKFI is expected to fill it through its second
        ' argument; TextBox9 gets the return value and TextBox7 gets the second output.
        Dim dummy As String
        TextBox9.Text = SetKFI(ComboBox1.SelectedIndex, dummy)
        TextBox7.Text = dummy
        TabPageSito.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg025")
        SplitContainer8.Panel1Collapsed = True
        Label38.Visible = True
        CB_NADSelect.Visible = True
        CB_NADSelect.Enabled = True

        CB_NADSelect.Items.Clear()
        CB_NADSelect.Items.Add(RegulationEU.GetCountry(RegulationEU.CountryEnum.EU))
        CB_NADSelect.Items.Add(RegulationEU.GetCountry(RegulationEU.CountryEnum.PT))

        ' Held raised until both the NAD and the code combo have their indices, and cleared again
        ' before the text boxes are filled.
        SuspendChanged = True
        CB_NADSelect.SelectedIndex = rg.Country
        ' SpectrumType counts from 1 while the combo counts from 0; for example, type 2 selects
        ' index 1.
        CB_SelectSpectrumType.SelectedIndex = rg.SpectrumType - 1
        ' Spectrum type 2 shows Map2 when the NAD provides one and otherwise falls back to Map1.
        ' Every other type shows Map1.
        If rg.SpectrumType = 2 Then
            If Not rg.NAD.Map2 Is Nothing Then
                PictureBox2.Image = rg.NAD.Map2
            Else
                PictureBox2.Image = rg.NAD.Map1
            End If
        Else
            PictureBox2.Image = rg.NAD.Map1
        End If
        PictureBox3.Visible = True
        PictureBox3.Image = rg.NAD.ImportanceFactorTab
        PictureBox_Flag.Image = rg.NAD.Flag
        If CB_SelectSpectrumType.SelectedIndex = 0 Then
            Label115.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg130") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg131")

        Else
            Label115.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg132") & Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg133")
        End If

        ' The code list is rebuilt from every regulation in bkRegulations in collection order,
        ' which is what lets bkCurrentRegulation serve as the selected index.
        CB_CodeSelect.Items.Clear()
        For Each rg2 As Regulation In bkRegulations
            CB_CodeSelect.Items.Add(rg2.GetName)
        Next
        CB_CodeSelect.SelectedIndex = bkCurrentRegulation
        SuspendChanged = False

        ToolStripButton10.Enabled = CB_NADSelect.SelectedItem.ToString.Contains("Custom")

        ' Stays raised until the end of the method, covering every text box written below.
        SuspendTextChanged = True
        TextBox_NC.Text = FormatStd(rg.ag_NC)
        TextBox_SD.Text = FormatStd(rg.ag_SD)
        TextBox_DL.Text = FormatStd(rg.ag_DL)



        ' Four Roman-numeral classes plus a localized fifth entry. The Select below maps class V
        ' to that fifth position, index 4.
        ComboBox10.Items.Clear()
        ComboBox10.Items.Add("I")
        ComboBox10.Items.Add("II")
        ComboBox10.Items.Add("III")
        ComboBox10.Items.Add("IV")
        ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg026"))
        Label175.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg027")
        Label48.Visible = False
        RichLabel3.RichText = "@gç_I§ ="
        UnitsControl1.SetReadOnly(True)

        Select Case rg.ImportanceFactor
            Case RegulationEU.ImportanceFactorType.I
                ComboBox10.SelectedIndex = 0
            Case RegulationEU.ImportanceFactorType.II
                ComboBox10.SelectedIndex = 1
            Case RegulationEU.ImportanceFactorType.III
                ComboBox10.SelectedIndex = 2
            Case RegulationEU.ImportanceFactorType.IV
                ComboBox10.SelectedIndex = 3
            Case RegulationEU.ImportanceFactorType.V
                ComboBox10.SelectedIndex = 4
        End Select


        SuspendCoordinateEvents = True

        ' Soil classes in fixed order. Indices 5 and 6 (S1 and S2) are tested in
        ' PrepareSpectrumGraph to switch the table to the values typed into TextBox20, 26, 27 and
        ' 31.
        ComboBox14.Items.Clear()
        ComboBox14.Items.Add("A")
        ComboBox14.Items.Add("B")
        ComboBox14.Items.Add("C")
        ComboBox14.Items.Add("D")
        ComboBox14.Items.Add("E")
        ComboBox14.Items.Add("S1")
        ComboBox14.Items.Add("S2")


        ' The boxes are read from the first limit-state definition, so the collection must hold at
        ' least one entry. For S1 and S2 soils these same texts are later copied into every row of
        ' the spectrum table.
        TextBox20.Text = Trim(FormatStd(rg.LimitStateDefinitions.LimitStateDefinitionCollection(0).S))
        TextBox26.Text = Trim(FormatStd(rg.LimitStateDefinitions.LimitStateDefinitionCollection(0).TB))
        TextBox27.Text = Trim(FormatStd(rg.LimitStateDefinitions.LimitStateDefinitionCollection(0).TC))
        TextBox31.Text = Trim(FormatStd(rg.LimitStateDefinitions.LimitStateDefinitionCollection(0).TD))

        SuspendCoordinateEvents = False




        ' Each enum member maps to a fixed list position. A value not listed leaves the combo's
        ' previous selection in place.
        Select Case rg.Construction
            Case RegulationEU.ConstructionType.OpereProvvisorie
                ComboBox6.SelectedIndex = 0
            Case RegulationEU.ConstructionType.OpereOrdinarie
                ComboBox6.SelectedIndex = 1
            Case RegulationEU.ConstructionType.GrandiOpere
                ComboBox6.SelectedIndex = 2
        End Select

        Select Case rg.UseClass
            Case RegulationEU.UseClassType.I
                ComboBox7.SelectedIndex = 0
            Case RegulationEU.UseClassType.II
                ComboBox7.SelectedIndex = 1
            Case RegulationEU.UseClassType.III
                ComboBox7.SelectedIndex = 2
            Case RegulationEU.UseClassType.IV
                ComboBox7.SelectedIndex = 3
        End Select

        Select Case rg.Soil
            Case RegulationEU.SoilType.A
                ComboBox14.SelectedIndex = 0
            Case RegulationEU.SoilType.B
                ComboBox14.SelectedIndex = 1
            Case RegulationEU.SoilType.C
                ComboBox14.SelectedIndex = 2
            Case RegulationEU.SoilType.D
                ComboBox14.SelectedIndex = 3
            Case RegulationEU.SoilType.E
                ComboBox14.SelectedIndex = 4
            Case RegulationEU.SoilType.S1
                ComboBox14.SelectedIndex = 5
            Case RegulationEU.SoilType.S2
                ComboBox14.SelectedIndex = 6
        End Select

        ' T1 leaves the two height controls untouched. T2 to T4 load rg.H and rg.H_opera before
        ' the index changes, so the values are in place when UpdateTopographicCondition runs after
        ' the Select.
        ComboBox13.Enabled = True
        ComboBox13.Items.Clear()
        ComboBox13.Items.Add("T1")
        ComboBox13.Items.Add("T2")
        ComboBox13.Items.Add("T3")
        ComboBox13.Items.Add("T4")
        Select Case rg.TopographicCondition
            Case RegulationEU.TopographicConditionType.T1
                ComboBox13.SelectedIndex = 0
            Case RegulationEU.TopographicConditionType.T2
                UnitsControl4.Assign(rg.H, True)
                UnitsControl5.Assign(rg.H_opera, True)
                ComboBox13.SelectedIndex = 1
            Case RegulationEU.TopographicConditionType.T3
                UnitsControl4.Assign(rg.H, True)
                UnitsControl5.Assign(rg.H_opera, True)
                ComboBox13.SelectedIndex = 2
            Case RegulationEU.TopographicConditionType.T4
                UnitsControl4.Assign(rg.H, True)
                UnitsControl5.Assign(rg.H_opera, True)
                ComboBox13.SelectedIndex = 3
        End Select

        UpdateTopographicCondition()

        Label39.Text = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg029")

        UnitsControl6.Assign(rg.csi, True, 6)

        ' eta is recomputed on the regulation first, so TextBox35 shows the value after
        ' recomputation rather than the stored one.
        rg.Updateeta()
        TextBox35.Text = FormatStd(rg.eta)



        ' The EU regulation receives Nothing as location data. It is refreshed here, before
        ' validation, so the graph below is drawn from current limit-state values.
        rg.UpdateLocationSetting(Nothing, bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)


        ' If validation fails, the graph is reset instead of being left showing curves from an
        ' earlier state.
        If ValidatePanel(True) Then
            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If


        ' Unchecking matters in PrepareSpectrumGraph, where an unchecked CheckBox1 lets the
        ' Italian regulations refresh their location settings.
        CheckBox1.Checked = False
        CheckBox1.Visible = False

        TextBox6.Visible = False
        Modified = False

        ' These model options are set on every run of the EU setup, whatever their previous
        ' values.
        model.OnShearRupture = True
        model.OnFlexuralRupture = True

        model.OffControlForEC = True

        agr_TB.Text = FormatStd(rg.NAD.ag_r)
        ' The amplifier box is editable only when amplification is on. When it is off, the NAD's
        ' agrAmplifier is overwritten with 1.0, so the box shows 1 and the stored factor changes
        ' with it.
        amplifier_agr_CB.Checked = rg.NAD.IsPGAAmplified
        amplifier_agr_TB.Enabled = amplifier_agr_CB.Checked
        If amplifier_agr_CB.Checked = False Then rg.NAD.agrAmplifier = 1.0
        amplifier_agr_TB.Text = FormatStd(rg.NAD.agrAmplifier)


        ' The Portugal area selector is shown only for PT and is editable only for spectrum type
        ' 2, but its index is set from PortugalArea in every case.
        ComboBox4.Visible = rg.Country = RegulationEU.CountryEnum.PT
        ComboBox4.Enabled = rg.SpectrumType = 2

        ComboBox4.SelectedIndex = rg.NAD.PortugalArea


        ' The NAD fills the importance-factor control, then the limit-state return periods, then
        ' the ag descriptions for the DL, SD and NC labels, each from the same regulation.
        rg.NAD.SetImportanceFactor(rg, UnitsControl1)

        rg.NAD.SetLSD_Tr(rg)

        rg.NAD.SetAgDescription(LabelDesc_DL, LabelDesc_SD, LabelDesc_NC, rg)


        ' The combo is emptied first so PopulateZones starts from an empty list. SetZones then
        ' picks the zone and writes agr_TB, so it must follow PopulateZones.
        ComboBox5.Items.Clear()
        rg.NAD.PopulateZones(rg, ComboBox5)
        rg.NAD.SetZones(rg, ComboBox5, agr_TB)


        ' The three ag boxes are editable only for the EU country, while Panel18 is enabled only
        ' for other countries, the opposite condition.
        TextBox_SD.ReadOnly = rg.Country <> RegulationEU.CountryEnum.EU
        TextBox_DL.ReadOnly = rg.Country <> RegulationEU.CountryEnum.EU
        TextBox_NC.ReadOnly = rg.Country <> RegulationEU.CountryEnum.EU


        Me.Panel18.Enabled = rg.Country <> RegulationEU.CountryEnum.EU



        ToolStrip5.Visible = model.UserInfo.OneOfUs()
        ' Cleared last, after every text box in the method has been written.
        SuspendTextChanged = False


    End Sub
    ''' <summary>
    ''' Works for any regulation type, not only EU. Modified is saved on entry and restored at the
    ''' end, so refreshing and redrawing never leave the form's modified state changed. Nothing
    ''' happens when bkRegulations is Nothing.
    ''' </summary>
    Public Sub PrepareSpectrumGraph(ByVal m As Model, ByVal bkExistingBuilding As Boolean)


        Dim bk_SL_calc = Modified

        model = m
        Dim cnt As Integer = 0
        Dim h As Integer

        Dim v1, v2, v3, v4, v5, v6, v7, v8, v9, v10, v11, v12 As Label

        If Not bkRegulations Is Nothing Then

            ' ITA08 and ITA18 refresh in the order Tr, location (skipped when CheckBox1 is
            ' checked), Cc, Ss, S, then take their limit states. ITA08 always passes True as the
            ' last location argument, whereas ITA18 passes bkExistingBuilding.
            Select Case bkRegulations.RegulationCollection(bkCurrentRegulation).Type
                Case Regulation.RegulationType.ITA08
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateTr()
                    If CheckBox1.Checked = False Then
                        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked, bkBuildingStructure, True)
                    End If
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateCc()
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateSs()
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateS()
                    LSC = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions


                Case Regulation.RegulationType.ITA18
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateTr()
                    If CheckBox1.Checked = False Then
                        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
                    End If
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateCc()
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateSs()
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateS()
                    LSC = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions


                Case Regulation.RegulationType.ITA05
                    LSC = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).LimitStateDefinitions
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).SetDesignSpectrumData()

                Case Regulation.RegulationType.ITA03
                    LSC = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).LimitStateDefinitions
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).SetDesignSpectrumData()

                Case Regulation.RegulationType.EU
                    ' With no NAD selected, both the EU refresh and the reassignment of LSC are
                    ' skipped.
                    If CB_NADSelect.SelectedIndex > -1 Then
                        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).UpdateLocationSetting(Nothing, bkLimitStatesLocked, bkBuildingStructure, bkExistingBuilding)
                        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD.UpdateSpectrumParameters(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU))
                        LSC = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).LimitStateDefinitions
                    End If

            End Select


            ' The table has five fixed rows of twelve labels each. cnt picks the row, and v1 to
            ' v12 are pointed at that row's labels before it is filled.
            cnt = 0
            Do

                Select Case cnt
                    Case 0
                        v1 = SL1
                        v2 = P_SL1
                        v3 = Tr_SL1
                        v4 = Pga_SL1
                        v5 = Fo_SL1
                        v6 = T_SL1
                        v7 = Eta_SL1
                        v8 = S_SL1
                        v9 = Tb_SL1
                        v10 = Tc_SL1
                        v11 = Td_SL1
                        v12 = Label184
                    Case 1
                        v1 = SL2
                        v2 = P_SL2
                        v3 = Tr_SL2
                        v4 = Pga_SL2
                        v5 = Fo_SL2
                        v6 = T_SL2
                        v7 = Eta_SL2
                        v8 = S_SL2
                        v9 = Tb_SL2
                        v10 = Tc_SL2
                        v11 = Td_SL2
                        v12 = Label185
                    Case 2
                        v1 = SL3
                        v2 = P_SL3
                        v3 = Tr_SL3
                        v4 = Pga_SL3
                        v5 = Fo_SL3
                        v6 = T_SL3
                        v7 = Eta_SL3
                        v8 = S_SL3
                        v9 = Tb_SL3
                        v10 = Tc_SL3
                        v11 = Td_SL3
                        v12 = Label186
                    Case 3
                        v1 = SL4
                        v2 = P_SL4
                        v3 = Tr_SL4
                        v4 = Pga_SL4
                        v5 = Fo_SL4
                        v6 = T_SL4
                        v7 = Eta_SL4
                        v8 = S_SL4
                        v9 = Tb_SL4
                        v10 = Tc_SL4
                        v11 = Td_SL4
                        v12 = Label187
                    Case 4
                        v1 = SL5
                        v2 = P_SL5
                        v3 = Tr_SL5
                        v4 = Pga_SL5
                        v5 = Fo_SL5
                        v6 = T_SL5
                        v7 = Eta_SL5
                        v8 = S_SL5
                        v9 = Tb_SL5
                        v10 = Tc_SL5
                        v11 = Td_SL5
                        v12 = Label188
                End Select

                ' Rows beyond the number of limit states are blanked and hidden. For example, with
                ' three definitions, rows 3 and 4 are cleared.
                If cnt < LSC.Count Then

                    v1.Visible = True
                    v1.Text = LSC(cnt).Name
                    ' An enabled state gets the locked or custom icon, and its texts turn red when
                    ' it uses spectrum data, black otherwise. A disabled state keeps a black name
                    ' but grey values.
                    If LSC(cnt).Enabled Then

                        If bkLimitStatesLocked Then
                            v1.Image = My.Resources.sm_limitstate
                        Else
                            v1.Image = My.Resources.sm_limitstate_custom
                        End If
                        Dim lscColor As Color = Drawing.Color.Black
                        If LSC(cnt).UseSpectrumData(Regulation.RegulationType.baseclass) Then lscColor = Drawing.Color.Red
                        v1.ForeColor = lscColor
                        v2.ForeColor = lscColor
                        v3.ForeColor = lscColor
                        v4.ForeColor = lscColor
                        v5.ForeColor = lscColor
                        v6.ForeColor = lscColor
                        v7.ForeColor = lscColor
                        v8.ForeColor = lscColor
                        v9.ForeColor = lscColor
                        v10.ForeColor = lscColor
                        v11.ForeColor = lscColor
                    Else
                        v1.Image = My.Resources.sm_limitstate_no
                        v1.ForeColor = System.Drawing.Color.Black
                        v2.ForeColor = System.Drawing.Color.Gray
                        v3.ForeColor = System.Drawing.Color.Gray
                        v4.ForeColor = System.Drawing.Color.Gray
                        v5.ForeColor = System.Drawing.Color.Gray
                        v6.ForeColor = System.Drawing.Color.Gray
                        v7.ForeColor = System.Drawing.Color.Gray
                        v8.ForeColor = System.Drawing.Color.Gray
                        v9.ForeColor = System.Drawing.Color.Gray
                        v10.ForeColor = System.Drawing.Color.Gray
                        v11.ForeColor = System.Drawing.Color.Gray

                    End If

                    ' The marker label appears only on the row whose definition is the very object
                    ' returned by GetHigherOrderAmongstAll; Is compares references, not values.
                    Dim HigherLSC As LimitStateDefinition = bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateDefinitions.GetHigherOrderAmongstAll

                    If LSC(cnt) Is HigherLSC Then
                        v12.Visible = True
                    Else
                        v12.Visible = False
                    End If


                    ' Rows using spectrum data show eta as "1" and repeat TC in the T column.
                    If LSC(cnt).UseSpectrumData(Regulation.RegulationType.baseclass) Then
                        v2.Text = LSC(cnt).P
                        v3.Text = Trim(FormatStd(Int(LSC(cnt).Tr)))
                        v4.Text = FormatStd(LSC(cnt).ag, 3)
                        v5.Text = FormatStd(LSC(cnt).F0, -3)
                        v6.Text = FormatStd(LSC(cnt).TC, 3)
                        v7.Text = "1"
                        v8.Text = FormatStd(LSC(cnt).S, 3)
                        v9.Text = FormatStd(LSC(cnt).TB, 3)
                        v10.Text = FormatStd(LSC(cnt).TC, 3)
                        v11.Text = FormatStd(LSC(cnt).TD, 3)

                    Else
                        v2.Text = LSC(cnt).P
                        v3.Text = Trim(FormatStd(Int(LSC(cnt).Tr)))
                        v4.Text = FormatStd(LSC(cnt).ag, 3)
                        ' Only ITA08 and ITA18 supply F0 and T_c. Other types show a fixed "2.5"
                        ' and "-".
                        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 _
                        Or bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                            v5.Text = FormatStd(LSC(cnt).F0, -3)
                            v6.Text = FormatStd(LSC(cnt).T_c, 3)
                        Else
                            v5.Text = "2.5"
                            v6.Text = "-"
                        End If
                        ' eta is taken from the regulation itself after a cast to its concrete
                        ' type, so every row shows the same eta.
                        Select Case bkRegulations.RegulationCollection(bkCurrentRegulation).Type
                            Case Regulation.RegulationType.ITA03
                                v7.Text = FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA03).eta, 3)
                            Case Regulation.RegulationType.ITA05
                                v7.Text = FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA05).eta, 3)
                            Case Regulation.RegulationType.ITA08
                                v7.Text = FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).eta, 3)
                            Case Regulation.RegulationType.ITA18
                                v7.Text = FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).eta, 3)
                            Case Regulation.RegulationType.EU
                                v7.Text = FormatStd(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).eta, 3)
                        End Select

                        v8.Text = FormatStd(LSC(cnt).S, 3)
                        v9.Text = FormatStd(LSC(cnt).TB, 3)
                        v10.Text = FormatStd(LSC(cnt).TC, 3)
                        v11.Text = FormatStd(LSC(cnt).TD, 3)

                        ' For S1 and S2 soils, the form's text boxes override each state's S, TB,
                        ' TC and TD, so all rows show the same four values.
                        If ComboBox14.SelectedIndex = 5 Or ComboBox14.SelectedIndex = 6 Then 'soiltype: S1 or S2
                            v8.Text = TextBox20.Text
                            v9.Text = TextBox26.Text
                            v10.Text = TextBox27.Text
                            v11.Text = TextBox31.Text
                        End If
                    End If
                Else
                    v1.Text = ""
                    v1.Visible = False
                    v2.Text = ""
                    v3.Text = ""
                    v4.Text = ""
                    v5.Text = ""
                    v6.Text = ""
                    v7.Text = ""
                    v8.Text = ""
                    v9.Text = ""
                    v10.Text = ""
                    v11.Text = ""
                    v12.Visible = False
                End If

                cnt += 1
            Loop While cnt < 5

            ' cnt is reused here as the index of the next graph series.
            cnt = 0

            CGraph1.Prepare(model, Color.White, "T (s)", "Se (g)", False, True)

            ' Only the Italian types set a title. EU keeps whatever title Prepare leaves.
            If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA03 Then
                CGraph1.Area.Title = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg031")
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA05 Then
                CGraph1.Area.Title = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg032")
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
                CGraph1.Area.Title = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg033")
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                CGraph1.Area.Title = Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg033")
            End If

            ' A series is added only for limit states the regulation considers, and cnt advances
            ' only then, so OutputPlotSeriesCollection(cnt) is always the series just added.
            ' DemandeSpectrumData is replaced with a fresh list of (T, Se) points on every draw,
            ' and its Y values are copied into the graph.
            For Each lim As LimitStateDefinition In LSC
                If bkRegulations.RegulationCollection(bkCurrentRegulation).LimitStateToBeConsidered(lim) Then
                    CGraph1.Add(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg034") & lim.Name, cnt, 101, "", lim.UseSpectrumData(Regulation.RegulationType.baseclass))
                    Dim SDT = bkRegulations.RegulationCollection(bkCurrentRegulation).SpectralDataTime(lim)
                    lim.DemandeSpectrumData = New List(Of PointF)
                    For h = 0 To SDT.Count - 1
                        lim.DemandeSpectrumData.Add(New PointF(SDT(h), bkRegulations.RegulationCollection(bkCurrentRegulation).SpectralValue(SDT(h), lim, False)))
                        CGraph1.Series.OutputPlotSeriesCollection(cnt).XData.Add(SDT(h))
                        CGraph1.Series.OutputPlotSeriesCollection(cnt).YData.Add(lim.DemandeSpectrumData(h).Y)
                    Next
                    cnt += 1
                End If
            Next
            ' Scaling and the legend follow the loop so they cover every series added.
            CGraph1.ScaleFit()
            CGraph1.AddLegend()
            Modified = bk_SL_calc
        End If



    End Sub


End Class
