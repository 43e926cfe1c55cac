' Copies edits made in the seismic sheet settings form into properties of ss, one event handler
' per control, so ss follows the form while the user works. Most handlers first check that ss is
' set, so events raised while it is Nothing change nothing. Numeric text goes through Val, while
' some boxes hand their Text over unchanged. Nine improvement check boxes share MaxThreeChecked,
' which caps the selection at three and keeps the chosen numbers in a, b and c, mirrored into two
' sets of code boxes. Two DestinationCodeSelect overloads turn a combo index into a coded string,
' and the tab-locking boxes store a flag, relabel themselves and pass that flag to an
' UpdateParameters routine.
Imports ThemeManagementUI
Imports lang3dm
Imports Microsoft.VisualBasic.PowerPacks
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataGridView

Partial Public Class frmSettingSeismicSheet
    Inherits FormBase

    Private Sub TextBox113_TextChanged(sender As Object, e As EventArgs) Handles TextBox113.TextChanged
        ' This handler does nothing while ss is Nothing; the same guard opens most handlers below.
        If ss IsNot Nothing Then
            ' The text goes in as typed, without Val; any conversion depends on the property's own
            ' type.
            ss.Other2StiffnessReduction = TextBox113.Text
        End If
    End Sub

    ''' <summary>
    ''' Bound to CellValueChanged of all three grids, so an edit in any one of them re-reads every
    ''' mapped cell of all three and rewrites the whole set of properties, not just the changed one.
    ''' Positions are fixed: DataGridView3 is read in columns 1 to 4 (column 0 is not read), and
    ''' rows 0 and 1 hold PGA while rows 4 and 5 hold Tr values for SLC and SLV.
    ''' </summary>
    Private Sub DataGridView3_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView3.CellValueChanged, DataGridView5.CellValueChanged, DataGridView4.CellValueChanged
        If ss IsNot Nothing Then
            ' Any cell change made while data5first is True leaves ss untouched.
            If data5first = False Then
                ' Val reads only the leading number of the cell text and uses a period as the
                ' decimal mark: "12.5" gives 12.5, "12,5" gives 12 and "abc" gives 0. A bad entry
                ' therefore becomes zero instead of raising an error.
                ss.PGAclc_ShearCollapse = Val(DataGridView3.Item(1, 0).Value) 'SLC
                ss.PGAclc_NodeCollapse = Val(DataGridView3.Item(2, 0).Value) 'SLC
                ss.PGAclc_TotalRotation = Val(DataGridView3.Item(3, 0).Value) 'SLC
                ss.PGAclc_SoilLimit = Val(DataGridView3.Item(4, 0).Value) 'SLC

                ss.PGAclv_ShearCollapse = Val(DataGridView3.Item(1, 1).Value) 'SLV
                ss.PGAclv_NodeCollapse = Val(DataGridView3.Item(2, 1).Value) 'SLV
                ss.PGAclv_TotalRotation = Val(DataGridView3.Item(3, 1).Value) 'SLV
                ss.PGAclv_SoilLimit = Val(DataGridView3.Item(4, 1).Value) 'SLV

                ss.Trclc_ShearCollapse = Val(DataGridView3.Item(1, 4).Value) 'SLC
                ss.Trclc_NodeCollapse = Val(DataGridView3.Item(2, 4).Value) 'SLC
                ss.Trclc_TotalRotation = Val(DataGridView3.Item(3, 4).Value) 'SLC
                ss.Trclc_SoilLimit = Val(DataGridView3.Item(4, 4).Value) 'SLC

                ss.Trclv_ShearCollapse = Val(DataGridView3.Item(1, 5).Value) 'SLV
                ss.Trclv_NodeCollapse = Val(DataGridView3.Item(2, 5).Value) 'SLV
                ss.Trclv_TotalRotation = Val(DataGridView3.Item(3, 5).Value) 'SLV
                ss.Trclv_SoilLimit = Val(DataGridView3.Item(4, 5).Value) 'SLV

                ' DataGridView4 starts at column 0, one column left of the DataGridView3 layout,
                ' but it uses the same rows 0, 1, 4 and 5.
                ss.PGAclc_FoundationLimit = Val(DataGridView4.Item(0, 0).Value) 'SLC
                ss.PGAclc_LastDeformation = Val(DataGridView4.Item(1, 0).Value) 'SLC
                ss.PGAclc_OutOfPlanResistence = Val(DataGridView4.Item(2, 0).Value) 'SLC
                ss.PGAclc_PlanResistence = Val(DataGridView4.Item(3, 0).Value) 'SLC

                ss.PGAclv_FoundationLimit = Val(DataGridView4.Item(0, 1).Value) 'SLV
                ss.PGAclv_LastDeformation = Val(DataGridView4.Item(1, 1).Value) 'SLV
                ss.PGAclv_OutOfPlanResistence = Val(DataGridView4.Item(2, 1).Value) 'SLV
                ss.PGAclv_PlanResistence = Val(DataGridView4.Item(3, 1).Value) 'SLV

                ss.Trclc_FoundationLimit = Val(DataGridView4.Item(0, 4).Value) 'SLC
                ss.Trclc_LastDeformation = Val(DataGridView4.Item(1, 4).Value) 'SLC
                ss.Trclc_OutOfPlanResistence = Val(DataGridView4.Item(2, 4).Value) 'SLC
                ss.Trclc_PlanResistence = Val(DataGridView4.Item(3, 4).Value) 'SLC

                ss.Trclv_FoundationLimit = Val(DataGridView4.Item(0, 5).Value) 'SLV
                ss.Trclv_LastDeformation = Val(DataGridView4.Item(1, 5).Value) 'SLV
                ss.Trclv_OutOfPlanResistence = Val(DataGridView4.Item(2, 5).Value) 'SLV
                ss.Trclv_PlanResistence = Val(DataGridView4.Item(3, 5).Value) 'SLV

                ' DataGridView5 contributes a single column, read from the rows the other two
                ' grids leave unused: rows 2 and 3 for PGA and rows 6 and 7 for Tr.
                ss.PGAcld_DamageDeformation = Val(DataGridView5.Item(0, 2).Value) 'SLD
                ss.PGAclo_DamageDeformation = Val(DataGridView5.Item(0, 3).Value) 'SLO
                ss.Trcld_DamageDeformation = Val(DataGridView5.Item(0, 6).Value) 'SLD
                ss.Trclo_DamageDeformation = Val(DataGridView5.Item(0, 7).Value) 'SLO
            End If
        End If
    End Sub

    ''' <summary>
    ''' Committing as soon as a cell turns dirty makes CellValueChanged fire on each change instead
    ''' of only when the cell loses focus. This matters for check box and combo box cells, whose new
    ''' value would otherwise stay pending.
    ''' </summary>
    Private Sub DataGridView3_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView3.CurrentCellDirtyStateChanged, DataGridView5.CurrentCellDirtyStateChanged, DataGridView4.CurrentCellDirtyStateChanged
        If Me.DataGridView3.IsCurrentCellDirty Then
            ' This fires the cell value changed handler
            DataGridView3.CommitEdit(DataGridViewDataErrorContexts.Commit)
        Else
            ' This branch is reached only when DataGridView3 has no pending edit. At most one grid
            ' is committed per event, checked in the order 3, 4, 5.
            If Me.DataGridView4.IsCurrentCellDirty Then
                DataGridView4.CommitEdit(DataGridViewDataErrorContexts.Commit)
            Else
                If Me.DataGridView5.IsCurrentCellDirty Then
                    DataGridView5.CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The next eight boxes write into members of ss.SLC, ss.SLV, ss.SLD and ss.SLO. The guard
    ''' tests only ss itself, so those four must be set whenever ss is.
    ''' </summary>
    Private Sub TextBox120_TextChanged(sender As Object, e As EventArgs) Handles TextBox120.TextChanged
        If ss IsNot Nothing Then
            ss.SLC.PGAdlc = Val(TextBox120.Text)
        End If
    End Sub

    Private Sub TextBox114_TextChanged(sender As Object, e As EventArgs) Handles TextBox114.TextChanged
        If ss IsNot Nothing Then
            ss.SLV.PGAdlv = Val(TextBox114.Text)
        End If
    End Sub

    Private Sub TextBox115_TextChanged(sender As Object, e As EventArgs) Handles TextBox115.TextChanged
        If ss IsNot Nothing Then
            ss.SLD.PGAdld = Val(TextBox115.Text)
        End If
    End Sub

    Private Sub TextBox48_TextChanged(sender As Object, e As EventArgs) Handles TextBox48.TextChanged
        If ss IsNot Nothing Then
            ss.SLO.PGAdlo = Val(TextBox48.Text)
        End If
    End Sub

    Private Sub TextBox150_TextChanged(sender As Object, e As EventArgs) Handles TextBox150.TextChanged
        If ss IsNot Nothing Then
            ss.SLC.Trdlc = Val(TextBox150.Text)
        End If
    End Sub

    Private Sub TextBox149_TextChanged(sender As Object, e As EventArgs) Handles TextBox149.TextChanged
        If ss IsNot Nothing Then
            ss.SLV.Trdlv = Val(TextBox149.Text)
        End If
    End Sub

    Private Sub TextBox61_TextChanged(sender As Object, e As EventArgs) Handles TextBox61.TextChanged
        If ss IsNot Nothing Then
            ss.SLD.Trdld = Val(TextBox61.Text)
        End If
    End Sub

    Private Sub TextBox60_TextChanged(sender As Object, e As EventArgs) Handles TextBox60.TextChanged
        If ss IsNot Nothing Then
            ss.SLO.Trdlo = Val(TextBox60.Text)
        End If
    End Sub

#Region "ConstantPGA"

    ''' <summary>
    ''' Each constant in this region goes through Val, so an empty or cleared box stores 0.
    ''' </summary>
    Private Sub TextBox119_TextChanged(sender As Object, e As EventArgs) Handles TextBox119.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_uc_PGA = Val(TextBox119.Text)
        End If
    End Sub

    Private Sub TextBox116_TextChanged(sender As Object, e As EventArgs) Handles TextBox116.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_uv_PGA = Val(TextBox116.Text)
        End If
    End Sub

    Private Sub TextBox118_TextChanged(sender As Object, e As EventArgs) Handles TextBox118.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_ed_PGA = Val(TextBox118.Text)
        End If
    End Sub

    Private Sub TextBox151_TextChanged(sender As Object, e As EventArgs) Handles TextBox151.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_eo_PGA = Val(TextBox151.Text)
        End If
    End Sub

