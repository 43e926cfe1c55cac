' Edits a CAMStripesTemplate through the controls of Panel19, in both directions. ShowDetails and
' GetDetailsPanelFor store the template in CurrentFormat and, for the CAMStripes format type only,
' copy it into the controls or return the panel. The change handlers then copy each edited control
' value back into CurrentFormat and set ParentFormEditTemplates.Modified. The three direction
' check boxes (H, V, D) decide which step, tension and envelope controls are enabled and whether
' the shared material and ductility controls stay active. The strip-type combo box decides whether
' material values are typed in or filled with fixed defaults. Almost every handler casts
' CurrentFormat to CAMStripesTemplate, so a template must be loaded before any of these controls
' change.
Imports System.Math
Imports ThemeManagementUI
Imports BaseLyr
Imports lang3dm
Imports System.Windows.Forms

Partial Public Class frmDetailsOnCAMTemplates
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Members carry explicit values from 1 to 8, so the value 0 matches no member.
    ''' </summary>
    Public Enum CaseToPrepareType
        Elements = 1
        MaterialsOthers = 2
        FULaws = 3
        Sections = 4
        Functions = 5
        MaterialsMasonry = 6
        FloorSections = 7
        CAM = 8
    End Enum

    ''' <summary>
    ''' Entry point for loading a template into the controls; a null argument is ignored and any
    ''' format type other than CAMStripes only produces an error box.
    ''' </summary>
    Public Sub ShowDetails(ByVal p As PastableFormat)
        If p Is Nothing Then Exit Sub
        ' CurrentFormat is assigned before the type check, so it also holds a rejected format
        ' after the error box is shown.
        CurrentFormat = p
        Select Case p.FormatType
            Case formatType.CAMStripes
                tShowDetails(p)
            Case Else
                ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", MsgBoxStyle.Critical, "3DMacro")
        End Select
    End Sub
    ''' <summary>
    ''' Copies every template field into its control. Setting a control raises that control's change
    ''' handler, which writes the value back into CurrentFormat and sets Modified, so the Modified
    ''' flag is saved here and put back at the end.
    ''' </summary>
    Public Sub tShowDetails(ByVal p As CAMStripesTemplate)
        Dim oldmodified As Boolean = False
        If Not (ParentFormEditTemplates Is Nothing) Then _
        oldmodified = ParentFormEditTemplates.Modified
        CurrentFormat = p
        ' The InoxCheck radio pair is only set when the item text at index StripType differs from
        ' the Msg014 dictionary entry; otherwise the radios keep whatever state they already have.
        If Not (ComboBox4.Items.Item(p.StripType).ToString = Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg014")) Then
            RadioButton40.Checked = p.InoxCheck
            RadioButton41.Checked = Not p.InoxCheck
        End If
        ComboBox1.Text = p.Procedure
        UnitsControl70.Assign(p.HStep, True, 6)
        UnitsControl71.Assign(p.VStep, True, 6)
        UnitsControl73.Assign(p.DStep, True, 6)
        UnitsControl83.Assign(p.HTension, True, 6)
        UnitsControl82.Assign(p.VTension, True, 6)
        UnitsControl72.Assign(p.DTension, True, 6)
        UnitsControl86.Assign(p.Fy, True, 6)
        UnitsControl85.Assign(p.An, True, 6)
        UnitsControl84.Assign(p.E, True, 6)
        Dim ductility As Single = p.Ductility
        CheckBox4.Checked = p.HCheck
        CheckBox3.Checked = p.VCheck
        CheckBox5.Checked = p.DCheck
        UnitsControl1.Assign(ductility, True, 6)
        ' If Collocation is neither Rectangular nor Quinconce, both radio buttons end up
        ' unchecked.
        RadioButton1.Checked = p.Collocation = CAMStripesTemplate.CAMCollocationEnum.Rectangular
        RadioButton2.Checked = p.Collocation = CAMStripesTemplate.CAMCollocationEnum.Quinconce
        ' HEnvelop, VEnvelop and DEnvelop must lie within each spinner's Minimum and Maximum,
        ' otherwise setting Value throws ArgumentOutOfRangeException.
        NumericUpDown7.Value = p.HEnvelop
        NumericUpDown8.Value = p.VEnvelop
        NumericUpDown9.Value = p.DEnvelop
        ' Setting the strip type last raises ComboBox4_SelectedIndexChanged, which decides the
        ' lock state of the material fields and, for index 0, fills An, Fy and E itself.
        ComboBox4.SelectedIndex = p.StripType
        ' Restoring the saved flag means that loading a template does not count as an edit.
        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = oldmodified
    End Sub
    ''' <summary>
    ''' Returns Panel19 for a CAMStripes template and Nothing for null or any other type; like
    ''' ShowDetails it also sets CurrentFormat.
    ''' </summary>
    Public Function GetDetailsPanelFor(ByVal p As PastableFormat) As System.Windows.Forms.Panel
        If p Is Nothing Then Return Nothing
        CurrentFormat = p
        Select Case p.FormatType
            Case formatType.CAMStripes
                Return tGetDetailsPanelFor(p)
            Case Else
                Return Nothing
        End Select
    End Function
    ''' <summary>
    ''' The argument is not used; every handler below calls this only to reach Panel19 so that it
    ''' can refresh it.
    ''' </summary>
    Private Function tGetDetailsPanelFor(ByVal p As CAMStripesTemplate) As System.Windows.Forms.Panel
        Return Panel19
    End Function

#Region " Event Handlers "

    ''' <summary>
    ''' Keeps HCheck equal to the check box and enables or disables the horizontal step, tension and
    ''' envelope controls. Fy, An, E, ductility, the strip type combo and the radio pair are shared
    ''' by all three directions, so they are switched off only when no direction remains checked.
    ''' </summary>
    Private Sub CheckBox4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox4.CheckedChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If CheckBox4.Checked = True Then
            CType(CurrentFormat, CAMStripesTemplate).HCheck = True
        Else
            CType(CurrentFormat, CAMStripesTemplate).HCheck = False
        End If
        If CType(CurrentFormat, CAMStripesTemplate).HCheck = True Then
            NumericUpDown7.Enabled = True
            UnitsControl70.Enabled = True
            UnitsControl83.Enabled = True
            UnitsControl86.Enabled = True
            UnitsControl85.Enabled = True
            UnitsControl84.Enabled = True
            ' UnitsControl1 is disabled only when no direction was active, so ductility is reset
            ' to 1.5 only when this is the first direction turned on; an existing value is kept
            ' when another direction is already checked.
            If UnitsControl1.Enabled = False Then
                UnitsControl1.Enabled = True
                UnitsControl1.Assign(1.5F, True, 6)
            End If
            ' The radio pair stays disabled while the combo shows the strip type named by the
            ' Msg015 dictionary entry, matching the disabled state set in
            ' ComboBox4_SelectedIndexChanged.
            If Not (ComboBox4.Text = Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg015")) Then
                RadioButton40.Enabled = True
                RadioButton41.Enabled = True
            End If
            ComboBox4.Enabled = True
            ' With both H and V on, the diagonal step is derived rather than typed, so its field
            ' is locked, and it is recomputed when D is also on.
            If CType(CurrentFormat, CAMStripesTemplate).VCheck = True Then
                UnitsControl73.SetReadOnly(True, False)
                If CType(CurrentFormat, CAMStripesTemplate).DCheck = True Then
                    ' CalcDdensity stores the unrounded DStep; FormatStd rounds it to text and Val
                    ' parses that text back, so the control shows the rounded number.
                    UnitsControl73.Assign(Val(UtilBase.FormatStd(CalcDdensity(), TypeROUNDEV.round_per_element, False, False)), True, 6)
                End If
            End If
        Else
            ' Turning H off always unlocks the diagonal step field, because the derived value
            ' needs both H and V.
            UnitsControl73.SetReadOnly(False, False)
            NumericUpDown7.Enabled = False
            UnitsControl70.Enabled = False
            UnitsControl83.Enabled = False
            ' Only when V and D are also off are the shared controls disabled and ductility reset
            ' to 1.0.
            If Not CType(CurrentFormat, CAMStripesTemplate).VCheck And Not CType(CurrentFormat, CAMStripesTemplate).DCheck Then
                UnitsControl86.Enabled = False
                UnitsControl85.Enabled = False
                UnitsControl84.Enabled = False
                RadioButton40.Enabled = False
                RadioButton41.Enabled = False
                UnitsControl1.Assign(1.0F, True, 6)
                UnitsControl1.Enabled = False
                ComboBox4.Enabled = False
            End If
        End If
        ' Refreshing Panel19 redraws it with the new direction settings.
        tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()

    End Sub

    ''' <summary>
    ''' Same logic as CheckBox4_CheckedChanged with the roles of H and V swapped; the radio test
    ''' uses the Msg016 entry.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox3.CheckedChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If CheckBox3.Checked = True Then
            CType(CurrentFormat, CAMStripesTemplate).VCheck = True
        Else
            CType(CurrentFormat, CAMStripesTemplate).VCheck = False
        End If
        If CType(CurrentFormat, CAMStripesTemplate).VCheck = True Then
            NumericUpDown8.Enabled = True
            UnitsControl71.Enabled = True
            UnitsControl82.Enabled = True
            UnitsControl86.Enabled = True
            UnitsControl85.Enabled = True
            UnitsControl84.Enabled = True
            If UnitsControl1.Enabled = False Then
                UnitsControl1.Enabled = True
                UnitsControl1.Assign(1.5F, True, 6)
            End If
            If Not (ComboBox4.Text = Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg016")) Then
                RadioButton40.Enabled = True
                RadioButton41.Enabled = True
            End If
            ComboBox4.Enabled = True
            If CType(CurrentFormat, CAMStripesTemplate).HCheck = True Then
                UnitsControl73.SetReadOnly(True, False)
                If CType(CurrentFormat, CAMStripesTemplate).DCheck = True Then
                    UnitsControl73.Assign(Val(UtilBase.FormatStd(CalcDdensity(), TypeROUNDEV.round_per_element, False, False)), True, 6)
                End If
            End If
        Else
            UnitsControl73.SetReadOnly(False, False)
            NumericUpDown8.Enabled = False
            UnitsControl71.Enabled = False
            UnitsControl82.Enabled = False
            If Not CType(CurrentFormat, CAMStripesTemplate).HCheck And Not CType(CurrentFormat, CAMStripesTemplate).DCheck Then
                UnitsControl86.Enabled = False
                UnitsControl85.Enabled = False
                UnitsControl84.Enabled = False
                RadioButton40.Enabled = False
                RadioButton41.Enabled = False
                UnitsControl1.Assign(1.0F, True, 6)
                UnitsControl1.Enabled = False
                ComboBox4.Enabled = False
            End If
        End If
        tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()

    End Sub

    ''' <summary>
    ''' Handles the diagonal direction. When D is turned on, the D step is typed if either H or V is
    ''' off, and computed by CalcDdensity if both are on. Turning D off disables its controls but
    ''' leaves the field's read-only state as it was.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If CheckBox5.Checked = True Then
            CType(CurrentFormat, CAMStripesTemplate).DCheck = True
        Else
            CType(CurrentFormat, CAMStripesTemplate).DCheck = False
        End If
        If CType(CurrentFormat, CAMStripesTemplate).DCheck = True Then
            NumericUpDown9.Enabled = True
            UnitsControl73.Enabled = True
            UnitsControl72.Enabled = True
            UnitsControl86.Enabled = True
            UnitsControl85.Enabled = True
            UnitsControl84.Enabled = True
            If UnitsControl1.Enabled = False Then
                UnitsControl1.Enabled = True
                UnitsControl1.Assign(1.5F, True, 6)
            End If
            If Not (ComboBox4.Text = Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg017")) Then
                RadioButton40.Enabled = True
                RadioButton41.Enabled = True
            End If
            ComboBox4.Enabled = True
            ' Example: H on and V off makes the first test true, so the D step field becomes
            ' editable.
            If Not CType(CurrentFormat, CAMStripesTemplate).HCheck Or Not CType(CurrentFormat, CAMStripesTemplate).VCheck Then
                UnitsControl73.SetReadOnly(False, False)
            Else
                UnitsControl73.Assign(Val(UtilBase.FormatStd(CalcDdensity(), TypeROUNDEV.round_per_element, False, False)), True, 6)
            End If
        Else
            NumericUpDown9.Enabled = False
            UnitsControl73.Enabled = False
            UnitsControl72.Enabled = False
            If Not CType(CurrentFormat, CAMStripesTemplate).VCheck And Not CType(CurrentFormat, CAMStripesTemplate).HCheck Then
                UnitsControl86.Enabled = False
                UnitsControl85.Enabled = False
                UnitsControl84.Enabled = False
                RadioButton40.Enabled = False
                RadioButton41.Enabled = False
                UnitsControl1.Assign(1.0F, True, 6)
                UnitsControl1.Enabled = False
                ComboBox4.Enabled = False
            End If
        End If
        tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()

    End Sub

    ''' <summary>
    ''' The three envelope handlers store the spinner value as an integer. Convert.ToInt32 on a
    ''' Decimal rounds halves to even, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Private Sub NumericUpDown7_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown7.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then
            CType(CurrentFormat, CAMStripesTemplate).HEnvelop = Convert.ToInt32(NumericUpDown7.Value)
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    Private Sub NumericUpDown8_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown8.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then
            CType(CurrentFormat, CAMStripesTemplate).VEnvelop = Convert.ToInt32(NumericUpDown8.Value)
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    Private Sub NumericUpDown9_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown9.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then
            CType(CurrentFormat, CAMStripesTemplate).DEnvelop = Convert.ToInt32(NumericUpDown9.Value)
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Stores the selected index as StripType, then either unlocks the material fields for free
    ''' entry or locks them and shows preset values.
    ''' </summary>
    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
           ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then
            CType(CurrentFormat, CAMStripesTemplate).StripType = ComboBox4.SelectedIndex
            ' For the strip type named by the Msg018 entry, the radio pair no longer applies, and
            ' the values already in the three fields are taken as the template's own.
            If ComboBox4.Text = Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg018") Then
                RadioButton40.Enabled = False
                RadioButton41.Enabled = False
                UnitsControl86.SetReadOnly(False, False)
                UnitsControl85.SetReadOnly(False, False)
                UnitsControl84.SetReadOnly(False, False)
                CType(CurrentFormat, CAMStripesTemplate).An = UnitsControl85.GetValue(0)
                CType(CurrentFormat, CAMStripesTemplate).Fy = UnitsControl86.GetValue(0)
                CType(CurrentFormat, CAMStripesTemplate).E = UnitsControl84.GetValue(0)
            Else
                RadioButton40.Enabled = True
                RadioButton41.Enabled = True
                UnitsControl86.SetReadOnly(True, False)
                UnitsControl85.SetReadOnly(True, False)
                UnitsControl84.SetReadOnly(True, False)
                ' Only index 0 has presets. For example, index 0 with RadioButton40 checked gives
                ' An 0.171, Fy 25 and E 20000. Any other index keeps the template's current values
                ' and only locks the fields.
                Select Case ComboBox4.SelectedIndex
                    Case 0
                        CType(CurrentFormat, CAMStripesTemplate).An = 0.171F
                        If RadioButton40.Checked = True Then
                            CType(CurrentFormat, CAMStripesTemplate).Fy = 25
                            CType(CurrentFormat, CAMStripesTemplate).E = 20000
                        Else
                            CType(CurrentFormat, CAMStripesTemplate).Fy = 54
                            CType(CurrentFormat, CAMStripesTemplate).E = 20000
                        End If
                End Select
                ' The fields are refreshed from the template, so the locked fields always show
                ' what is stored.
                UnitsControl86.Assign(CType(CurrentFormat, CAMStripesTemplate).Fy, True, 6)
                UnitsControl85.Assign(CType(CurrentFormat, CAMStripesTemplate).An, True, 6)
                UnitsControl84.Assign(CType(CurrentFormat, CAMStripesTemplate).E, True, 6)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Derives the diagonal step from HStep (H) and VStep (V): it computes L = √(H²+V²) and α =
    ''' 2·atan(H/V), and returns L·sin(π−α), which equals 2HV/L. For H = 30 and V = 40, L = 50 and
    ''' sin α = 0.96, so D = 48. The result is also written to DStep. DStep_eq is only updated in
    ''' UnitsControl73_ValueChanged.
    ''' </summary>
    Public Function CalcDdensity() As Single
        Dim lunghezza As Single = Sqrt(Pow(CType(CurrentFormat, CAMStripesTemplate).HStep, 2) + Pow(CType(CurrentFormat, CAMStripesTemplate).VStep, 2))
        ' With V = 0 and H > 0, H/V is +Infinity and atan gives π/2, so α ≈ π and D comes out near
        ' zero; with both equal to zero the result is NaN.
        Dim alfa As Single = 2 * Atan(CType(CurrentFormat, CAMStripesTemplate).HStep / CType(CurrentFormat, CAMStripesTemplate).VStep)
        CType(CurrentFormat, CAMStripesTemplate).DStep = lunghezza * Sin(PI - alfa)
        Return CType(CurrentFormat, CAMStripesTemplate).DStep
    End Function

    ''' <summary>
    ''' The template draws itself on the picture box together with the three dimension-line objects;
    ''' CurrentFormat must already hold a CAMStripesTemplate when the box first paints.
    ''' </summary>
    Private Sub PictureBox5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox5.Paint

        CType(CurrentFormat, CAMStripesTemplate).draw(e.Graphics, PictureBox5, CAMDimensionLineV, CAMDimensionLineH, CAMDimensionLineD)

    End Sub

    ''' <summary>
    ''' This also fires when RadioButton40 is cleared because RadioButton41 was chosen, so it covers
    ''' both choices. It sets Fy and E to their fixed pairs, records the choice in InoxCheck and
    ''' updates the two displayed fields.
    ''' </summary>
    Private Sub RadioButton40_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton40.CheckedChanged

        If Not (CurrentFormat Is Nothing) Then
            If RadioButton40.Checked = True Then
                CType(CurrentFormat, CAMStripesTemplate).Fy = 25
                CType(CurrentFormat, CAMStripesTemplate).E = 20000
            Else
                CType(CurrentFormat, CAMStripesTemplate).Fy = 54
                CType(CurrentFormat, CAMStripesTemplate).E = 20000
            End If
            CType(CurrentFormat, CAMStripesTemplate).InoxCheck = RadioButton40.Checked
            UnitsControl86.Assign(CType(CurrentFormat, CAMStripesTemplate).Fy, True, 6)
            UnitsControl84.Assign(CType(CurrentFormat, CAMStripesTemplate).E, True, 6)
        End If

    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on the button being cleared, so only the newly checked button of
    ''' the pair writes Collocation; RadioButton2_CheckedChanged does the same for Quinconce.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged

        If RadioButton1.Checked = True Then
            If Not (ParentFormEditTemplates Is Nothing) Then _
            ParentFormEditTemplates.Modified = True
            CType(CurrentFormat, CAMStripesTemplate).Collocation = CAMStripesTemplate.CAMCollocationEnum.Rectangular
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged

        If RadioButton2.Checked = True Then
            If Not (ParentFormEditTemplates Is Nothing) Then _
            ParentFormEditTemplates.Modified = True
            CType(CurrentFormat, CAMStripesTemplate).Collocation = CAMStripesTemplate.CAMCollocationEnum.Quinconce
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Index 0 shows the diagonal row with the Msg019 label. Any other index hides that row and
    ''' uses the Msg020 label. The procedure is stored by its text, not by its index.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        Select Case ComboBox1.SelectedIndex
            Case 0
                Label3.Text = Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg019")
                CheckBox5.Visible = True
                Label170.Visible = True
                Label171.Visible = True
                Label180.Visible = True
                UnitsControl72.Visible = True
                UnitsControl73.Visible = True
                NumericUpDown9.Visible = True
            Case Else
                Label3.Text = Language.GetFromDictionary("frmDetailsOnCAMTemplates", "frmDetailsOnCAMTemplates_Msg020")
                ' Unchecking CheckBox5 before hiding it runs CheckBox5_CheckedChanged, which
                ' clears DCheck and disables the diagonal controls, so a hidden direction cannot
                ' stay active.
                CheckBox5.Checked = False
                CheckBox5.Visible = False
                Label170.Visible = False
                Label171.Visible = False
                Label180.Visible = False
                UnitsControl72.Visible = False
                UnitsControl73.Visible = False
                NumericUpDown9.Visible = False
        End Select
        If Not (CurrentFormat Is Nothing) Then _
        CType(CurrentFormat, CAMStripesTemplate).Procedure = ComboBox1.Text

    End Sub

    ''' <summary>
    ''' Stores the ductility value; it is also reached when the direction handlers reset
    ''' UnitsControl1 to 1.5 or 1.0.
    ''' </summary>
    Private Sub UnitsControl1_ValueChanged() Handles UnitsControl1.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then CType(CurrentFormat, CAMStripesTemplate).Ductility = UnitsControl1.GetValue(0)

    End Sub

    Private Sub UnitsControl70_ValueChanged() Handles UnitsControl70.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then
            CType(CurrentFormat, CAMStripesTemplate).HStep = UnitsControl70.GetValue(0)
            ' HStep_eq is half the diagonal of the H by V cell; for H = 30 and V = 40 that is 25.
            ' UnitsControl71_ValueChanged stores the same value in VStep_eq.
            CType(CurrentFormat, CAMStripesTemplate).HStep_eq = Sqrt(Pow(CType(CurrentFormat, CAMStripesTemplate).HStep, 2) + Pow(CType(CurrentFormat, CAMStripesTemplate).VStep, 2)) / 2
            ' The D step is recomputed only when the other two directions, V and D, are active as
            ' well.
            If CType(CurrentFormat, CAMStripesTemplate).VCheck = True And CType(CurrentFormat, CAMStripesTemplate).DCheck = True Then
                UnitsControl73.Assign(Val(UtilBase.FormatStd(CalcDdensity(), TypeROUNDEV.round_per_element, False, False)), True, 6)
            End If
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    Private Sub UnitsControl71_ValueChanged() Handles UnitsControl71.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then
            CType(CurrentFormat, CAMStripesTemplate).VStep = UnitsControl71.GetValue(0)
            ' Uses the same formula as HStep_eq, so after either step changes, the one just
            ' updated holds half the current diagonal.
            CType(CurrentFormat, CAMStripesTemplate).VStep_eq = Sqrt(Pow(CType(CurrentFormat, CAMStripesTemplate).HStep, 2) + Pow(CType(CurrentFormat, CAMStripesTemplate).VStep, 2)) / 2
            If CType(CurrentFormat, CAMStripesTemplate).HCheck = True And CType(CurrentFormat, CAMStripesTemplate).DCheck = True Then
                UnitsControl73.Assign(Val(UtilBase.FormatStd(CalcDdensity(), TypeROUNDEV.round_per_element, False, False)), True, 6)
            End If
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    Private Sub UnitsControl73_ValueChanged() Handles UnitsControl73.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then
            CType(CurrentFormat, CAMStripesTemplate).DStep = UnitsControl73.GetValue(0)
            ' DStep_eq is DStep divided by √2; for example, 48 gives about 33.94.
            CType(CurrentFormat, CAMStripesTemplate).DStep_eq = CType(CurrentFormat, CAMStripesTemplate).DStep / Sqrt(2)
            tGetDetailsPanelFor(CType(CurrentFormat, CAMStripesTemplate)).Refresh()
        End If

    End Sub

    ''' <summary>
    ''' The tension handlers, and the Fy, An and E handlers below, copy their field into the
    ''' matching template property without refreshing the panel.
    ''' </summary>
    Private Sub UnitsControl83_ValueChanged() Handles UnitsControl83.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then CType(CurrentFormat, CAMStripesTemplate).HTension = UnitsControl83.GetValue(0)

    End Sub

    Private Sub UnitsControl82_ValueChanged() Handles UnitsControl82.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then CType(CurrentFormat, CAMStripesTemplate).VTension = UnitsControl82.GetValue(0)

    End Sub

    Private Sub UnitsControl72_ValueChanged() Handles UnitsControl72.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then CType(CurrentFormat, CAMStripesTemplate).DTension = UnitsControl72.GetValue(0)

    End Sub

    ''' <summary>
    ''' These three handlers also store values written by the preset logic in
    ''' ComboBox4_SelectedIndexChanged and RadioButton40_CheckedChanged when those values are
    ''' assigned to the fields.
    ''' </summary>
    Private Sub UnitsControl86_ValueChanged() Handles UnitsControl86.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then CType(CurrentFormat, CAMStripesTemplate).Fy = UnitsControl86.GetValue(0)

    End Sub

    Private Sub UnitsControl85_ValueChanged() Handles UnitsControl85.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then CType(CurrentFormat, CAMStripesTemplate).An = UnitsControl85.GetValue(0)

    End Sub

    Private Sub UnitsControl84_ValueChanged() Handles UnitsControl84.ValueChanged

        If Not (ParentFormEditTemplates Is Nothing) Then _
        ParentFormEditTemplates.Modified = True
        If Not (CurrentFormat Is Nothing) Then CType(CurrentFormat, CAMStripesTemplate).E = UnitsControl84.GetValue(0)

    End Sub

#End Region

End Class
