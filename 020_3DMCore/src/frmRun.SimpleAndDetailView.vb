' Drives the run form's simple selection view and its details list. SetGridFromSimple turns the
' direction radio buttons, group radio buttons and shape check boxes into check marks in column 0
' of DataGridView1, whose rows carry AUStatic, AUDynamic or AUModal objects in Tag. Marking a
' static also marks the row of its Initial analysis, and a marked seismic static can set
' CheckBox9, which modal rows not yet executed copy into their own mark.
' PrepareControlsForSimpleView and CheckBox1_CheckedChanged switch between the advanced and simple
' layouts, using SuspendAdvancedSettingsUpdate so that changes made in code skip the confirmation.
' The remaining handlers copy options into model flags, start RunSelected, and fill ListBox1 with
' the analyses flagged ExecutedNow.
Imports System.Runtime.InteropServices
Imports lang3dm


Partial Public Class frmRun
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Recomputes column 0 of every grid row from the simple-view controls in one pass from top to
    ''' bottom, then calls UpdateAnalysisCount once with the final marks. CheckListItem and
    ''' NewCheckState carry a pending CheckedListBox1 change. IsModalfor True stops the method from
    ''' touching CheckBox9, and RB1_click True clears CheckBox9 before the pass. Rows are visited in
    ''' order, so a later row can overwrite the Initial row that an earlier row marked, and a modal
    ''' row reads CheckBox9 as the earlier rows left it.
    ''' </summary>
    Private Sub SetGridFromSimple(Optional ByVal CheckListItem As Integer = -1, Optional ByVal NewCheckState As Boolean = False, Optional ByVal IsModalfor As Boolean = False, Optional ByVal RB1_click As Boolean = False)
        'Visualizes in the grid static analysis based on the simple selection (vertical group, cap group, all)
        'If CheckListItem > -1, the checkstate of the CheckListItem item of the CheckListBox is applied to the correspondent static analysis in the grid
        Dim bDirPos1 As Boolean = False
        Dim bDirPos45 As Boolean = False
        Dim bDirNeg1 As Boolean = False 'NEGATIVO 1
        Dim bDirNeg2 As Boolean = False
        Dim bDirY As Boolean = False
        ' These two flags gate only the angled ITA18 rows. They stay False under other
        ' regulations, where those rows are not evaluated at all.
        Dim anOnXPos16_70 As Boolean = False
        Dim anOnXPos106_70 As Boolean = False
        ' This copy of the caller's flag is taken before the modal branch below reuses the
        ' IsModalfor parameter as a scratch result. The CheckBox9 logic reads the copy, so that
        ' reuse cannot change its behaviour partway through the loop.
        Dim bIsModalfor As Boolean = IsModalfor
        ' Outside ITA18 this flag always allows the plain X/Y rows. Under ITA18 it starts False,
        ' and only CheckBox17 turns it back on.
        Dim bOnXPos As Boolean = True
        Label25.Visible = False
        ' Under ITA18, CheckBox15-17 are first all disabled and then re-enabled for the selected
        ' direction. Checked is read no matter what Enabled is, so a disabled box still counts
        ' unless its flag is forced False afterwards, as happens for CheckBox16 under RadioButton2
        ' and for CheckBox15 under RadioButton3.
        If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = _3DMCore.Regulation.RegulationType.ITA18 Then
            bOnXPos = False
            Label25.Visible = True
            RadioButton2.Text = "X"
            RadioButton3.Text = "Y"
            CheckBox15.Enabled = False
            CheckBox16.Enabled = False
            CheckBox17.Enabled = False

            If CheckBox15.Checked = True Then anOnXPos16_70 = True
            If CheckBox16.Checked = True Then anOnXPos106_70 = True
            If CheckBox17.Checked = True Then bOnXPos = True
            If RadioButton2.Checked = True Then
                CheckBox15.Enabled = True
                CheckBox17.Enabled = True
                CheckBox16.Enabled = False
                anOnXPos106_70 = False
            End If
            If RadioButton3.Checked = True Then
                CheckBox17.Enabled = True
                CheckBox16.Enabled = True
                CheckBox15.Enabled = False
                anOnXPos16_70 = False
            End If
            If RadioButton4.Checked = True Then
                CheckBox17.Enabled = True
                CheckBox16.Enabled = True
                CheckBox15.Enabled = True
            End If
            ' Under ITA18, RadioButton1 locks GroupBox2 and GroupBox4 only. GroupBox3 is left as
            ' it is, unlike the branch for the other regulations.
            If RadioButton1.Checked = True Then
                GroupBox2.Enabled = False
                GroupBox4.Enabled = False
            Else
                GroupBox2.Enabled = True
                GroupBox4.Enabled = True
            End If
        Else
            ' GroupBox12 is hidden for every other regulation, and nothing in this method shows it
            ' again.
            GroupBox12.Visible = False
            If RadioButton1.Checked = True Then
                GroupBox2.Enabled = False
                GroupBox3.Enabled = False
                GroupBox4.Enabled = False
            Else
                GroupBox2.Enabled = True
                GroupBox3.Enabled = True
                GroupBox4.Enabled = True
            End If
        End If

        ' RadioButton4 and RadioButton7 select both members of their pair. For example,
        ' RadioButton4 sets bDirPos1 and bDirPos45, while RadioButton2 sets only bDirPos1.
        ' bDirPos1/bDirPos45 choose the X rows versus the Y rows, and bDirNeg1/bDirNeg2 choose the
        ' Positive rows versus the Negative rows.
        If RadioButton2.Checked = True Or RadioButton4.Checked = True Then bDirPos1 = True
        If RadioButton3.Checked = True Or RadioButton4.Checked = True Then bDirPos45 = True
        If RadioButton5.Checked = True Or RadioButton7.Checked = True Then bDirNeg1 = True
        If RadioButton6.Checked = True Or RadioButton7.Checked = True Then bDirNeg2 = True


        ' CheckBox9 is cleared only in a non-modal call where RadioButton1 has just become
        ' checked. Any marked seismic static further down sets it again in the marked branch.
        If bIsModalfor = False Then
            If RB1_click = True Then CheckBox9.Checked = False
        End If


        Dim bGroup1 As Boolean = False
        Dim bGroup2 As Boolean = False
        ' RadioButton10 enables both flags. bGroup1 is the flag tested for rows whose Shape is
        ' Group2, Group2PositiveE or Group2NegativeE. bGroup2 is tested for the matching Group1
        ' shapes.
        If RadioButton8.Checked = True Or RadioButton10.Checked = True Then bGroup1 = True
        If RadioButton9.Checked = True Or RadioButton10.Checked = True Then bGroup2 = True
        ' CheckBox6, CheckBox4 and CheckBox5 switch the plain, PositiveE and NegativeE shape
        ' families. CheckBox10, CheckBox12 and CheckBox11 feed code numbers first, second and
        ' third, in that order.
        Dim IsGroupChecked As Boolean = CheckBox6.Checked
        Dim IsGroupPositiveE_Checked As Boolean = CheckBox4.Checked
        Dim IsGroupNegativeE_Checked As Boolean = CheckBox5.Checked
        Dim BlockedChecked As Boolean = False
        Dim Group_CodeNumber_1Checked As Boolean = CheckBox10.Checked
        Dim Group_CodeNumber_2Checked As Boolean = CheckBox12.Checked
        Dim Group_CodeNumber_3Checked As Boolean = CheckBox11.Checked

        'Static Analysis
        Dim auStatic As AUStatic
        Dim auStatic_run As AUStatic
        ' Rows are told apart only by the runtime type of Tag. A row whose Tag is none of the
        ' three analysis types is left untouched.
        For I As Integer = 0 To DataGridView1.Rows.Count - 1
            If TypeOf DataGridView1.Rows(I).Tag Is AUStatic Then
                auStatic = DataGridView1.Rows(I).Tag
                Dim IsVisible As Boolean
                ' With CheckBox2 checked, every analysis may be marked. Otherwise analyses in
                ' state anIncomplete or anExec get IsVisible False, which forces the direction and
                ' shape rules below to False. The code-number and displacement rules ignore
                ' IsVisible.
                If CheckBox2.Checked = True Then
                    IsVisible = True
                Else
                    If auStatic.CurrentState = Analysis.anIncomplete Or auStatic.CurrentState = Analysis.anExec Then
                        IsVisible = False
                    Else
                        IsVisible = True
                    End If
                End If

                ' SLU/SLE statics follow CheckedListBox1 instead of the direction controls, and
                ' they skip the Initial propagation further down. While the list is hidden, their
                ' marks are left unchanged.
                If auStatic.IsStaticSLUSLE = True Then
                    If CheckedListBox1.Visible Then
                        ' ItemCheck fires before CheckedItems is updated. For that reason the item
                        ' being changed, and any row generated from it, take NewCheckState
                        ' directly instead of being looked up in CheckedItems.
                        If CheckListItem > -1 AndAlso (auStatic Is CheckedListBox1.Items(CheckListItem) Or auStatic.IsGeneratedFrom(CheckedListBox1.Items(CheckListItem))) Then
                            DataGridView1.Item(0, I).Value = NewCheckState
                        Else
                            ' A row is marked if it, or the object it was generated from, is among
                            ' the checked list items. The GoTo then skips the False default and
                            ' the rest of the row's handling.
                            For Each it As AUStatic In CheckedListBox1.CheckedItems
                                If it Is auStatic.GeneratedFrom OrElse it Is auStatic Then
                                    DataGridView1.Item(0, I).Value = True
                                    GoTo nextitem
                                End If
                            Next

                            DataGridView1.Item(0, I).Value = False
                        End If
                    End If
                Else
                    ' Each line tests one Direction/Shape pair and assigns its result
                    ' unconditionally, so a matching row becomes False when any factor is off.
                    ' Example outside ITA18: RadioButton2, RadioButton5, RadioButton8 and
                    ' CheckBox6 checked make bOnXPos, bDirPos1, bDirNeg1 and bGroup1 True. A
                    ' visible seismic PositiveX/Group2 row becomes True, while NegativeX/Group2
                    ' (bDirNeg2 False) and PositiveX/Group1 (bGroup2 False) become False. A row
                    ' that matches no pair keeps its previous mark.
                    If auStatic.Direction = AUStatic.DirectionType.PositiveX And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos1 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeX And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos1 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.PositiveY And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos45 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeY And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos45 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible

                    If auStatic.Direction = AUStatic.DirectionType.PositiveX And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos1 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeX And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos1 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.PositiveY And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos45 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeY And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bOnXPos And bDirPos45 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible

                    ' Angled directions are evaluated only under ITA18, and unlike the plain X/Y
                    ' lines they do not test bOnXPos.
                    If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = _3DMCore.Regulation.RegulationType.ITA18 Then
                        ' Directions 16_70, 163_30, 196_70 and 343_30 pair bDirPos1 with
                        ' anOnXPos16_70. Directions 73_30, 106_70, 253_30 and 286_70 pair
                        ' bDirPos45 with anOnXPos106_70. bDirNeg1 selects 16_70, 73_30, 106_70 and
                        ' 343_30, and bDirNeg2 selects the other four. The Group2 lines below
                        ' repeat this pattern with bGroup1.
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos16_70Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos73_30Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos106_70Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos163_30Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos196_70Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos253_30Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos286_70Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos343_30Deg And auStatic.Shape = AUStatic.ShapeType.Group1 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible

                        If auStatic.Direction = AUStatic.DirectionType.OnXPos16_70Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos73_30Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos106_70Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos163_30Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos196_70Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos253_30Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos286_70Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos45 And anOnXPos106_70 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                        If auStatic.Direction = AUStatic.DirectionType.OnXPos343_30Deg And auStatic.Shape = AUStatic.ShapeType.Group2 Then DataGridView1.Item(0, I).Value = IsGroupChecked And bDirPos1 And anOnXPos16_70 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    End If

                    ' PositiveE shapes use the same direction and group rules as the plain shapes,
                    ' but they are switched by CheckBox4 instead of CheckBox6.
                    If auStatic.Direction = AUStatic.DirectionType.PositiveX And auStatic.Shape = AUStatic.ShapeType.Group2PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos1 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeX And auStatic.Shape = AUStatic.ShapeType.Group2PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos1 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.PositiveY And auStatic.Shape = AUStatic.ShapeType.Group2PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos45 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeY And auStatic.Shape = AUStatic.ShapeType.Group2PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos45 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible

                    If auStatic.Direction = AUStatic.DirectionType.PositiveX And auStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos1 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeX And auStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos1 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.PositiveY And auStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos45 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeY And auStatic.Shape = AUStatic.ShapeType.Group1PositiveE Then DataGridView1.Item(0, I).Value = IsGroupPositiveE_Checked And bOnXPos And bDirPos45 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible

                    '-----
                    If auStatic.Direction = AUStatic.DirectionType.PositiveX And auStatic.Shape = AUStatic.ShapeType.Group2NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos1 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeX And auStatic.Shape = AUStatic.ShapeType.Group2NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos1 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.PositiveY And auStatic.Shape = AUStatic.ShapeType.Group2NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos45 And bDirNeg1 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeY And auStatic.Shape = AUStatic.ShapeType.Group2NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos45 And bDirNeg2 And bGroup1 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible

                    ' NegativeE shapes, both here and in the block above, follow CheckBox5 with
                    ' the same direction and group rules.
                    If auStatic.Direction = AUStatic.DirectionType.PositiveX And auStatic.Shape = AUStatic.ShapeType.Group1NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos1 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeX And auStatic.Shape = AUStatic.ShapeType.Group1NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos1 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.PositiveY And auStatic.Shape = AUStatic.ShapeType.Group1NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos45 And bDirNeg1 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    If auStatic.Direction = AUStatic.DirectionType.NegativeY And auStatic.Shape = AUStatic.ShapeType.Group1NegativeE Then DataGridView1.Item(0, I).Value = IsGroupNegativeE_Checked And bOnXPos And bDirPos45 And bDirNeg2 And bGroup2 And auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic And IsVisible
                    '-----


                    SuspendCheckEvent2 = True
                    ' Grouped statics are then overridden by the code-number boxes, whatever the
                    ' direction and visibility rules gave. SuspendCheckEvent2 is raised around
                    ' these three writes.
                    If auStatic.IsInGroup = True And auStatic.CodeNumber = AUStatic.CodeNumberEnum.first Then DataGridView1.Item(0, I).Value = Group_CodeNumber_1Checked
                    If auStatic.IsInGroup = True And auStatic.CodeNumber = AUStatic.CodeNumberEnum.second Then DataGridView1.Item(0, I).Value = Group_CodeNumber_2Checked
                    If auStatic.IsInGroup = True And auStatic.CodeNumber = AUStatic.CodeNumberEnum.third Then DataGridView1.Item(0, I).Value = Group_CodeNumber_3Checked
                    SuspendCheckEvent2 = False

                    ' Displacement statics are tied to CheckBox13 alone, which overrides every
                    ' rule above.
                    If auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.Displacement And auStatic Is DataGridView1.Rows(I).Tag Then DataGridView1.Item(0, I).Value = CheckBox13.Checked

                    ' The final mark decides what happens to the Initial analysis. A marked row
                    ' pulls its Initial in, and an unmarked row re-checks whether its Initial is
                    ' still needed.
                    If DataGridView1.Item(0, I).Value = True Then
                        If Not auStatic.Initial Is Nothing Then
                            ' IsVisible is recomputed from the Initial's own state, using the same
                            ' CheckBox2 rule as for the row itself.
                            If CheckBox2.Checked = True Then
                                IsVisible = True
                            Else
                                If auStatic.Initial.CurrentState = Analysis.anIncomplete Or auStatic.Initial.CurrentState = Analysis.anExec Then
                                    IsVisible = False
                                Else
                                    IsVisible = True
                                End If
                            End If

                            For II As Integer = 0 To DataGridView1.Rows.Count - 1

                                If TypeOf DataGridView1.Rows(II).Tag Is AUStatic Then
                                    auStatic_run = DataGridView1.Rows(II).Tag
                                    If auStatic_run Is auStatic.Initial Then
                                        ' Under RadioButton1, the Initial is marked only for
                                        ' grouped rows or when CheckBox13 is checked. Otherwise it
                                        ' follows its visibility. Example: with RadioButton1
                                        ' checked, a row not in a group and CheckBox13 unchecked,
                                        ' the expression is False Or False Or False, so the
                                        ' Initial is cleared even though it is visible.
                                        DataGridView1.Item(0, II).Value = IsVisible And (Not RadioButton1.Checked Or auStatic.IsInGroup Or CheckBox13.Checked)
                                    End If
                                End If
                            Next
                        End If
                        If bIsModalfor = False Then
                            ' A marked seismic static also checks CheckBox9, and modal rows later
                            ' in the pass copy that value into their own mark.
                            If auStatic.AUAnalysisType = Analysis.AUAnalysisTypeEnum.SeismicOrDynamic Then
                                CheckBox9.Checked = True
                            End If
                        End If
                    Else
                        ' An unmarked row does not simply clear its Initial. The Initial stays
                        ' marked only if some other currently marked static or modal depends on it
                        ' and the Initial is still anNotExec.
                        If Not auStatic.Initial Is Nothing Then

                            For II As Integer = 0 To DataGridView1.Rows.Count - 1

                                If TypeOf DataGridView1.Rows(II).Tag Is AUStatic Then
                                    auStatic_run = DataGridView1.Rows(II).Tag
                                    If auStatic_run Is auStatic.Initial Then
                                        Dim itemChecked As Boolean = False
                                        ' The first marked dependent found ends the scan, and the
                                        ' answer then depends only on whether the Initial is still
                                        ' anNotExec. Rows further down have not been recomputed
                                        ' yet in this pass, so their previous marks are what count
                                        ' here.
                                        For IIII As Integer = 0 To DataGridView1.Rows.Count - 1
                                            itemChecked = False
                                            If DataGridView1.Item(0, IIII).Value = True Then
                                                Dim auStaticChecked As AUStatic = Nothing
                                                If TypeOf DataGridView1.Rows(IIII).Tag Is AUStatic Then
                                                    auStaticChecked = DataGridView1.Rows(IIII).Tag
                                                End If
                                                Dim auModal As AUModal = Nothing
                                                If TypeOf DataGridView1.Rows(IIII).Tag Is AUModal Then
                                                    auModal = DataGridView1.Rows(IIII).Tag
                                                End If

                                                If Not auStaticChecked Is Nothing AndAlso auStaticChecked.Initial Is auStatic_run Then
                                                    itemChecked = (auStatic_run.CurrentState = Analysis.anNotExec)
                                                    Exit For
                                                End If
                                                If Not auModal Is Nothing AndAlso auModal.Initial Is auStatic_run Then
                                                    itemChecked = (auStatic_run.CurrentState = Analysis.anNotExec)
                                                    Exit For
                                                End If
                                            End If
                                        Next

                                        DataGridView1.Item(0, II).Value = itemChecked
                                    End If
                                End If
                            Next
                        End If
                    End If

                End If
            ElseIf TypeOf DataGridView1.Rows(I).Tag Is AUDynamic Then
                ' The simple view never marks dynamic analyses. SuspendCheckEvent is raised around
                ' this write.
                SuspendCheckEvent = True
                DataGridView1.Item(0, I).Value = False
                SuspendCheckEvent = False

            ElseIf TypeOf DataGridView1.Rows(I).Tag Is AUModal Then

                ' Only a modal that has not been executed follows CheckBox9. An executed modal
                ' keeps its current mark.
                If DataGridView1.Rows(I).Tag.CurrentState = Analysis.anNotExec Then
                    DataGridView1.Item(0, I).Value = CheckBox9.Checked
                End If

                Dim auModal As AUModal
                auModal = DataGridView1.Rows(I).Tag
                If Not auModal.Initial Is Nothing Then

                    ' The modal's Initial row is marked when some marked static shares that
                    ' Initial and the Initial is neither incomplete nor executing. IsModalfor
                    ' holds the result. If no marked static shares the Initial, IsModalfor keeps
                    ' its value from the argument or from an earlier modal row.
                    For II As Integer = 0 To DataGridView1.Rows.Count - 1

                        If TypeOf DataGridView1.Rows(II).Tag Is AUStatic Then
                            auStatic_run = DataGridView1.Rows(II).Tag
                            If auStatic_run Is auModal.Initial Then
                                For III As Integer = 0 To DataGridView1.Rows.Count - 1
                                    If DataGridView1.Item(0, III).Value = True Then
                                        Dim auStaticChecked As AUStatic = Nothing
                                        If TypeOf DataGridView1.Rows(III).Tag Is AUStatic Then
                                            auStaticChecked = DataGridView1.Rows(III).Tag
                                        End If

                                        If Not auStaticChecked Is Nothing AndAlso auStaticChecked.Initial Is auStatic_run Then
                                            ' The state tested here is that of the Initial row II,
                                            ' not of the matching static. An incomplete or
                                            ' executing Initial gives False, and the scan
                                            ' continues.
                                            If DataGridView1.Rows(II).Tag.currentstate = Analysis.anIncomplete Or DataGridView1.Rows(II).Tag.currentstate = Analysis.anExec Then
                                                IsModalfor = False
                                            Else
                                                IsModalfor = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                                ' An Initial named "Vert" is marked whenever RadioButton1 is not
                                ' checked, whatever the scan found.
                                If auStatic_run.Name = "Vert" And RadioButton1.Checked = False Then
                                    IsModalfor = True
                                End If
                                DataGridView1.Item(0, II).Value = IsModalfor '--- if si analisi spettro!!!!!
                            End If
                        End If
                    Next
                End If

            End If
