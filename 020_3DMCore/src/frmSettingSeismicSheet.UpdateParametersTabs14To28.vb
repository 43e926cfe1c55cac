' Fills the seismic-sheet settings tabs with either the sheet's own stored values or defaults
' taken from the current model. Each method takes a customize flag. When it is True, values are
' copied from ss and the related controls are enabled for editing. When it is False, values come
' from the current regulation (ITA08 or ITA18) or from the model's materials and knowledge level,
' and the controls are disabled. The grid-filling methods clear data2first, data3first or
' data4first once their grid holds data, and UpdateParametersTab26_28 only picks the
' regulation-specific routine to call.
Imports BaseLyr.UtilBase

Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Option button for the flat roof case (RoofEnum.Piana); UpdateParametersTab14_18 checks it
    ''' when the sheet stores that roof type.
    ''' </summary>
    Friend WithEvents RadioButton42 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Fills DataGridView6 with four parameters per limit state: columns 1 to 4 are SLO, SLD, SLV
    ''' and SLC, and rows 0 to 3 are ag, Fo, T_c and T_d. With customize, values come from the sheet
    ''' and the roof option is restored too; otherwise they come from the current regulation's
    ''' LimitStateDefinitions and the roof selection is left as it was.
    ''' </summary>
    Private Sub UpdateParametersTab14_18(ByVal customize As Boolean)
        ' The grid is editable only in customize mode, so in default mode the regulation-derived
        ' values can be seen but not overridden.
        DataGridView6.Enabled = customize
        If customize Then
            ' Sheet values are written as they are, while the default branch passes every number
            ' through FormatStd first.
            DataGridView6(1, 0).Value = ss.SLO.ag
            DataGridView6(2, 0).Value = ss.SLD.ag
            DataGridView6(3, 0).Value = ss.SLV.ag
            DataGridView6(4, 0).Value = ss.SLC.ag
            DataGridView6(1, 1).Value = ss.SLO.Fo
            DataGridView6(2, 1).Value = ss.SLD.Fo
            DataGridView6(3, 1).Value = ss.SLV.Fo
            DataGridView6(4, 1).Value = ss.SLC.Fo
            DataGridView6(1, 2).Value = ss.SLO.T_c
            DataGridView6(2, 2).Value = ss.SLD.T_c
            DataGridView6(3, 2).Value = ss.SLV.T_c
            DataGridView6(4, 2).Value = ss.SLC.T_c
            DataGridView6(1, 3).Value = ss.SLO.T_d
            DataGridView6(2, 3).Value = ss.SLD.T_d
            DataGridView6(3, 3).Value = ss.SLV.T_d
            DataGridView6(4, 3).Value = ss.SLC.T_d
            ' Cleared in both branches once the grid has been written.
            data2first = False

            ' Each roof type maps to one option button; a value outside these six cases leaves the
            ' current selection unchanged.
            Select Case ss.Roof
                Case SeismicSheet.RoofEnum.SpingentePesante
                    RadioButton40.Checked = True
                Case SeismicSheet.RoofEnum.NonSpingentePesante
                    RadioButton39.Checked = True
                Case SeismicSheet.RoofEnum.SpingenteLeggera
                    RadioButton41.Checked = True
                Case SeismicSheet.RoofEnum.NonSpingenteLeggera
                    RadioButton126.Checked = True
                Case SeismicSheet.RoofEnum.Piana
                    RadioButton42.Checked = True
                Case SeismicSheet.RoofEnum.Altro
                    ' TextBox46 is enabled only for Altro; this method never disables it.
                    RadioButton29.Checked = True
                    TextBox46.Enabled = True
            End Select
        Else

            ' Each regulation type needs its own block because LimitStateDefinitions is reached
            ' through a cast to RegulationITA08 or RegulationITA18. With a regulation of another
            ' type no cell is written here, yet data2first is still cleared below.
            If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
                ' LimitStateDefinitions is indexed by the integer value of LimitStateType, so SLO,
                ' SLD, SLV and SLC each select their own definition, placed in columns 1, 2, 3 and
                ' 4 in that order.
                DataGridView6(1, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLO)).ag, -3, False, False)
                DataGridView6(2, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLD)).ag, -3, False, False)
                DataGridView6(3, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLV)).ag, -3, False, False)
                DataGridView6(4, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLC)).ag, -3, False, False)

                ' Row 1 reads F0 from the regulation but Fo from the sheet; both land in the same
                ' cells.
                DataGridView6(1, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLO)).F0, -3, False, False)
                DataGridView6(2, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLD)).F0, -3, False, False)
                DataGridView6(3, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLV)).F0, -3, False, False)
                DataGridView6(4, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLC)).F0, -3, False, False)

                DataGridView6(1, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLO)).T_c, -3, False, False)
                DataGridView6(2, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLD)).T_c, -3, False, False)
                DataGridView6(3, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLV)).T_c, -3, False, False)
                DataGridView6(4, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLC)).T_c, -3, False, False)

                DataGridView6(1, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLO)).TD, -3, False, False)
                DataGridView6(2, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLD)).TD, -3, False, False)
                DataGridView6(3, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLV)).TD, -3, False, False)
                DataGridView6(4, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLC)).TD, -3, False, False)
            End If
            ' A second If rather than ElseIf; since the regulation has a single Type, at most one
            ' of the two blocks writes the grid.
            If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                DataGridView6(1, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLO)).ag, -3, False, False)
                DataGridView6(2, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLD)).ag, -3, False, False)
                DataGridView6(3, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLV)).ag, -3, False, False)
                DataGridView6(4, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLC)).ag, -3, False, False)

                DataGridView6(1, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLO)).F0, -3, False, False)
                DataGridView6(2, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLD)).F0, -3, False, False)
                DataGridView6(3, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLV)).F0, -3, False, False)
                DataGridView6(4, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLC)).F0, -3, False, False)

                DataGridView6(1, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLO)).T_c, -3, False, False)
                DataGridView6(2, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLD)).T_c, -3, False, False)
                DataGridView6(3, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLV)).T_c, -3, False, False)
                DataGridView6(4, 2).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLC)).T_c, -3, False, False)

                DataGridView6(1, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLO)).TD, -3, False, False)
                DataGridView6(2, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLD)).TD, -3, False, False)
                DataGridView6(3, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLV)).TD, -3, False, False)
                DataGridView6(4, 3).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLC)).TD, -3, False, False)
            End If


            data2first = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the soil category combo, the St text box and DataGridView7, whose rows 0 and 1 hold Ss
    ''' and Tc and whose columns 1 to 4 are SLO, SLD, SLV and SLC.
    ''' </summary>
    Private Sub UpdateParametersTab19(ByVal customize As Boolean)
        DataGridView7.Enabled = customize
        If customize Then
            ComboBox4.SelectedItem = ss.SoilCategory
            TextBox62.Text = ss.St
            DataGridView7(1, 0).Value = ss.SLO.Ss
            DataGridView7(2, 0).Value = ss.SLD.Ss
            DataGridView7(3, 0).Value = ss.SLV.Ss
            DataGridView7(4, 0).Value = ss.SLC.Ss
            DataGridView7(1, 1).Value = ss.SLO.Tc
            DataGridView7(2, 1).Value = ss.SLD.Tc
            DataGridView7(3, 1).Value = ss.SLV.Tc
            DataGridView7(4, 1).Value = ss.SLC.Tc
            data3first = False
        Else
            ' The soil enum is turned into the letters "A" to "E" shown in ComboBox4; a soil value
            ' outside these five cases leaves the combo selection as it was.
            If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
                Select Case CType(model.Regulations(model.CurrentRegulation), RegulationITA08).Soil
                    Case RegulationITA08.SoilType.A
                        ComboBox4.SelectedItem = "A"
                    Case RegulationITA08.SoilType.B
                        ComboBox4.SelectedItem = "B"
                    Case RegulationITA08.SoilType.C
                        ComboBox4.SelectedItem = "C"
                    Case RegulationITA08.SoilType.D
                        ComboBox4.SelectedItem = "D"
                    Case RegulationITA08.SoilType.E
                        ComboBox4.SelectedItem = "E"
                End Select
                TextBox62.Text = CType(model.Regulations(model.CurrentRegulation), RegulationITA08).St
                ' Same column order and FormatStd call as DataGridView6 in
                ' UpdateParametersTab14_18.
                DataGridView7(1, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLO)).Ss, -3, False, False)
                DataGridView7(2, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLD)).Ss, -3, False, False)
                DataGridView7(3, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLV)).Ss, -3, False, False)
                DataGridView7(4, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLC)).Ss, -3, False, False)
                DataGridView7(1, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLO)).TC, -3, False, False)
                DataGridView7(2, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLD)).TC, -3, False, False)
                DataGridView7(3, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLV)).TC, -3, False, False)
                DataGridView7(4, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA08).LimitStateDefinitions(CInt(LimitStateType.SLC)).TC, -3, False, False)
                ' In default mode data3first is cleared only inside the regulation blocks, so with
                ' another regulation type it keeps its previous value.
                data3first = False
            End If
            If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                Select Case CType(model.Regulations(model.CurrentRegulation), RegulationITA18).Soil
                    Case RegulationITA18.SoilType.A
                        ComboBox4.SelectedItem = "A"
                    Case RegulationITA18.SoilType.B
                        ComboBox4.SelectedItem = "B"
                    Case RegulationITA18.SoilType.C
                        ComboBox4.SelectedItem = "C"
                    Case RegulationITA18.SoilType.D
                        ComboBox4.SelectedItem = "D"
                    Case RegulationITA18.SoilType.E
                        ComboBox4.SelectedItem = "E"
                End Select
                TextBox62.Text = CType(model.Regulations(model.CurrentRegulation), RegulationITA18).St
                DataGridView7(1, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLO)).Ss, -3, False, False)
                DataGridView7(2, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLD)).Ss, -3, False, False)
                DataGridView7(3, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLV)).Ss, -3, False, False)
                DataGridView7(4, 0).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLC)).Ss, -3, False, False)
                DataGridView7(1, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLO)).TC, -3, False, False)
                DataGridView7(2, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLD)).TC, -3, False, False)
                DataGridView7(3, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLV)).TC, -3, False, False)
                DataGridView7(4, 1).Value = FormatStd(CType(model.Regulations(model.CurrentRegulation), RegulationITA18).LimitStateDefinitions(CInt(LimitStateType.SLC)).TC, -3, False, False)
                data3first = False
            End If
        End If
        ' Enabling happens after the values are set and in both modes, so the combo and text box
        ' always follow the customize flag.
        ComboBox4.Enabled = customize
        TextBox62.Enabled = customize
    End Sub

    ''' <summary>
    ''' Selects the knowledge level option (LC1, LC2 or LC3) in GroupBox45, either from the sheet or
    ''' from the model default.
    ''' </summary>
    Private Sub UpdateParametersTab22(ByVal customize As Boolean)
        If customize Then
            Select Case ss.LC
                Case SeismicSheet.LCEnum.LC1
                    RadioButton75.Checked = True
                Case SeismicSheet.LCEnum.LC2
                    RadioButton72.Checked = True
                Case SeismicSheet.LCEnum.LC3
                    RadioButton76.Checked = True
            End Select
        Else
            ' The model stores the default level as a number; 1, 2 and 3 check the same buttons as
            ' LC1, LC2 and LC3, and any other number leaves the buttons unchanged.
            Select Case model.DefaultKnowledgeLevel
                Case 1
                    RadioButton75.Checked = True
                Case 2
                    RadioButton72.Checked = True
                Case 3
                    RadioButton76.Checked = True
            End Select
        End If
        ' The whole group is enabled or disabled at once instead of each button.
        GroupBox45.Enabled = customize
    End Sub

    ''' <summary>
    ''' Fills DataGridView2 with material properties and sets the analysis method. Columns 1 to 8
    ''' are foundation concrete, beam concrete, steel bars, steel sections, steel pins, two masonry
    ''' types and another material; rows 0 to 4 are fc, ft, tr, E and G.
    ''' </summary>
    Private Sub UpdateParametersTab23(ByVal customize As Boolean)
        DataGridView2.Enabled = customize
        GroupBox57.Enabled = customize
        If customize Then
            ' Rows 0 and 2 get no values for columns 3 to 5 here, so those cells keep whatever
            ' they already held.
            DataGridView2(1, 0).Value = ss.ClsFoundation_fc
            DataGridView2(2, 0).Value = ss.ClsBeam_fc
            DataGridView2(6, 0).Value = ss.Masonry1_fc
            DataGridView2(7, 0).Value = ss.Masonry2_fc
            DataGridView2(8, 0).Value = ss.OtherMaterial_fc

            DataGridView2(1, 1).Value = ss.ClsFoundation_ft
            DataGridView2(2, 1).Value = ss.ClsBeam_ft
            DataGridView2(3, 1).Value = ss.SteelBars_ft
            DataGridView2(4, 1).Value = ss.SteelSection_ft
            DataGridView2(5, 1).Value = ss.SteelPin_ft
            DataGridView2(6, 1).Value = ss.Masonry1_ft
            DataGridView2(7, 1).Value = ss.Masonry2_ft
            DataGridView2(8, 1).Value = ss.OtherMaterial_ft

            DataGridView2(1, 2).Value = ss.ClsFoundation_tr
            DataGridView2(2, 2).Value = ss.ClsBeam_tr
            DataGridView2(6, 2).Value = ss.Masonry1_tr
            DataGridView2(7, 2).Value = ss.Masonry2_tr
            DataGridView2(8, 2).Value = ss.OtherMaterial_tr

            DataGridView2(1, 3).Value = ss.ClsFoundation_E
            DataGridView2(2, 3).Value = ss.ClsBeam_E
            DataGridView2(3, 3).Value = ss.SteelBars_E
            DataGridView2(4, 3).Value = ss.SteelSection_E
            DataGridView2(5, 3).Value = ss.SteelPin_E
            DataGridView2(6, 3).Value = ss.Masonry1_E
            DataGridView2(7, 3).Value = ss.Masonry2_E
            DataGridView2(8, 3).Value = ss.OtherMaterial_E

            DataGridView2(1, 4).Value = ss.ClsFoundation_G
            DataGridView2(2, 4).Value = ss.ClsBeam_G
            DataGridView2(3, 4).Value = ss.SteelBars_G
            DataGridView2(4, 4).Value = ss.SteelSection_G
            DataGridView2(5, 4).Value = ss.SteelPin_G
            DataGridView2(6, 4).Value = ss.Masonry1_G
            DataGridView2(7, 4).Value = ss.Masonry2_G
            DataGridView2(8, 4).Value = ss.OtherMaterial_G

            data4first = False
            ' Analysis methods outside these four cases leave the option buttons unchanged.
            Select Case ss.AnalysisMethod
                Case SeismicSheet.AnalysisEnum.StaticaLineare
                    RadioButton98.Checked = True
                Case SeismicSheet.AnalysisEnum.DinamicaModale
                    RadioButton97.Checked = True
                Case SeismicSheet.AnalysisEnum.StaticaNonLineare
                    RadioButton96.Checked = True
                Case SeismicSheet.AnalysisEnum.DinamicaNonLineare
                    RadioButton95.Checked = True
            End Select
        Else
            ' Default mode picks representative materials from the model. Each reference stays
            ' Nothing when nothing matches, and that decides below whether its column is filled,
            ' zeroed or left untouched.
            Dim cmFoundation As ConcreteMaterial = Nothing
            Dim cmBeam As ConcreteMaterial = Nothing
            Dim smSteel As SteelMaterial = Nothing
            Dim smSteel2 As SteelMaterial = Nothing
            Dim mm1 As MasonryMaterial = Nothing
            Dim mm2 As MasonryMaterial = Nothing

            ' A concrete material counts only if IsUsedNoCopy is set; it becomes the foundation
            ' pick if some foundation template's section uses it, and the beam pick if some frame
            ' template's section uses it.
            For Each c As ConcreteMaterial In model.Elements.ConcreteMaterials

                If c.IsUsedNoCopy Then
                    For Each ft As FoundationTemplate In model.Elements.FoundationTemplates
                        ' Is compares references, so the section must hold this very material
                        ' object, not an equal one.
                        If ft.Section.Material Is c Then
                            cmFoundation = c
                            Exit For
                        End If
                    Next
                    For Each ft As FrameTemplate In model.Elements.FrameTemplates
                        If ft.Section.Material Is c Then
                            cmBeam = c
                            Exit For
                        End If
                    Next
                End If
                ' The search stops only once both picks exist. Until then, a later used material
                ' that matches replaces the earlier pick, and a single concrete used by both kinds
                ' of template fills both columns with the same values.
                If (Not cmFoundation Is Nothing) And (Not cmBeam Is Nothing) Then
                    Exit For
                End If
            Next

            ' Used steels are sorted by SuitableForCompositeReinforcement: suitable ones go to
            ' column 3 (bars), the rest to column 4 (sections). A later match of the same kind
            ' replaces an earlier one until one of each has been found.
            For Each c As SteelMaterial In model.Elements.SteelMaterials
                If c.IsUsedNoCopy Then
                    If c.SuitableForCompositeReinforcement Then
                        smSteel = c
                    Else
                        smSteel2 = c
                    End If
                End If
                If (Not smSteel Is Nothing) And (Not smSteel2 Is Nothing) Then Exit For
            Next

            ' mm1 takes the first material with IsUsedNoCopy. mm2 is considered only once mm1 is
            ' set and requires IsUsed instead. mm2 must be a different material from mm1.
            For Each c As MasonryMaterial In model.Elements.MasonryMaterials
                If c.IsUsedNoCopy Then
                    If mm1 Is Nothing Then mm1 = c
                End If

                If c.IsUsed Then
                    If Not (mm1 Is Nothing) Then
                        If mm2 Is Nothing AndAlso c IsNot mm1 Then mm2 = c
                    End If
                End If

                If (Not mm1 Is Nothing) And (Not mm2 Is Nothing) Then Exit For

            Next

            ' Without a foundation concrete, column 1 is left untouched rather than zeroed; the
            ' same holds for columns 2, 3 and 6. Only columns 4 and 7 are zeroed when their
            ' material is missing.
            If (Not cmFoundation Is Nothing) Then
                DataGridView2(1, 0).Value = FormatStd(cmFoundation.fc, -3, False, False)
                DataGridView2(1, 1).Value = FormatStd(cmFoundation.fct, -3, False, False)
                ' Concrete has no value for row 2 here, so it gets 0; the masonry columns take
                ' tau0 in that row.
                DataGridView2(1, 2).Value = 0
                DataGridView2(1, 3).Value = FormatStd(cmFoundation.E, -3, False, False)
                DataGridView2(1, 4).Value = FormatStd(cmFoundation.G, -3, False, False)
            End If
            If (Not cmBeam Is Nothing) Then
                DataGridView2(2, 0).Value = FormatStd(cmBeam.fc, -3, False, False)
                DataGridView2(2, 1).Value = FormatStd(cmBeam.fct, -3, False, False)
                DataGridView2(2, 2).Value = 0
                DataGridView2(2, 3).Value = FormatStd(cmBeam.E, -3, False, False)
                DataGridView2(2, 4).Value = FormatStd(cmBeam.G, -3, False, False)
            End If


            If (Not mm1 Is Nothing) Then
                DataGridView2(6, 0).Value = FormatStd(mm1.fm, -3, False, False)
                DataGridView2(6, 1).Value = FormatStd(mm1.fmt, -3, False, False)
                DataGridView2(6, 2).Value = FormatStd(mm1.tau0, -3, False, False)
                DataGridView2(6, 3).Value = FormatStd(mm1.E, -3, False, False)
                DataGridView2(6, 4).Value = FormatStd(mm1.G, -3, False, False)
            End If

            ' With just one masonry material in use, mm2 stays Nothing and column 7 is filled with
            ' zeros.
            If (Not mm2 Is Nothing) Then
                DataGridView2(7, 0).Value = FormatStd(mm2.fm, -3, False, False)
                DataGridView2(7, 1).Value = FormatStd(mm2.fmt, -3, False, False)
                DataGridView2(7, 2).Value = FormatStd(mm2.tau0, -3, False, False)
                DataGridView2(7, 3).Value = FormatStd(mm2.E, -3, False, False)
                DataGridView2(7, 4).Value = FormatStd(mm2.G, -3, False, False)
            Else
                DataGridView2(7, 0).Value = 0
                DataGridView2(7, 1).Value = 0
                DataGridView2(7, 2).Value = 0
                DataGridView2(7, 3).Value = 0
                DataGridView2(7, 4).Value = 0
            End If

            If Not smSteel Is Nothing Then
                DataGridView2(3, 1).Value = FormatStd(smSteel.fy, -3, False, False)
                DataGridView2(3, 3).Value = FormatStd(smSteel.E, -3, False, False)
                ' G is computed from E and Poisson's ratio as E / (2 (1 + ni)); for example E =
                ' 210000 and ni = 0.3 give 210000 / 2 / 1.3, about 80769.
                DataGridView2(3, 4).Value = FormatStd((smSteel.E / 2 / (1 + smSteel.ni)), -3, False, False)
            End If
            If Not smSteel2 Is Nothing Then
                DataGridView2(4, 1).Value = FormatStd(smSteel2.fy, -3, False, False)
                DataGridView2(4, 3).Value = FormatStd(smSteel2.E, -3, False, False)
                DataGridView2(4, 4).Value = FormatStd((smSteel2.E / 2 / (1 + smSteel2.ni)), -3, False, False)
            Else
                DataGridView2(4, 1).Value = 0
                DataGridView2(4, 3).Value = 0
                DataGridView2(4, 4).Value = 0
            End If

            ' Columns 5 and 8 are always zeroed in default mode; for column 5 only rows 1, 3 and 4
            ' are written, matching the cells the customize branch fills for steel.
            DataGridView2(8, 0).Value = 0
            DataGridView2(5, 1).Value = 0
            DataGridView2(8, 1).Value = 0
            DataGridView2(8, 2).Value = 0
            DataGridView2(5, 3).Value = 0
            DataGridView2(8, 3).Value = 0
            DataGridView2(5, 4).Value = 0
            DataGridView2(8, 4).Value = 0
            data4first = False
            ' Default mode always selects RadioButton96, the button the customize branch uses for
            ' StaticaNonLineare.
            RadioButton96.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Passes the flag to the NTC2008 or NTC18 routine according to the current regulation type;
    ''' any other type does nothing.
    ''' </summary>
    Private Sub UpdateParametersTab26_28(ByVal customize As Boolean)
        If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
            Me.UpdateParametersTab26_28_NTC2008(customize)
        End If
        If model.Regulations(model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            Me.UpdateParametersTab26_28_NTC18(customize)
        End If
    End Sub

End Class