#End Region

#Region "Constant Tr"

    ''' <summary>
    ''' The Tr constants mirror the PGA set above field for field (uc, uv, ed, eo) and are again
    ''' converted with Val.
    ''' </summary>
    Private Sub TextBox155_TextChanged(sender As Object, e As EventArgs) Handles TextBox155.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_uc_Tr = Val(TextBox155.Text)
        End If
    End Sub

    Private Sub TextBox154_TextChanged(sender As Object, e As EventArgs) Handles TextBox154.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_uv_Tr = Val(TextBox154.Text)
        End If
    End Sub

    Private Sub TextBox153_TextChanged(sender As Object, e As EventArgs) Handles TextBox153.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_ed_Tr = Val(TextBox153.Text)
        End If
    End Sub

    Private Sub TextBox152_TextChanged(sender As Object, e As EventArgs) Handles TextBox152.TextChanged
        If ss IsNot Nothing Then
            ss.Alpha_eo_Tr = Val(TextBox152.Text)
        End If
    End Sub

#End Region

#Region "Critical Element Advanced Settings"

    ''' <summary>
    ''' Each check box in this region writes its Checked state to one flag of ss. Only the last box
    ''' does more.
    ''' </summary>
    Private Sub CheckBox57_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox57.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalFoundation = CheckBox57.Checked
        End If
    End Sub

    Private Sub CheckBox56_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox56.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalBeam = CheckBox56.Checked
        End If
    End Sub

    Private Sub CheckBox55_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox55.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalColumn = CheckBox55.Checked
        End If
    End Sub

    Private Sub CheckBox60_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox60.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalRCWall = CheckBox60.Checked
        End If
    End Sub

    Private Sub CheckBox59_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox59.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalMasonry = CheckBox59.Checked
        End If
    End Sub

    Private Sub CheckBox58_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox58.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalFloorSlab = CheckBox58.Checked
        End If
    End Sub

    Private Sub CheckBox63_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox63.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalRoof = CheckBox63.Checked
        End If
    End Sub

    Private Sub CheckBox62_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox62.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalStaircase = CheckBox62.Checked
        End If
    End Sub

    ''' <summary>
    ''' Besides the flag, the state enables or disables TextBox121, where the other element's name
    ''' is typed. That toggle happens only while ss is set.
    ''' </summary>
    Private Sub CheckBox61_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox61.CheckedChanged
        If ss IsNot Nothing Then
            ss.CriticalOtherElement = CheckBox61.Checked
            TextBox121.Enabled = CheckBox61.Checked
        End If
    End Sub

    ''' <summary>
    ''' The name is stored even while TextBox121 is disabled, because the handler runs on any Text
    ''' change, including changes made from code.
    ''' </summary>
    Private Sub TextBox121_TextChanged(sender As Object, e As EventArgs) Handles TextBox121.TextChanged
        If ss IsNot Nothing Then
            ss.CriticalOtherElementName = TextBox121.Text
        End If
    End Sub