nextitem:
        Next

        ' This runs once, after all rows, so it sees the final marks of the pass.
        UpdateAnalysisCount()
    End Sub

    ''' <summary>
    ''' This handler is shared by the direction and group radio buttons. Passing
    ''' RadioButton1.Checked as RB1_click clears CheckBox9 when RadioButton1 becomes the selected
    ''' button. Switching buttons within a group raises CheckedChanged for both the cleared and the
    ''' newly set button, so the grid is rebuilt twice, and the second pass sees the final
    ''' selection.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged, RadioButton3.CheckedChanged, RadioButton5.CheckedChanged, RadioButton6.CheckedChanged, RadioButton7.CheckedChanged, RadioButton8.CheckedChanged, RadioButton9.CheckedChanged, RadioButton10.CheckedChanged
        'Cambio il check box dell'azione ralsalix a seconda dei radio bottoni selezionati
        SetGridFromSimple(-1, False, False, RadioButton1.Checked)
    End Sub

    ''' <summary>
    ''' Puts the localized text frmRun_Msg034 on ToolStripButton11 and collapses the first panel of
    ''' SplitContainer4.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ToolStripButton11.Text = Language.GetFromDictionary("frmRun", "frmRun_Msg034")
        SplitContainer4.Panel1Collapsed = True
    End Sub

    ''' <summary>
    ''' With _AdvancedSettings True, the simple-view group boxes and the three toolbar items are
    ''' disabled, and CheckBox1 is left checked and enabled as the way out of advanced mode. With
    ''' False, the reverse applies and CheckBox1 is disabled. ConfirmReExec is cleared in both
    ''' cases.
    ''' </summary>
    Private Sub PrepareControlsForSimpleView(ByVal _AdvancedSettings As Boolean)
        ' This flag is raised so that setting CheckBox1.Checked below returns early from
        ' CheckBox1_CheckedChanged instead of asking the user. It is reset at the end; otherwise
        ' that handler would keep ignoring real user changes.
        SuspendAdvancedSettingsUpdate = True
        ConfirmReExec = False
        If _AdvancedSettings = True Then
            GroupBox1.Enabled = False
            GroupBox3.Enabled = False
            GroupBox4.Enabled = False
            GroupBox5.Enabled = False
            GroupBox9.Enabled = False
            GroupBox10.Enabled = False
            GroupBox11.Enabled = False
            CheckBox1.Checked = True
            CheckBox1.Enabled = True
            CheckBox2.Enabled = False
            ToolStripDropDownButton1.Enabled = False
            ToolStripButton16.Enabled = False
            ToolStripButton17.Enabled = False
        Else
            GroupBox1.Enabled = True
            GroupBox3.Enabled = True
            GroupBox4.Enabled = True
            GroupBox5.Enabled = True
            GroupBox9.Enabled = True
            GroupBox10.Enabled = True
            GroupBox11.Enabled = True
            CheckBox1.Enabled = False
            CheckBox2.Enabled = True
            ToolStripDropDownButton1.Enabled = True
            ToolStripButton16.Enabled = True
            ToolStripButton17.Enabled = True
        End If
        ToolStripLabel2.Visible = False
        SuspendAdvancedSettingsUpdate = False
    End Sub

    ''' <summary>
    ''' Unchecking CheckBox1 asks for confirmation. Yes switches to the simple layout and checks
    ''' RadioButton1, which rebuilds the grid through RadioButton1_CheckedChanged if that button was
    ''' not already checked. No re-checks CheckBox1, and the event raised by that change exits
    ''' because Checked is then True.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If SuspendAdvancedSettingsUpdate = True Then Exit Sub
        If CheckBox1.Checked = False Then
            Dim R As Integer = ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmRun_changesetting", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro")
            If R = vbYes Then
                AdvancedSettings = False
                PrepareControlsForSimpleView(AdvancedSettings)
                RadioButton1.Checked = True
            Else
                CheckBox1.Checked = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-enables the toolbar items that the advanced branch of PrepareControlsForSimpleView
    ''' disables, and sets ConfirmReExec, the opposite of that method. The group boxes are left as
    ''' they are.
    ''' </summary>
    Private Sub PrepareControlsForDetailView()
        ToolStripDropDownButton1.Enabled = True
        ToolStripButton16.Enabled = True
        ToolStripButton17.Enabled = True
        ConfirmReExec = True
    End Sub

    ''' <summary>
    ''' The visibility box and the three shape-family boxes rebuild the grid with default arguments.
    ''' The pass may therefore set CheckBox9, but it never clears it first.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        SetGridFromSimple(-1)
    End Sub

    ''' <summary>
    ''' Process.GetProcesses lists every process on the local machine. Each one whose ProcessName
    ''' (which has no extension) equals "slvr" exactly, case-sensitively, is killed before the form
    ''' closes.
    ''' </summary>
    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        Dim localAll() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses()
        For Each thisProc As System.Diagnostics.Process In localAll
            If thisProc.ProcessName.Equals("slvr") Then
                thisProc.Kill()
            End If
        Next
        Me.Close()
    End Sub

    ''' <summary>
    ''' Mirrors CheckBox3 into model.SolverDetailedOutput on every change, without touching the
    ''' grid; CheckBox7 and CheckBox8 below do the same for their model flags.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        model.SolverDetailedOutput = CheckBox3.Checked
    End Sub

    ''' <summary>
    ''' Runs the selection with the same arguments as PictureBox1_Click and the AutoRun path in
    ''' frmRun_Shown.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        RunSelected(False, "", False)
    End Sub

    Private Sub CheckBox7_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox7.CheckedChanged
        model.DontStopAnalysisAtLimitStates = CheckBox7.Checked
    End Sub

    ''' <summary>
    ''' FileOk fires only after the user confirms a file name. This is the only handler here that
    ''' calls RunSelected with True and a file name.
    ''' </summary>
    Private Sub SaveFileDialog1_FileOk(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles SaveFileDialog1.FileOk
        RunSelected(True, SaveFileDialog1.FileName, False)
    End Sub


    ''' <summary>
    ''' e.NewValue is a CheckState converted to Boolean. Unchecked (0) gives False and Checked (1)
    ''' gives True; Indeterminate (2) would also give True.
    ''' </summary>
    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        SetGridFromSimple(e.Index, e.NewValue)
    End Sub

    ''' <summary>
    ''' Shown fires the first time the form is displayed, so with AutoRun set the run starts with no
    ''' user action.
    ''' </summary>
    Private Sub frmRun_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If AutoRun = True Then
            RunSelected(False, "", False)
        End If
    End Sub


    Private Sub CheckBox8_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged
        model.SearchLability = CheckBox8.Checked
    End Sub

    ''' <summary>
    ''' Opens frmAnalysisLoad as a modal dialog for the current row's static analysis and disposes
    ''' it once the dialog closes. For other row types a localized message is shown, and with no
    ''' current row nothing happens.
    ''' </summary>
    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        If Not DataGridView1.CurrentRow Is Nothing Then
            If TypeOf DataGridView1.CurrentRow.Tag Is AUStatic Then
                Dim aus As AUStatic = DataGridView1.CurrentRow.Tag
                If Not aus Is Nothing Then
                    Dim frm As New frmAnalysisLoad()
                    frm.Prepare(aus)
                    frm.ShowDialog(Me)
                    frm.Dispose()
                End If
            Else
                ThemeManagementUI.ShowMessage.MessageBox(Language.GetFromDictionary("frmRun", "frmRun_Msg047"), "3DMacro", MessageBoxButtons.OK)
            End If
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        RunSelected(False, "", False)
    End Sub

    ''' <summary>
    ''' Fills ListBox1 for the details view. It adds a localized line with model.CurrentWorkPath
    ''' first, then each static flagged ExecutedNow or whose ForceAnalysis is, then the modal
    ''' analysis if it is. Setting SelectedIndex to 0 is valid because the path line was just added,
    ''' and ShowReport is called afterwards.
    ''' </summary>
    Public Sub PrepareDetails()
        ToolStripButton1.Enabled = False
        ListBox1.Items.Add(Language.GetFromDictionary("frmRun", "frmRun_Msg035") & model.CurrentWorkPath)

        For Each item As AUStatic In model.Elements.AUStatics
            ' AndAlso ensures that ForceAnalysis.ExecutedNow is read only when a ForceAnalysis
            ' exists.
            If item.ExecutedNow = True Or (item.ForceAnalysis IsNot Nothing AndAlso item.ForceAnalysis.ExecutedNow = True) Then
                ListBox1.Items.Add(item)
            End If
        Next
        Dim anm As AUModal = model.Elements.AUModal
        If anm.ExecutedNow Then
            ListBox1.Items.Add(anm)
        End If
        ListBox1.SelectedIndex = 0
        ShowReport()
    End Sub

    ''' <summary>
    ''' Lists only the given static and shows it through ShowAUS, without the path line or
    ''' ShowReport.
    ''' </summary>
    Public Sub PrepareDetails(ByVal AUStatic As AUStatic)
        ListBox1.Items.Add(AUStatic)
        ShowAUS(AUStatic)
    End Sub

End Class
