' Copies what the user edits in the seismic-sheet form's masonry, roof, foundation, period,
' spectral and soil controls into properties of ss, one event handler per control or group of
' controls. Every handler that writes first checks that ss IsNot Nothing, so events raised before
' ss is assigned change nothing. Radio-button groups go through RoofSelect, PeriodSelect and
' SandSelect, which read the whole group and write the checked option, leaving the property
' unchanged when no button in the group is checked. The two grids commit edits as soon as a cell
' goes dirty, so CellValueChanged fires on each checkbox click. Checkboxes labelled "other" also
' enable or disable their companion text box.
Imports _3DMCore.RC.ElementoRc
Imports _3DMCore.Solai.Solaio
Imports ReportBase
Imports lang3dm

Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Row e.RowIndex (0 to 11) selects a fixed masonry member of ss. Column 1 is that row's
    ''' include flag and column 0 holds the description. Columns 2 to 6 hold five flags that can be
    ''' edited only while column 1 is ticked. Writing a cell's Value from code raises
    ''' CellValueChanged again, so the resets below re-enter this handler and reach ss through the
    ''' same branches.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If ss IsNot Nothing Then
            ' While data1first is set, nothing is copied and no cells are locked. This check sits
            ' inside the ss test, so it is skipped when ss is Nothing.
            If data1first Then Exit Sub
            If e.ColumnIndex = 1 Then
                Select Case e.RowIndex
                    Case 0
                        ' Each cell value is assigned without an explicit cast. The property
                        ' receives the checkbox value through a late-bound conversion.
                        ss.MasonryPietrame.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 1
                        ss.MasonrySbozzati.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 2
                        ss.MasonrySpacco.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 3
                        ss.MasonryTenera.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 4
                        ss.MasonrySquadrati.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 5
                        ss.MasonryPieni.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 6
                        ss.MasonrySemipieni.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 7
                        ss.MasonryForati.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 8
                        ss.MasonryForatiSecco.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 9
                        ss.MasonryCalcestruzzo.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 10
                        ss.MasonryCalcestruzzoSemipieni.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                    Case 11
                        ss.MasonryOther.IsChecked = DataGridView1.Item(1, e.RowIndex).Value
                        ' Only the "other" row unlocks its column 0 text, and only while it is
                        ' ticked.
                        DataGridView1.Item(0, e.RowIndex).ReadOnly = Not ss.MasonryOther.IsChecked
                        If ss.MasonryOther.IsChecked = False Then
                            ' Setting this text re-enters the handler with column 0. That takes
                            ' the branch that copies row 11's text into MasonryOther.Description,
                            ' so unticking also resets the stored description to the localized
                            ' default.
                            DataGridView1.Item(0, e.RowIndex).Value = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg035")
                        End If
                End Select
                ' The cell is read again rather than the property, so the lock logic also runs for
                ' a row index outside 0 to 11, which no Case matches.
                If CType(DataGridView1.Item(1, e.RowIndex).Value, Boolean) Then
                    For i = 2 To 6
                        DataGridView1.Item(i, e.RowIndex).ReadOnly = False
                    Next
                Else
                    ' Each flag cell is locked and set to False. Each assignment re-enters the
                    ' handler with column i (2 to 6) and copies the row's five flags into ss.
                    ' After the loop, the row's member has all five flags False.
                    For i = 2 To 6
                        DataGridView1.Item(i, e.RowIndex).ReadOnly = True
                        DataGridView1.Item(i, e.RowIndex).Value = False
                    Next
                End If
            Else
                ' Any change in column 2 or later copies all five flag columns of the row, not
                ' just the changed cell. As a result, the row's member always mirrors the whole
                ' row. For example, ticking column 4 of row 2 rewrites all five flags of
                ' MasonrySpacco.
                If e.ColumnIndex <> 0 Then
                    Select Case e.RowIndex
                        Case 0
                            ss.MasonryPietrame.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryPietrame.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryPietrame.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryPietrame.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryPietrame.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 1
                            ss.MasonrySbozzati.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonrySbozzati.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonrySbozzati.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonrySbozzati.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonrySbozzati.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 2
                            ss.MasonrySpacco.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonrySpacco.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonrySpacco.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonrySpacco.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonrySpacco.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 3
                            ss.MasonryTenera.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryTenera.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryTenera.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryTenera.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryTenera.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 4
                            ss.MasonrySquadrati.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonrySquadrati.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonrySquadrati.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonrySquadrati.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonrySquadrati.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 5
                            ss.MasonryPieni.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryPieni.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryPieni.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryPieni.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryPieni.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 6
                            ss.MasonrySemipieni.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonrySemipieni.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonrySemipieni.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonrySemipieni.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonrySemipieni.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 7
                            ss.MasonryForati.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryForati.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryForati.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryForati.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryForati.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 8
                            ss.MasonryForatiSecco.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryForatiSecco.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryForatiSecco.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryForatiSecco.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryForatiSecco.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 9
                            ss.MasonryCalcestruzzo.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryCalcestruzzo.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryCalcestruzzo.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryCalcestruzzo.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryCalcestruzzo.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 10
                            ss.MasonryCalcestruzzoSemipieni.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryCalcestruzzoSemipieni.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryCalcestruzzoSemipieni.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryCalcestruzzoSemipieni.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryCalcestruzzoSemipieni.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                        Case 11
                            ss.MasonryOther.GoodMortar = DataGridView1.Item(2, e.RowIndex).Value
                            ss.MasonryOther.RicorsiListature = DataGridView1.Item(3, e.RowIndex).Value
                            ss.MasonryOther.TransverslaConnection = DataGridView1.Item(4, e.RowIndex).Value
                            ss.MasonryOther.MortarInietion = DataGridView1.Item(5, e.RowIndex).Value
                            ss.MasonryOther.ReinfrcedPlaster = DataGridView1.Item(6, e.RowIndex).Value
                    End Select
                Else
                    ' Column 0 edits always read row 11, whatever e.RowIndex is. A column 0 change
                    ' in any row therefore stores the "other" row's text.
                    ss.MasonryOther.Description = DataGridView1.Item(0, 11).Value
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Commits the edit as soon as the cell goes dirty, so a checkbox click raises CellValueChanged
    ''' at once rather than when focus leaves the cell. Without this, locking and unlocking columns
    ''' 2 to 6 would lag behind the click. There is no ss check here because CellValueChanged does
    ''' its own.
    ''' </summary>
    Private Sub DataGridView1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView1.CurrentCellDirtyStateChanged
        If DataGridView1.IsCurrentCellDirty Then
            DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Each checkbox in this group maps to one Boolean property. Nothing here clears the others, so
    ''' several vault or diaphragm options can be True at the same time.
    ''' </summary>
    Private Sub CheckBox18_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox18.CheckedChanged
        If ss IsNot Nothing Then
            ss.VaultNoChain = CheckBox18.Checked
        End If
    End Sub

    Private Sub CheckBox17_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox17.CheckedChanged
        If ss IsNot Nothing Then
            ss.VaultWithChain = CheckBox17.Checked
        End If
    End Sub

    Private Sub CheckBox16_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox16.CheckedChanged
        If ss IsNot Nothing Then
            ss.FlexDiaphram = CheckBox16.Checked
        End If
    End Sub

    Private Sub CheckBox15_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox15.CheckedChanged
        If ss IsNot Nothing Then
            ss.SemirigidDiaphram = CheckBox15.Checked
        End If
    End Sub

    Private Sub CheckBox14_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox14.CheckedChanged
        If ss IsNot Nothing Then
            ss.RigidDiaphram = CheckBox14.Checked
        End If
    End Sub

    ''' <summary>
    ''' Unticking disables TextBox45 but leaves OtherDiaphramName holding the last text typed.
    ''' </summary>
    Private Sub CheckBox12_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox12.CheckedChanged
        If ss IsNot Nothing Then
            ss.OtherDiaphram = CheckBox12.Checked
            TextBox45.Enabled = CheckBox12.Checked
        End If
    End Sub

    ''' <summary>
    ''' Every keystroke writes the full current text.
    ''' </summary>
    Private Sub TextBox45_TextChanged(sender As Object, e As EventArgs) Handles TextBox45.TextChanged
        If ss IsNot Nothing Then
            ss.OtherDiaphramName = TextBox45.Text
        End If
    End Sub

    ''' <summary>
    ''' TextBox46 is disabled first and re-enabled only in the RadioButton29 (Altro) branch. Leaving
    ''' Altro therefore disables it, but OtherRoof keeps its text. If no button is checked, Roof
    ''' keeps its previous value.
    ''' </summary>
    Private Sub RoofSelect()
        TextBox46.Enabled = False
        If RadioButton40.Checked Then
            ss.Roof = SeismicSheet.RoofEnum.SpingentePesante
        ElseIf RadioButton39.Checked Then
            ss.Roof = SeismicSheet.RoofEnum.NonSpingentePesante
        ElseIf RadioButton41.Checked Then
            ss.Roof = SeismicSheet.RoofEnum.SpingenteLeggera
        ElseIf RadioButton126.Checked Then
            ss.Roof = SeismicSheet.RoofEnum.NonSpingenteLeggera
        ElseIf RadioButton42.Checked Then
            ss.Roof = SeismicSheet.RoofEnum.Piana
        ElseIf RadioButton29.Checked Then
            ss.Roof = SeismicSheet.RoofEnum.Altro
            TextBox46.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all six roof buttons. A switch raises CheckedChanged on both the old and
    ''' the new button. Because RoofSelect reads the current state of the whole group each time, the
    ''' last call leaves Roof matching the checked button.
    ''' </summary>
    Private Sub RadioButton40_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton42.CheckedChanged, RadioButton41.CheckedChanged, RadioButton40.CheckedChanged, RadioButton29.CheckedChanged, RadioButton39.CheckedChanged, RadioButton126.CheckedChanged
        If ss IsNot Nothing Then
            RoofSelect()
        End If
    End Sub

    Private Sub TextBox46_TextChanged(sender As Object, e As EventArgs) Handles TextBox46.TextChanged
        If ss IsNot Nothing Then
            ss.OtherRoof = TextBox46.Text
        End If
    End Sub

    Private Sub CheckBox23_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox23.CheckedChanged
        If ss IsNot Nothing Then
            ss.IrregularPlanPartition = CheckBox23.Checked
        End If
    End Sub

    Private Sub CheckBox22_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox22.CheckedChanged
        If ss IsNot Nothing Then
            ss.IrregularVerticalPartition = CheckBox22.Checked
        End If
    End Sub

    Private Sub CheckBox21_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox21.CheckedChanged
        If ss IsNot Nothing Then
            ss.PartialVerticalPartition = CheckBox21.Checked
        End If
    End Sub

    Private Sub CheckBox20_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox20.CheckedChanged
        If ss IsNot Nothing Then
            ss.FragileCollapse = CheckBox20.Checked
        End If
    End Sub

    Private Sub CheckBox82_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox82.CheckedChanged
        If ss IsNot Nothing Then
            ss.Pilotis = CheckBox82.Checked
        End If
    End Sub

    Private Sub CheckBox13_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox13.CheckedChanged
        If ss IsNot Nothing Then
            ss.OtherPartition = CheckBox13.Checked
            TextBox47.Enabled = CheckBox13.Checked
        End If
    End Sub

    Private Sub TextBox47_TextChanged(sender As Object, e As EventArgs) Handles TextBox47.TextChanged
        If ss IsNot Nothing Then
            ss.OtherPartitionName = TextBox47.Text
        End If
    End Sub

    Private Sub CheckBox27_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox27.CheckedChanged
        If ss IsNot Nothing Then
            ss.PlinthBlock = CheckBox27.Checked
        End If
    End Sub

    Private Sub CheckBox26_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox26.CheckedChanged
        If ss IsNot Nothing Then
            ss.ConnectedPlinth = CheckBox26.Checked
        End If
    End Sub

    Private Sub CheckBox25_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox25.CheckedChanged
        If ss IsNot Nothing Then
            ss.ReversedBeam = CheckBox25.Checked
        End If
    End Sub

    Private Sub CheckBox24_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox24.CheckedChanged
        If ss IsNot Nothing Then
            ss.Plate = CheckBox24.Checked
        End If
    End Sub

    Private Sub CheckBox19_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox19.CheckedChanged
        If ss IsNot Nothing Then
            ss.DeepFoundation = CheckBox19.Checked
        End If
    End Sub

    Private Sub CheckBox8_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged
        If ss IsNot Nothing Then
            ss.StepsFoundation = CheckBox8.Checked
        End If
    End Sub

    ''' <summary>
    ''' Maps the four buttons, in the order 49, 48, 127, 128, to VR_75, VR_100, VR_150 and VR_200.
    ''' If none is checked, Period is left unchanged.
    ''' </summary>
    Private Sub PeriodSelect()
        If RadioButton49.Checked Then
            ss.Period = SeismicSheet.PeriodEnum.VR_75
        ElseIf RadioButton48.Checked Then
            ss.Period = SeismicSheet.PeriodEnum.VR_100
        ElseIf RadioButton127.Checked Then
            ss.Period = SeismicSheet.PeriodEnum.VR_150
        ElseIf RadioButton128.Checked Then
            ss.Period = SeismicSheet.PeriodEnum.VR_200
        End If
    End Sub

    ''' <summary>
    ''' Handles all four period buttons. As with the roof group, the old and the new button both
    ''' fire, and PeriodSelect always reads the whole group.
    ''' </summary>
    Private Sub RadioButton49_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton49.CheckedChanged, RadioButton48.CheckedChanged, RadioButton128.CheckedChanged, RadioButton127.CheckedChanged
        If ss IsNot Nothing Then
            PeriodSelect()
        End If
    End Sub

    ''' <summary>
    ''' Any cell change rereads the whole 4x4 block. Columns 1 to 4 go to SLO, SLD, SLV and SLC, and
    ''' rows 0 to 3 go to ag, Fo, T_c and T_d. Val reads only a '.' decimal point and stops at the
    ''' first character it cannot parse, so "0.25" stores 0.25, "0,25" stores 0 and "1,5" stores 1.
    ''' Empty text stores 0.
    ''' </summary>
    Private Sub DataGridView6_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView6.CellValueChanged
        If ss IsNot Nothing Then
            ' While data2first is set, none of the sixteen values is copied.
            If data2first Then Exit Sub
            ss.SLO.ag = Val(DataGridView6.Item(1, 0).Value)
            ss.SLD.ag = Val(DataGridView6.Item(2, 0).Value)
            ss.SLV.ag = Val(DataGridView6.Item(3, 0).Value)
            ss.SLC.ag = Val(DataGridView6.Item(4, 0).Value)
            ss.SLO.Fo = Val(DataGridView6.Item(1, 1).Value)
            ss.SLD.Fo = Val(DataGridView6.Item(2, 1).Value)
            ss.SLV.Fo = Val(DataGridView6.Item(3, 1).Value)
            ss.SLC.Fo = Val(DataGridView6.Item(4, 1).Value)
            ss.SLO.T_c = Val(DataGridView6.Item(1, 2).Value)
            ss.SLD.T_c = Val(DataGridView6.Item(2, 2).Value)
            ss.SLV.T_c = Val(DataGridView6.Item(3, 2).Value)
            ss.SLC.T_c = Val(DataGridView6.Item(4, 2).Value)
            ss.SLO.T_d = Val(DataGridView6.Item(1, 3).Value)
            ss.SLD.T_d = Val(DataGridView6.Item(2, 3).Value)
            ss.SLV.T_d = Val(DataGridView6.Item(3, 3).Value)
            ss.SLC.T_d = Val(DataGridView6.Item(4, 3).Value)
        End If
    End Sub

    ''' <summary>
    ''' Same immediate commit as for DataGridView1, so each edit reaches CellValueChanged without
    ''' waiting for the cell to lose focus.
    ''' </summary>
    Private Sub DataGridView6_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView6.CurrentCellDirtyStateChanged
        If DataGridView6.IsCurrentCellDirty Then
            DataGridView6.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' The soil-investigation checkboxes are independent, each writing one Boolean property of ss.
    ''' </summary>
    Private Sub CheckBox33_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox33.CheckedChanged
        If ss IsNot Nothing Then
            ss.GeologicalMaps = CheckBox33.Checked
        End If
    End Sub

    Private Sub CheckBox32_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox32.CheckedChanged
        If ss IsNot Nothing Then
            ss.ExistingTest = CheckBox32.Checked
        End If
    End Sub

    Private Sub CheckBox31_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox31.CheckedChanged
        If ss IsNot Nothing Then
            ss.InSituTest = CheckBox31.Checked
        End If
    End Sub

    Private Sub CheckBox36_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox36.CheckedChanged
        If ss IsNot Nothing Then
            ss.GeognostingTest = CheckBox36.Checked
        End If
    End Sub

    Private Sub CheckBox35_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox35.CheckedChanged
        If ss IsNot Nothing Then
            ss.SPT_CPT = CheckBox35.Checked
        End If
    End Sub

    Private Sub CheckBox34_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox34.CheckedChanged
        If ss IsNot Nothing Then
            ss.DownOrCross_Hole = CheckBox34.Checked
        End If
    End Sub

    Private Sub CheckBox30_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox30.CheckedChanged
        If ss IsNot Nothing Then
            ss.SurfaceSeismicTest = CheckBox30.Checked
        End If
    End Sub

    Private Sub CheckBox29_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox29.CheckedChanged
        If ss IsNot Nothing Then
            ss.GranulometricTest = CheckBox29.Checked
        End If
    End Sub

    Private Sub CheckBox37_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox37.CheckedChanged
        If ss IsNot Nothing Then
            ss.TriaxialTest = CheckBox37.Checked
        End If
    End Sub

    Private Sub CheckBox38_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox38.CheckedChanged
        If ss IsNot Nothing Then
            ss.ShearTest = CheckBox38.Checked
        End If
    End Sub

    ''' <summary>
    ''' As with the other "other" boxes, unticking disables TextBox49 but keeps OtherTestName.
    ''' </summary>
    Private Sub CheckBox28_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox28.CheckedChanged
        If ss IsNot Nothing Then
            ss.OtherTest = CheckBox28.Checked
            TextBox49.Enabled = CheckBox28.Checked
        End If
    End Sub

    ''' <summary>
    ''' Every keystroke writes the full current text.
    ''' </summary>
    Private Sub TextBox49_TextChanged(sender As Object, e As EventArgs) Handles TextBox49.TextChanged
        If ss IsNot Nothing Then
            ss.OtherTestName = TextBox49.Text
        End If
    End Sub

    Private Sub CheckBox41_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox41.CheckedChanged
        If ss IsNot Nothing Then
            ss.Cavity = CheckBox41.Checked
        End If
    End Sub

    Private Sub CheckBox40_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox40.CheckedChanged
        If ss IsNot Nothing Then
            ss.SeveralSoil = CheckBox40.Checked
        End If
    End Sub

    Private Sub TextBox50_TextChanged(sender As Object, e As EventArgs) Handles TextBox50.TextChanged
        If ss IsNot Nothing Then
            ' CSng parses with the current culture, unlike Val in the spectral grid. Empty or
            ' non-numeric text stores 0, as Val would, so a cleared box leaves no stale value in
            ' ss. The same holds for every CSng text handler below.
            ss.Vs30 = If(IsNumeric(TextBox50.Text), CSng(TextBox50.Text), 0)
        End If
    End Sub

    Private Sub TextBox51_TextChanged(sender As Object, e As EventArgs) Handles TextBox51.TextChanged
        If ss IsNot Nothing Then
            ' CInt rounds halves to even, so "12.5" stores 12 and "13.5" stores 14. Text that does
            ' not parse stores 0, as with CSng.
            ss.Nspt = If(IsNumeric(TextBox51.Text), CInt(TextBox51.Text), 0)
        End If
    End Sub

    Private Sub TextBox52_TextChanged(sender As Object, e As EventArgs) Handles TextBox52.TextChanged
        If ss IsNot Nothing Then
            ss.qc = If(IsNumeric(TextBox52.Text), CSng(TextBox52.Text), 0)
        End If
    End Sub

    Private Sub TextBox53_TextChanged(sender As Object, e As EventArgs) Handles TextBox53.TextChanged
        If ss IsNot Nothing Then
            ss.Cu = If(IsNumeric(TextBox53.Text), CSng(TextBox53.Text), 0)
        End If
    End Sub

    ''' <summary>
    ''' Only RadioButton57 is handled. When another button takes the check, RadioButton57 becomes
    ''' unchecked, which raises this same event and sets Liquefaction to False. GroupBox36 is
    ''' enabled only while this button is checked.
    ''' </summary>
    Private Sub RadioButton57_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton57.CheckedChanged
        If ss IsNot Nothing Then
            ss.Liquefaction = RadioButton57.Checked
            GroupBox36.Enabled = RadioButton57.Checked
        End If
    End Sub

    ''' <summary>
    ''' Zw and Zg use the same IsNumeric/CSng pattern as Vs30, so text that does not parse stores 0.
    ''' </summary>
    Private Sub TextBox54_TextChanged(sender As Object, e As EventArgs) Handles TextBox54.TextChanged
        If ss IsNot Nothing Then
            ss.Zw = If(IsNumeric(TextBox54.Text), CSng(TextBox54.Text), 0)
        End If
    End Sub

    Private Sub TextBox55_TextChanged(sender As Object, e As EventArgs) Handles TextBox55.TextChanged
        If ss IsNot Nothing Then
            ss.Zg = If(IsNumeric(TextBox55.Text), CSng(TextBox55.Text), 0)
        End If
    End Sub

    ''' <summary>
    ''' Sets a single Boolean property of ss, independent of the depth boxes and the density
    ''' buttons.
    ''' </summary>
    Private Sub CheckBox44_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox44.CheckedChanged
        If ss IsNot Nothing Then
            ss.LargeSoil = CheckBox44.Checked
        End If
    End Sub

    ''' <summary>
    ''' The three sand depths are stored here. Their densities are set separately by SandSelect.
    ''' </summary>
    Private Sub TextBox56_TextChanged(sender As Object, e As EventArgs) Handles TextBox56.TextChanged
        If ss IsNot Nothing Then
            ss.FineSandDepth = If(IsNumeric(TextBox56.Text), CSng(TextBox56.Text), 0)
        End If
    End Sub

    Private Sub TextBox57_TextChanged(sender As Object, e As EventArgs) Handles TextBox57.TextChanged
        If ss IsNot Nothing Then
            ss.MediumSandDepth = If(IsNumeric(TextBox57.Text), CSng(TextBox57.Text), 0)
        End If
    End Sub

    Private Sub TextBox58_TextChanged(sender As Object, e As EventArgs) Handles TextBox58.TextChanged
        If ss IsNot Nothing Then
            ss.LargeSandDepth = If(IsNumeric(TextBox58.Text), CSng(TextBox58.Text), 0)
        End If
    End Sub

    ''' <summary>
    ''' Runs three independent If chains, one per sand size. The button order is reversed for the
    ''' medium and large groups. For fine sand, 58, 59 and 60 give Sciolte, Medie and Dense. For
    ''' medium sand, 63, 62 and 61 give the same three values, and for large sand 66, 65 and 64 do.
    ''' A group with no checked button leaves its property unchanged.
    ''' </summary>
    Private Sub SandSelect()
        If RadioButton58.Checked Then
            ss.FineSandDensity = SeismicSheet.SandDensityEnum.Sciolte
        ElseIf RadioButton59.Checked Then
            ss.FineSandDensity = SeismicSheet.SandDensityEnum.Medie
        ElseIf RadioButton60.Checked Then
            ss.FineSandDensity = SeismicSheet.SandDensityEnum.Dense
        End If
        If RadioButton63.Checked Then
            ss.MediumSandDensity = SeismicSheet.SandDensityEnum.Sciolte
        ElseIf RadioButton62.Checked Then
            ss.MediumSandDensity = SeismicSheet.SandDensityEnum.Medie
        ElseIf RadioButton61.Checked Then
            ss.MediumSandDensity = SeismicSheet.SandDensityEnum.Dense
        End If
        If RadioButton66.Checked Then
            ss.LargeSandDensity = SeismicSheet.SandDensityEnum.Sciolte
        ElseIf RadioButton65.Checked Then
            ss.LargeSandDensity = SeismicSheet.SandDensityEnum.Medie
        ElseIf RadioButton64.Checked Then
            ss.LargeSandDensity = SeismicSheet.SandDensityEnum.Dense
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all nine density buttons. Any change rewrites all three density
    ''' properties from the current state of the buttons.
    ''' </summary>
    Private Sub RadioButton58_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton66.CheckedChanged, RadioButton65.CheckedChanged, RadioButton64.CheckedChanged, RadioButton63.CheckedChanged, RadioButton62.CheckedChanged, RadioButton61.CheckedChanged, RadioButton60.CheckedChanged, RadioButton59.CheckedChanged, RadioButton58.CheckedChanged
        If ss IsNot Nothing Then
            SandSelect()
        End If
    End Sub

    ''' <summary>
    ''' SelectedItem is assigned without a cast. When the selection is cleared (index -1),
    ''' SelectedItem is Nothing, and that is what gets passed.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox4.SelectedIndexChanged
        If ss IsNot Nothing Then
            ss.SoilCategory = ComboBox4.SelectedItem
        End If
    End Sub

    ''' <summary>
    ''' St follows the same IsNumeric/CSng rule as the other numeric text boxes, storing 0 for empty
    ''' or non-numeric text.
    ''' </summary>
    Private Sub TextBox62_TextChanged(sender As Object, e As EventArgs) Handles TextBox62.TextChanged
        If ss IsNot Nothing Then
            ss.St = If(IsNumeric(TextBox62.Text), CSng(TextBox62.Text), 0)
        End If
    End Sub

End Class