#End Region

#Region "Improving Local Mechanisms - Local Modeling"

    ''' <summary>
    ''' MaxThreeChecked runs before the flag is stored because it may uncheck this box. The flag is
    ''' then read back from the box, so a rejected fourth choice ends up False in ss. The string
    ''' argument is the box's position number, from "1" for CheckBox72 to "9" for CheckBox64, and it
    ''' becomes the value shown in the code boxes.
    ''' </summary>
    Private Sub CheckBox72_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox72.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "1")
            ss.ImprovingFoundation = CheckBox72.Checked
        End If
    End Sub

    Private Sub CheckBox71_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox71.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "2")

            ss.ImprovingDuctility = CheckBox71.Checked
        End If
    End Sub

    Private Sub CheckBox70_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox70.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "3")
            ss.ImprovingNode = CheckBox70.Checked
        End If
    End Sub

    Private Sub CheckBox69_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox69.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "4")
            ss.ImprovingWall = CheckBox69.Checked
        End If
    End Sub

    Private Sub CheckBox68_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox68.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "5")
            ss.ImprovingChain = CheckBox68.Checked
        End If
    End Sub

    Private Sub CheckBox67_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox67.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "6")
            ss.ImprovingSlapOrRoof = CheckBox67.Checked
        End If
    End Sub

    Private Sub CheckBox66_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox66.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "7")
            ss.ImprovingThrustDeleted = CheckBox66.Checked
        End If
    End Sub

    ''' <summary>
    ''' The same pattern as above, and this box also enables TextBox123 for the first free-text
    ''' option.
    ''' </summary>
    Private Sub CheckBox65_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox65.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "8")
            ss.ImprovingOther1 = CheckBox65.Checked
            TextBox123.Enabled = CheckBox65.Checked
        End If
    End Sub

    ''' <summary>
    ''' The same pattern, and this box also enables TextBox122 for the second free-text option.
    ''' </summary>
    Private Sub CheckBox64_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox64.CheckedChanged
        If ss IsNot Nothing Then
            MaxThreeChecked(sender, "9")
            ss.ImprovingOther2 = CheckBox64.Checked
            TextBox122.Enabled = CheckBox64.Checked
        End If
    End Sub

    Private Sub TextBox123_TextChanged(sender As Object, e As EventArgs) Handles TextBox123.TextChanged

        If ss IsNot Nothing Then
            ss.ImprovingOther1Name = TextBox123.Text
        End If
    End Sub

    Private Sub TextBox122_TextChanged(sender As Object, e As EventArgs) Handles TextBox122.TextChanged

        If ss IsNot Nothing Then
            ss.ImprovingOther2Name = TextBox122.Text
        End If
    End Sub

    ''' <summary>
    ''' This also fires when MaxThreeChecked writes a into this box. The value is copied to
    ''' TextBox134 so both boxes show the same number, and Val turns an empty slot into 0.
    ''' </summary>
    Private Sub TextBox127_TextChanged(sender As Object, e As EventArgs) Handles TextBox127.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingCode1 = Val(TextBox127.Text)
            TextBox134.Text = TextBox127.Text
        End If
    End Sub

    Private Sub TextBox124_TextChanged(sender As Object, e As EventArgs) Handles TextBox124.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingCode2 = Val(TextBox124.Text)
            TextBox132.Text = TextBox124.Text
        End If
    End Sub

    Private Sub TextBox128_TextChanged(sender As Object, e As EventArgs) Handles TextBox128.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingCode3 = Val(TextBox128.Text)
            TextBox130.Text = TextBox128.Text
        End If
    End Sub

    ''' <summary>
    ''' The percent boxes store their text unconverted, unlike the code boxes above them.
    ''' </summary>
    Private Sub TextBox126_TextChanged(sender As Object, e As EventArgs) Handles TextBox126.TextChanged

        If ss IsNot Nothing Then
            ss.ImprovingCode1_Percent = TextBox126.Text
        End If
    End Sub

    Private Sub TextBox125_TextChanged(sender As Object, e As EventArgs) Handles TextBox125.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingCode2_Percent = TextBox125.Text
        End If
    End Sub

    Private Sub TextBox129_TextChanged(sender As Object, e As EventArgs) Handles TextBox129.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingCode3_Percent = TextBox129.Text
        End If
    End Sub

    ''' <summary>
    ''' These three capacity flags are independent of each other; no count limit applies to them.
    ''' </summary>
    Private Sub CheckBox75_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox75.CheckedChanged
        If ss IsNot Nothing Then
            ss.Capacity_SLC = CheckBox75.Checked
        End If
    End Sub

    Private Sub CheckBox74_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox74.CheckedChanged
        If ss IsNot Nothing Then
            ss.Capacity_SLV = CheckBox74.Checked
        End If
    End Sub

    Private Sub CheckBox73_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox73.CheckedChanged
        If ss IsNot Nothing Then
            ss.Capacity_SLD = CheckBox73.Checked
        End If
    End Sub

#End Region

#Region "Improving Local Mechanisms - Modeling Approximation"

    ''' <summary>
    ''' The PGA and approximation boxes in this region, and the note, copy their text into ss as it
    ''' stands.
    ''' </summary>
    Private Sub TextBox135_TextChanged(sender As Object, e As EventArgs) Handles TextBox135.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingPGA1 = TextBox135.Text
        End If
    End Sub

    Private Sub TextBox133_TextChanged(sender As Object, e As EventArgs) Handles TextBox133.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingPGA2 = TextBox133.Text
        End If
    End Sub

    Private Sub TextBox131_TextChanged(sender As Object, e As EventArgs) Handles TextBox131.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingPGA3 = TextBox131.Text
        End If
    End Sub

    Private Sub TextBox136_TextChanged(sender As Object, e As EventArgs) Handles TextBox136.TextChanged

        If ss IsNot Nothing Then
            ss.ImprovingApproximation1 = TextBox136.Text
        End If
    End Sub

    Private Sub TextBox137_TextChanged(sender As Object, e As EventArgs) Handles TextBox137.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingApproximation2 = TextBox137.Text
        End If
    End Sub

    Private Sub TextBox138_TextChanged(sender As Object, e As EventArgs) Handles TextBox138.TextChanged
        If ss IsNot Nothing Then
            ss.ImprovingApproximation3 = TextBox138.Text
        End If
    End Sub

    Private Sub TextBox139_TextChanged(sender As Object, e As EventArgs) Handles TextBox139.TextChanged
        If ss IsNot Nothing Then
            ss.Note = TextBox139.Text
        End If
    End Sub

#End Region

#Region "SISM Seismic Metrics"

    ''' <summary>
    ''' Keeps at most three of CheckBox64 to CheckBox72 checked and records the checked box numbers
    ''' in a, b and c, then refreshes the six code boxes. Each of the nine handlers calls it with
    ''' its sender and its own number.
    ''' </summary>
    Private Sub MaxThreeChecked(s As CheckBox, n As String)

        Dim ncont As Integer = 0

        ' Only a box being checked needs the count, and the box itself is skipped so ncont counts
        ' the others. If three others are already on, this box is switched off again. That raises
        ' its CheckedChanged a second time and re-enters this method on the unchecked path before
        ' the outer call continues.
        If s.Checked = True Then
            If Not CheckBox72 Is s And CheckBox72.Checked = True Then ncont = ncont + 1
            If Not CheckBox71 Is s And CheckBox71.Checked = True Then ncont = ncont + 1
            If Not CheckBox70 Is s And CheckBox70.Checked = True Then ncont = ncont + 1
            If Not CheckBox69 Is s And CheckBox69.Checked = True Then ncont = ncont + 1
            If Not CheckBox68 Is s And CheckBox68.Checked = True Then ncont = ncont + 1
            If Not CheckBox67 Is s And CheckBox67.Checked = True Then ncont = ncont + 1
            If Not CheckBox66 Is s And CheckBox66.Checked = True Then ncont = ncont + 1
            If Not CheckBox65 Is s And CheckBox65.Checked = True Then ncont = ncont + 1
            If Not CheckBox64 Is s And CheckBox64.Checked = True Then ncont = ncont + 1

            If ncont = 3 Then
                s.Checked = False
            End If
        End If

        ' Example: checking boxes 3, then 1, then 7 gives a = "3", b = "1", c = "7". Unchecking 1
        ' empties b, and checking 5 next puts "5" into b, so a freed slot is reused before later
        ' ones. A box rejected by the limit arrives here unchecked, and since it has no slot,
        ' nothing changes.
        If s.Checked = True Then
            If a = "" Then
                a = n
            ElseIf b = "" Then
                b = n
            ElseIf c = "" Then
                c = n
            End If
        Else
            ' On uncheck only the slot holding n is cleared. The ElseIf chain stops at the first
            ' match, and the other slots keep their positions instead of shifting down.
            If a = n Then
                a = ""
            ElseIf b = n Then
                b = ""
            ElseIf c = n Then
                c = ""
            End If
        End If
        ' Writing these boxes raises their TextChanged handlers, which store ImprovingCode1 to 3
        ' through Val, so an empty slot is saved as 0. The mirror boxes are also set directly
        ' here.
        TextBox127.Text = a
        TextBox124.Text = b
        TextBox128.Text = c

        TextBox134.Text = a
        TextBox132.Text = b
        TextBox130.Text = c
    End Sub

