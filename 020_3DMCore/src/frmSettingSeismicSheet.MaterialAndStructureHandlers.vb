' Copies edits made on the form's material, structure, site and history controls into the
' properties of ss as they happen, and each handler does nothing while ss is Nothing. Radio-button
' groups become enum values through selector methods that reread every button in a fixed order. In
' each group that has one, the Altro choice also enables a matching free-text box whose text is
' stored separately. Four date boxes share the pop-up calendar cal: a click places it under the
' box, records the box in cal.Tag and preselects the stored date, and DateChanged writes the
' picked date back to the fields that tag selects and to the box text. Clicks on group boxes and
' tab pages, or focus leaving the calendar, hide it again.
Partial Public Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below bind to these controls, so a field and the
    ''' Handles clauses that name it must be renamed together.
    ''' </summary>
    Friend WithEvents RadioButton16 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton15 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton14 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton13 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton12 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton11 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton10 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton9 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton20 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton19 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton21 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton22 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton23 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton33 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton34 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton35 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton36 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton37 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton38 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox44 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton26 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton25 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton27 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton28 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton30 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton31 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton32 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButton17 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox7 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox27 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton47 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton8 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Maps the checked main-material button to ss.MainMaterial, testing RadioButton9 to
    ''' RadioButton16 in that order so the first checked one wins. TextBox34 is disabled first and
    ''' re-enabled only for Altro, so leaving Altro disables it while its text and
    ''' ss.OtherMainMaterial stay as they were. With no button checked the material is unchanged but
    ''' the box is still disabled. Callers must ensure ss is not Nothing.
    ''' </summary>
    Private Sub MainMaterialselect()

        TextBox34.Enabled = False
        If RadioButton9.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.CA
        ElseIf RadioButton10.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.Acciaio
        ElseIf RadioButton11.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.Acciaio_Cls
        ElseIf RadioButton12.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.Muratura
        ElseIf RadioButton13.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.Legno
        ElseIf RadioButton14.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.Muratura_CA
        ElseIf RadioButton15.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.Prefabb_CA_CAP
        ElseIf RadioButton16.Checked Then
            ss.MainMaterial = SeismicSheet.MainMaterialEnum.Altro
            TextBox34.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Stores the Altro material text on every change, including text set from code while the box
    ''' is disabled.
    ''' </summary>
    Private Sub TextBox34_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox34.TextChanged
        If Not (ss Is Nothing) Then
            ss.OtherMainMaterial = TextBox34.Text
        End If
    End Sub
    ''' <summary>
    ''' Each of the eight material handlers only forwards to MainMaterialselect. Moving the choice
    ''' raises CheckedChanged on the button being checked and on the one being unchecked; because
    ''' the selector ignores sender and rereads every button, whichever event fires last sees the
    ''' final state.
    ''' </summary>
    Private Sub RadioButton9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton9.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub RadioButton10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton10.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub RadioButton11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton11.CheckedChanged
        If (Not (ss Is Nothing)) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub RadioButton12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton12.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub RadioButton13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton13.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub RadioButton14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton14.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub RadioButton15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton15.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub RadioButton16_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton16.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MainMaterialselect()
        End If
    End Sub
    Private Sub TextBox28_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox28.TextChanged
        If Not (ss Is Nothing) Then

            ' Val reads only the leading number, so "12abc" gives 12 and text with no leading
            ' digits gives 0. CInt then rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
            ' A value beyond the Integer range, such as 3000000000, makes CInt throw
            ' OverflowException inside this event.
            ss.PeopleInBuilding = CInt(Val(TextBox28.Text))
        End If
    End Sub
    ''' <summary>
    ''' Copies the check state straight into ss.BuildingUsed; CheckBox79 and CheckBox80 below follow
    ''' the same one-to-one pattern.
    ''' </summary>
    Private Sub CheckBox78_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox78.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.BuildingUsed = CheckBox78.Checked
        End If

    End Sub
    Private Sub CheckBox79_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox79.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.OpenFor = CheckBox79.Checked
        End If
    End Sub
    Private Sub CheckBox80_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox80.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.WeakPeople = CheckBox80.Checked
        End If
    End Sub
    ''' <summary>
    ''' Maps the checked button to ss.Morphology, testing RadioButton22, 21, 19 and 23 in that
    ''' order. Unlike the other selectors it has no free-text box and no reset step, so with none
    ''' checked the previous value is kept. Callers must ensure ss is not Nothing.
    ''' </summary>
    Private Sub MorphologySelect()

        If RadioButton22.Checked Then
            ss.Morphology = SeismicSheet.MorphologyEnum.Cresata
        ElseIf RadioButton21.Checked Then
            ss.Morphology = SeismicSheet.MorphologyEnum.Pforte
        ElseIf RadioButton19.Checked Then
            ss.Morphology = SeismicSheet.MorphologyEnum.Pleggero
        ElseIf RadioButton23.Checked Then
            ss.Morphology = SeismicSheet.MorphologyEnum.Pianura
        End If

    End Sub
    ''' <summary>
    ''' The four morphology handlers only forward to MorphologySelect, which ignores sender, so any
    ''' of them gives the same result for the same set of checked buttons.
    ''' </summary>
    Private Sub RadioButton22_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton22.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MorphologySelect()
        End If
    End Sub
    Private Sub RadioButton21_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton21.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MorphologySelect()
        End If
    End Sub
    Private Sub RadioButton19_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton19.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MorphologySelect()
        End If
    End Sub
    Private Sub RadioButton23_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton23.CheckedChanged
        If Not (ss Is Nothing) Then
            Call MorphologySelect()
        End If
    End Sub
    Private Sub RadioButton20_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton20.CheckedChanged
        If Not (ss Is Nothing) Then

            ' Only this button's own state is stored, so when it becomes unchecked this handler
            ' runs again and ss.Landslide becomes False.
            ss.Landslide = RadioButton20.Checked
        End If
    End Sub
    ''' <summary>
    ''' CheckBox1 through CheckBox7 each map one-to-one onto a Boolean in ss with no cross-checks,
    ''' so any combination of them can be stored.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.OverElevation = CheckBox1.Checked
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.Expansion = CheckBox2.Checked
        End If
    End Sub
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.DestinationChange = CheckBox3.Checked
        End If
    End Sub
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.StructutralChange1 = CheckBox4.Checked
        End If
    End Sub
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.StructutralChange2 = CheckBox5.Checked
        End If
    End Sub
    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.SeismicImprovement = CheckBox6.Checked
        End If
    End Sub
    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.OnlyRepair = CheckBox7.Checked
        End If
    End Sub
    ''' <summary>
    ''' Stores the flag and ties TextBox147's Enabled to it; unchecking keeps the box text and
    ''' ss.OtherTypeName. Because the enable step sits inside the ss guard, a toggle made while ss
    ''' is Nothing leaves the box's enabled state unchanged.
    ''' </summary>
    Private Sub CheckBox81_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox81.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.OtherType = CheckBox81.Checked
            If CheckBox81.Checked Then
                TextBox147.Enabled = True
            Else
                TextBox147.Enabled = False
            End If

        End If
    End Sub
    ''' <summary>
    ''' TextChanged also fires for text set from code, so filling this box while ss is set writes
    ''' the value back as well.
    ''' </summary>
    Private Sub TextBox147_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox147.TextChanged
        If Not (ss Is Nothing) Then

            ss.OtherTypeName = TextBox147.Text
        End If
    End Sub
    Private Sub ComboBox7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox7.SelectedIndexChanged
        If Not (ss Is Nothing) Then

            ' CStr gives the selected item's string form. When the selection is cleared,
            ' SelectedItem is Nothing and CStr returns Nothing, so ss.EventCode1 becomes Nothing
            ' instead of keeping its old value. The five combo handlers below follow the same
            ' rule.
            ss.EventCode1 = CStr(ComboBox7.SelectedItem)
        End If
    End Sub
    Private Sub ComboBox8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox8.SelectedIndexChanged
        If Not (ss Is Nothing) Then

            ss.EventCode2 = CStr(ComboBox8.SelectedItem)
        End If
    End Sub
    Private Sub ComboBox9_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox9.SelectedIndexChanged
        If Not (ss Is Nothing) Then

            ss.EventCode3 = CStr(ComboBox9.SelectedItem)
        End If
    End Sub
    Private Sub ComboBox10_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox10.SelectedIndexChanged
        If Not (ss Is Nothing) Then

            ss.InterventType1 = CStr(ComboBox10.SelectedItem)
        End If
    End Sub
    Private Sub ComboBox11_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox11.SelectedIndexChanged
        If Not (ss Is Nothing) Then

            ss.InterventType2 = CStr(ComboBox11.SelectedItem)
        End If
    End Sub
    Private Sub ComboBox12_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox12.SelectedIndexChanged
        If Not (ss Is Nothing) Then

            ss.InterventType3 = CStr(ComboBox12.SelectedItem)
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared calendar under whichever of the four date boxes was clicked and preselects
    ''' the date already stored for it.
    ''' </summary>
    Private Sub TextBox19_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox33.Click, TextBox21.Click, TextBox20.Click, TextBox19.Click
        If Not (ss Is Nothing) Then
            ' The box goes into Tag before SelectionEnd is set, so any DateChanged raised from
            ' here on writes to this box and not to the one used last.
            cal.Tag = sender
            ' Adding the Left of the box and of its three nearest ancestors gives a position in
            ' the coordinates of the fourth ancestor, where cal must sit for the two to line up.
            ' For example, a box at Left 10 inside containers at 20, 4 and 8 gives 42. Each box
            ' needs three ancestors, or the Parent chain throws NullReferenceException.
            cal.Left = sender.Left + CType(sender, Control).Parent.Left + CType(sender, Control).Parent.Parent.Left + CType(sender, Control).Parent.Parent.Parent.Left
            ' Top starts from the box's Bottom, so the calendar opens just below it.
            cal.Top = sender.Bottom + CType(sender, Control).Parent.Top + CType(sender, Control).Parent.Parent.Top + CType(sender, Control).Parent.Parent.Parent.Top
            ' The stored parts are rebuilt into a Date. CInt throws InvalidCastException on
            ' non-numeric parts, and New Date throws ArgumentOutOfRangeException for impossible
            ' values such as month 13 or day 31 of month 4, so the parts must be valid before a
            ' box is clicked.
            If sender Is TextBox19 Then
                cal.SelectionEnd = New Date(CInt(ss.Date1Year), CInt(ss.Date1Month), CInt(ss.Date1Day))
            ElseIf sender Is TextBox20 Then
                cal.SelectionEnd = New Date(CInt(ss.Date2Year), CInt(ss.Date2Month), CInt(ss.Date2Day))
            ElseIf sender Is TextBox21 Then
                cal.SelectionEnd = New Date(CInt(ss.Date3Year), CInt(ss.Date3Month), CInt(ss.Date3Day))
            ElseIf sender Is TextBox33 Then
                ' The general date reads ss.year, ss.month and ss.day directly; cal_DateChanged
                ' stores these as numbers, not strings.
                cal.SelectionEnd = New Date(ss.year, ss.month, ss.day)
            End If
            ' With a one-day limit, SelectionEnd is the picked day, which cal_DateChanged relies
            ' on.
            cal.MaxSelectionCount = 1
            cal.Visible = True
            cal.BringToFront()
            ' Focus is needed so the calendar can later raise LostFocus, which hides it.
            cal.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Writes the picked day into the fields chosen by cal.Tag and then rewrites that box's text.
    ''' cal.Tag must hold one of the four boxes, as set by TextBox19_Click.
    ''' </summary>
    Private Sub cal_DateChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles cal.DateChanged
        If Not ss Is Nothing Then

            ' Date drops any time part, so only the day, month and year are copied.
            Dim d As Date = cal.SelectionEnd.Date
            If cal.Tag Is TextBox19 Then
                ss.Date1Day = CStr(d.Day)
                ss.Date1Month = CStr(d.Month)
                ss.Date1Year = CStr(d.Year)
            ElseIf cal.Tag Is TextBox20 Then
                ss.Date2Day = CStr(d.Day)
                ss.Date2Month = CStr(d.Month)
                ss.Date2Year = CStr(d.Year)
            ElseIf cal.Tag Is TextBox21 Then
                ss.Date3Day = CStr(d.Day)
                ss.Date3Month = CStr(d.Month)
                ss.Date3Year = CStr(d.Year)
            ElseIf cal.Tag Is TextBox33 Then
                ss.day = d.Day
                ss.month = d.Month
                ss.year = d.Year
            End If
            ' Str puts a leading space before positive numbers and Trim removes it, so day 5 of
            ' month 3 gives "5/3/" followed by the year, with no zero padding.
            CType(cal.Tag, System.Windows.Forms.TextBox).Text = Trim(Str(d.Day)) + "/" + Trim(Str(d.Month)) + "/" + Trim(Str(d.Year))
        End If
    End Sub
    ''' <summary>
    ''' Focus moving to another focusable control hides the calendar; clicks on group boxes and tab
    ''' pages are handled separately below.
    ''' </summary>
    Private Sub cal_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cal.LostFocus
        cal.Visible = False
    End Sub

    ''' <summary>
    ''' These container click handlers hide the calendar without the ss guard, and hiding an already
    ''' hidden calendar has no effect.
    ''' </summary>
    Private Sub GroupBox15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox15.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox16.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox17.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox18.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox19.Click
        cal.Visible = False
    End Sub

    ''' <summary>
    ''' One handler serves both TabPage3 and TabPage1.
    ''' </summary>
    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage3.Click, TabPage1.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox4.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox5.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox6.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox73.Click
        cal.Visible = False
    End Sub

    Private Sub GroupBox74_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox74.Click
        cal.Visible = False
    End Sub

    ''' <summary>
    ''' Stores the flag and enables GroupBox20 and GroupBox27 only while it is checked. Disabling a
    ''' group box greys out its child controls but keeps their checked states and the values already
    ''' copied into ss.
    ''' </summary>
    Private Sub RadioButton17_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton17.CheckedChanged
        If Not (ss Is Nothing) Then

            ss.Perimeter = RadioButton17.Checked
            If RadioButton17.Checked Then
                GroupBox20.Enabled = True
                GroupBox27.Enabled = True
            Else
                GroupBox20.Enabled = False
                GroupBox27.Enabled = False
            End If
        End If

    End Sub
    ''' <summary>
    ''' Maps the checked button to ss.OrganizationSystemCA, testing RadioButton32, 31, 30, 26, 28,
    ''' 27 and 25 in that order. TextBox43 is disabled first and re-enabled only for Altro, and with
    ''' none checked the value is unchanged but the box is still disabled.
    ''' </summary>
    Private Sub OrganizationSystemCASelect()
        TextBox43.Enabled = False
        If RadioButton32.Checked Then
            ss.OrganizationSystemCA = SeismicSheet.OrganizationSystemCAEnum.Telai2D
        ElseIf RadioButton31.Checked Then
            ss.OrganizationSystemCA = SeismicSheet.OrganizationSystemCAEnum.Telai1D
        ElseIf RadioButton30.Checked Then
            ss.OrganizationSystemCA = SeismicSheet.OrganizationSystemCAEnum.Pareti2D
        ElseIf RadioButton26.Checked Then
            ss.OrganizationSystemCA = SeismicSheet.OrganizationSystemCAEnum.Nucleo
        ElseIf RadioButton28.Checked Then
            ss.OrganizationSystemCA = SeismicSheet.OrganizationSystemCAEnum.Pareti1D
        ElseIf RadioButton27.Checked Then
            ss.OrganizationSystemCA = SeismicSheet.OrganizationSystemCAEnum.Telaio_Pareti
        ElseIf RadioButton25.Checked Then
            ss.OrganizationSystemCA = SeismicSheet.OrganizationSystemCAEnum.Altro
            TextBox43.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' One handler covers all seven buttons of the group. Because the selector ignores sender, a
    ''' new button must be added both to this Handles list and to OrganizationSystemCASelect.
    ''' </summary>
    Private Sub RadioButton32_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton32.CheckedChanged, RadioButton31.CheckedChanged, RadioButton30.CheckedChanged, RadioButton28.CheckedChanged, RadioButton27.CheckedChanged, RadioButton26.CheckedChanged, RadioButton25.CheckedChanged
        If Not (ss Is Nothing) Then
            Call OrganizationSystemCASelect()
        End If
    End Sub

    Private Sub TextBox43_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox43.TextChanged
        If Not (ss Is Nothing) Then

            ' Stored on every change, including while TextBox43 is disabled.
            ss.OtherSystemCA = TextBox43.Text
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for ss.OrganizationSystemSteel, with the order RadioButton38, 37, 36, 125, 35,
    ''' 34 and 33; Altro on RadioButton33 enables TextBox44.
    ''' </summary>
    Private Sub OrganizationSystemSteelSelect()
        TextBox44.Enabled = False
        If RadioButton38.Checked Then
            ss.OrganizationSystemSteel = SeismicSheet.OrganizationSystemSteelEnum.Telai
        ElseIf RadioButton37.Checked Then
            ss.OrganizationSystemSteel = SeismicSheet.OrganizationSystemSteelEnum.ControventiConc
        ElseIf RadioButton36.Checked Then
            ss.OrganizationSystemSteel = SeismicSheet.OrganizationSystemSteelEnum.ControventiEcc
        ElseIf RadioButton125.Checked Then
            ss.OrganizationSystemSteel = SeismicSheet.OrganizationSystemSteelEnum.Mensola
        ElseIf RadioButton35.Checked Then
            ss.OrganizationSystemSteel = SeismicSheet.OrganizationSystemSteelEnum.Telaio_Controventato
        ElseIf RadioButton34.Checked Then
            ss.OrganizationSystemSteel = SeismicSheet.OrganizationSystemSteelEnum.Tensostruttura
        ElseIf RadioButton33.Checked Then
            ss.OrganizationSystemSteel = SeismicSheet.OrganizationSystemSteelEnum.Altro
            TextBox44.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' RadioButton33 is listed first here but tested last in the selector, and only the selector's
    ''' order decides the stored value.
    ''' </summary>
    Private Sub RadioButton38_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton33.CheckedChanged, RadioButton38.CheckedChanged, RadioButton37.CheckedChanged, RadioButton36.CheckedChanged, RadioButton35.CheckedChanged, RadioButton34.CheckedChanged, RadioButton125.CheckedChanged
        If Not (ss Is Nothing) Then
            Call OrganizationSystemSteelSelect()
        End If
    End Sub
    Private Sub TextBox44_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox44.TextChanged
        If Not (ss Is Nothing) Then

            ' Stored on every change, including while TextBox44 is disabled.
            ss.OtherSystemSteel = TextBox44.Text
        End If
    End Sub

    Private Sub RadioButton8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton8.CheckedChanged
        If Not (ss Is Nothing) Then

            ' Only this button's state is stored, so when it becomes unchecked this handler runs
            ' again and ss.LandslideR4 becomes False.
            ss.LandslideR4 = RadioButton8.Checked
        End If
    End Sub

    Private Sub RadioButton47_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton47.CheckedChanged
        If Not (ss Is Nothing) Then

            ' Same rule as RadioButton8: unchecking this button sets ss.AlluvionR4 back to False.
            ss.AlluvionR4 = RadioButton47.Checked
        End If
    End Sub
End Class