#End Region

#Region "Triple strategy list"

    ''' <summary>
    ''' The selected item is stored first, then DestinationCodeSelect writes the code into ss, and
    ''' only then is the code read back for TextBox31. Reading it before the call would show the
    ''' previous code.
    ''' </summary>
    Private Sub ComboBox13_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox13.SelectedIndexChanged
        If ss IsNot Nothing Then
            ss.Destinetion0 = ComboBox13.SelectedItem
            DestinationCodeSelect(ComboBox13.SelectedIndex, False)
            TextBox31.Text = ss.DestinetionCode0
        End If
    End Sub

    ''' <summary>
    ''' The same sequence for the new destination, with IsNew True so that the code lands in
    ''' DestinetionCodeNew.
    ''' </summary>
    Private Sub ComboBox14_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox14.SelectedIndexChanged
        If ss IsNot Nothing Then
            ss.DestinetionNew = ComboBox14.SelectedItem
            DestinationCodeSelect(ComboBox14.SelectedIndex, True)
            TextBox32.Text = ss.DestinetionCodeNew
        End If
    End Sub

    ''' <summary>
    ''' Turns a list index into an S code by adding a fixed offset per block, so the codes skip
    ''' numbers between blocks. Indexes 0 to 12 give S00 to S12, 13 to 18 give S20 to S25, 19 to 35
    ''' give S30 to S46, 36 to 41 give S50 to S55, and 42 to 44 give S60 to S62. From 45 upward the
    ''' offset is 35, so 45 gives S80.
    ''' </summary>
    Private Sub DestinationCodeSelect(i As Integer, IsNew As Boolean)
        Dim m_StrResult As String = ""
        If i < 13 Then
            ' Str puts a leading space before a non-negative number, which Trim removes. Prefixing
            ' "00" and keeping the last two characters pads the result, so 5 becomes "05" and 12
            ' stays "12".
            m_StrResult = "S" & Microsoft.VisualBasic.Right("00" & Trim(Str(i)), 2)                        'da S00 a S12
        ElseIf i > 12 And i < 19 Then
            m_StrResult = "S" & Trim(Str(i + 7))                                     'da S20 a S25
        ElseIf i > 11 And i < 36 Then
            m_StrResult = "S" & Trim(Str(i + 11))                                    'da S30 a S46
        ElseIf i > 35 And i < 42 Then
            m_StrResult = "S" & Trim(Str(i + 14))                                    'da S50 a S55
        ElseIf i > 41 And i < 45 Then
            m_StrResult = "S" & Trim(Str(i + 18))                                    'da S60 a S62
        ElseIf i > 44 Then
            m_StrResult = "S" & Trim(Str(i + 35))                                    'da S80
        End If
        ' The branches above cover every integer, so a code is always computed before it is
        ' stored.
        If IsNew Then
            ss.DestinetionCodeNew = m_StrResult
        Else
            ss.DestinetionCode0 = m_StrResult
        End If
    End Sub

    ''' <summary>
    ''' The current destination uses the one-argument overload, which writes UseCode instead of a
    ''' destination code. The store, compute and read-back order matches the handlers above.
    ''' </summary>
    Private Sub ComboBox15_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox15.SelectedIndexChanged
        If ss IsNot Nothing Then
            ss.CurrentDestination = ComboBox15.SelectedItem
            DestinationCodeSelect(ComboBox15.SelectedIndex)
            TextBox143.Text = ss.UseCode
        End If
    End Sub

    ''' <summary>
    ''' Maps a list index to a use code in three blocks. Indexes 0 to 20 give A.1 to A.21, 21 to 37
    ''' give B.1 to B.17 followed by a suffix from the language dictionary, and from 38 upward the
    ''' code is B.n.b, so 40 gives B.3.b.
    ''' </summary>
    Private Sub DestinationCodeSelect(i As Integer)

        Dim m_StrResult As String = ""

        If i < 21 Then
            m_StrResult = "A." & Trim(Str(i + 1))
        ElseIf i > 20 And i < 38 Then
            ' The suffix comes from Language.GetFromDictionary, so the exact code for this block
            ' depends on the active language entry.
            m_StrResult = "B." & Trim(Str(i - 20)) & Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg036")
        ElseIf i > 37 Then
            m_StrResult = "B." & Trim(Str(i - 37)) & ".b"
        End If
        ' The three tests cover every integer, so UseCode is replaced on every call.
        ss.UseCode = m_StrResult
    End Sub

    ''' <summary>
    ''' Accept is Public, so other code can end the form the same way this button does.
    ''' </summary>
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        Accept()
    End Sub

    ''' <summary>
    ''' Dispose releases the form and its controls directly, without raising the closing events that
    ''' Close goes through in the other button's handler.
    ''' </summary>
    Public Sub Accept()
        Me.Dispose()
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        Me.Close()
    End Sub

#End Region

#Region "TabLocking"

    ''' <summary>
    ''' Each tab-locking box sets its CustomizeTab flag, switches its caption between two dictionary
    ''' texts, and passes the stored flag to the matching UpdateParameters routine. The routine is
    ''' called both when the box is checked and when it is unchecked.
    ''' </summary>
    Private Sub CheckBox9_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox9.CheckedChanged
        If CheckBox9.Checked = True Then
            ss.CustomizeTab1 = True
            CheckBox9.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg037")
        Else
            ss.CustomizeTab1 = False
            CheckBox9.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg038")
        End If
        ' The call passes the value just stored in ss, so the flag must be set first; every
        ' handler below keeps this order.
        UpdateParametersTab1(ss.CustomizeTab1)
    End Sub

    Private Sub CheckBox10_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox10.CheckedChanged
        If CheckBox10.Checked = True Then
            ss.CustomizeTab2 = True
            CheckBox10.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg039")
        Else
            ss.CustomizeTab2 = False
            CheckBox10.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg040")
        End If
        UpdateParametersTab2(ss.CustomizeTab2)
    End Sub

    Private Sub CheckBox11_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox11.CheckedChanged
        If CheckBox11.Checked = True Then
            ss.CustomizeTab12 = True
            CheckBox11.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg041")
        Else
            ss.CustomizeTab12 = False
            CheckBox11.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg042")
        End If
        UpdateParametersTab12(ss.CustomizeTab12)
    End Sub

    Private Sub CheckBox85_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox85.CheckedChanged
        If CheckBox85.Checked = True Then
            ss.CustomizeTab18 = True
            CheckBox85.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg043")
        Else
            ss.CustomizeTab18 = False
            CheckBox85.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg044")
        End If
        ' Here the flag CustomizeTab18 is the one handed to UpdateParametersTab14_18.
        UpdateParametersTab14_18(ss.CustomizeTab18)
    End Sub

    Private Sub CheckBox86_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox86.CheckedChanged
        If CheckBox86.Checked = True Then
            ss.CustomizeTab19 = True
            CheckBox86.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg045")
        Else
            ss.CustomizeTab19 = False
            CheckBox86.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg046")
        End If
        UpdateParametersTab19(ss.CustomizeTab19)
    End Sub

    Private Sub CheckBox87_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox87.CheckedChanged
        If CheckBox87.Checked = True Then
            ss.CustomizeTab22 = True
            CheckBox87.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg047")
        Else
            ss.CustomizeTab22 = False
            CheckBox87.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg048")
        End If
        UpdateParametersTab22(ss.CustomizeTab22)
    End Sub

    Private Sub CheckBox88_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox88.CheckedChanged
        If CheckBox88.Checked = True Then
            ss.CustomizeTab23 = True
            CheckBox88.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg049")
        Else
            ss.CustomizeTab23 = False
            CheckBox88.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg050")
        End If
        UpdateParametersTab23(ss.CustomizeTab23)
    End Sub

    Private Sub CheckBox89_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox89.CheckedChanged
        If CheckBox89.Checked = True Then
            ss.CustomizeTab26_28 = True
            CheckBox89.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg051")
        Else
            ss.CustomizeTab26_28 = False
            CheckBox89.Text = Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg052")
        End If
        ' A single flag, CustomizeTab26_28, drives UpdateParametersTab26_28 in both states.
        UpdateParametersTab26_28(ss.CustomizeTab26_28)
    End Sub

#End Region

End Class
