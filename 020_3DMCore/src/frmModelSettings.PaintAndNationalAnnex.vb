' Draws a schematic slope with a small house set on a ledge, and ties the seismic-settings
' controls of the form to the currently selected regulation object. Every handler reaches that
' object through bkRegulations.RegulationCollection(bkCurrentRegulation) and casts it to the
' subtype matching its Type, such as RegulationEU, RegulationITA08 or RegulationITA18. That
' selected regulation is the shared state all members read and write. Edits usually flow from a
' control into a regulation property, then through the regulation or national-annex update
' methods, and end in PrepareSpectrumGraph and CGraph1.ScaleFit, or in CGraph1.Reset when
' ValidatePanel(True) fails. Custom national annexes can be saved to or loaded from a
' semicolon-separated CSV and added to or removed from CB_NADSelect.
Imports System.IO
Imports BaseLyr.GeoApp
Imports BaseLyr.MathBase
Imports BaseLyr.UtilBase
Imports lang3dm
Imports System.Math
Imports ThemeManagementUI


Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

#Region "Painting"

    ''' <summary>
    ''' The figure is built from four fixed pixel points: the slope runs from toeTop down to toeBot,
    ''' and the ledge is cut into it between them. Every geometry value below derives from these
    ''' points, so moving one reshapes the whole drawing.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        Dim footingTop As Point = New Point(0, 73)
        Dim toeTop As Point = New Point(20, 33)
        Dim toeBot As Point = New Point(80, 100)
        Dim soilSurface As Point = New Point(265, 100)

        ' HH is the vertical drop of the slope in pixels: 100 - 33 = 67.
        Dim HH As Single = toeBot.Y - toeTop.Y
        Dim alpha As Single = 0.5235988
        ' tan(0.5235988) is about 0.577, so Bm = 60 - 67 × 0.577, about 21.3 px. Bm is the
        ' horizontal width of the ledge, and it also sets the house width.
        Dim Bm As Single = (toeBot.X - toeTop.X) - (toeBot.Y - toeTop.Y) * Math.Tan(alpha)
        Dim RifY As Single
        ' The ratio of UnitsControl5 to UnitsControl4 sets how far the ledge rises from the slope
        ' bottom, as a fraction of HH. Example: values 10 and 20 give RifY = 33 + 67 - 0.5 × 67 =
        ' 66.5. A zero or negative UnitsControl4 skips the division and puts the ledge at the
        ' bottom.
        If UnitsControl4.GetValue(0) > 0 Then
            RifY = toeTop.Y + HH - (UnitsControl5.GetValue(0) / UnitsControl4.GetValue(0)) * HH
        Else
            RifY = toeTop.Y + HH
        End If
        ' RifX follows the slope face from toeTop with the same tangent, so the ledge starts on
        ' the slope. For RifY 66.5, RifX = 20 + 33.5 × 0.577, about 39.3, and heelBot lands near
        ' 60.6.
        Dim RifX As Single = toeTop.X + (RifY - toeTop.Y) * Math.Tan(alpha)

        Dim HeelTop As Point = New Point(CInt(RifX), CInt(RifY))
        Dim heelBot As Point = New Point(CInt(RifX + Bm), CInt(RifY))

        e.Graphics.Clear(Color.LightSkyBlue)

        ' The two extra points lie 20 px below the bottom line, so the green fill closes beneath
        ' the terrain profile from x 0 to soilSurface.X.
        e.Graphics.FillPolygon(Brushes.Green, {New Point(footingTop.X, toeBot.Y + 20), footingTop, toeTop, HeelTop, heelBot, toeBot, soilSurface, New Point(soilSurface.X, soilSurface.Y + 20)})
        e.Graphics.DrawLine(Pens.Black, footingTop, toeTop)
        e.Graphics.DrawLine(Pens.Black, toeTop, HeelTop)
        e.Graphics.DrawLine(Pens.Black, HeelTop, heelBot)
        e.Graphics.DrawLine(Pens.Black, heelBot, toeBot)
        e.Graphics.DrawLine(Pens.Black, toeBot, soilSurface)

        ' The house body is inset 3 px from each end of the ledge and is 15 px tall. The red roof
        ' triangle spans from 2 px outside the ledge up to a peak 23 px above it, and the lines
        ' that follow outline it.
        e.Graphics.FillRectangle(Brushes.Beige, HeelTop.X + 3, HeelTop.Y - 15, Bm - 6, 15)
        e.Graphics.FillPolygon(Brushes.Red, {New Point(HeelTop.X - 2, HeelTop.Y - 15),
                                             New Point(CInt(HeelTop.X + 3 + Bm / 2 - 3), HeelTop.Y - 23),
                                             New Point(heelBot.X + 2, HeelTop.Y - 15)})
        e.Graphics.DrawRectangle(Pens.Black, HeelTop.X + 3, HeelTop.Y - 15, Bm - 6, 15)

        e.Graphics.DrawLine(Pens.Black, HeelTop.X - 2, HeelTop.Y - 15, HeelTop.X + 3 + Bm / 2 - 3, HeelTop.Y - 23)
        e.Graphics.DrawLine(Pens.Black, HeelTop.X + 3 + Bm / 2 - 3, HeelTop.Y - 23, heelBot.X + 2, HeelTop.Y - 15)
        e.Graphics.DrawLine(Pens.Black, HeelTop.X - 2, HeelTop.Y - 15, heelBot.X + 2, HeelTop.Y - 15)

        ' There are two vertical dimension lines near the right edge. The one 50 px in spans the
        ' full slope height H, and the one 80 px in spans from the ledge down to soil level. Short
        ' horizontal ticks mark their upper ends.
        e.Graphics.DrawLine(Pens.Black, soilSurface.X - 50, toeTop.Y, soilSurface.X - 50, soilSurface.Y)
        e.Graphics.DrawLine(Pens.Black, soilSurface.X - 80, HeelTop.Y, soilSurface.X - 80, soilSurface.Y)

        e.Graphics.DrawLine(Pens.Black, soilSurface.X - 55, toeTop.Y, soilSurface.X - 45, toeTop.Y)
        e.Graphics.DrawLine(Pens.Black, soilSurface.X - 85, HeelTop.Y, soilSurface.X - 75, HeelTop.Y)


        e.Graphics.DrawString("H", Font, Brushes.Black, soilSurface.X - 50, toeTop.Y + HH / 2 - Font.GetHeight() / 2)
        ' The Qe label sits halfway along its line when the gap exceeds one text height. When the
        ' gap is shorter but positive, the label is drawn just above ledge level, centred on the
        ' line. A ledge at ground level gets no label.
        If (soilSurface.Y - HeelTop.Y > Font.GetHeight()) Then
            e.Graphics.DrawString("Qe", Font, Brushes.Black, soilSurface.X - 80, HeelTop.Y + (soilSurface.Y - HeelTop.Y) / 2 - Font.GetHeight() / 2)
        Else
            If (soilSurface.Y - HeelTop.Y > 0) Then
                e.Graphics.DrawString("Qe", Font, Brushes.Black, soilSurface.X - 80 - e.Graphics.MeasureString("Qe", Font).Width / 2, HeelTop.Y - Font.GetHeight())
            End If
        End If

    End Sub

#End Region

    Private Sub TextBox20_TextChanged(sender As Object, e As EventArgs) Handles TextBox20.TextChanged
        TextChanged(TextBox20)
    End Sub

    Private Sub TextBox26_TextChanged(sender As Object, e As EventArgs) Handles TextBox26.TextChanged
        TextChanged(TextBox26)
    End Sub

    Private Sub TextBox27_TextChanged(sender As Object, e As EventArgs) Handles TextBox27.TextChanged
        TextChanged(TextBox27)
    End Sub

    Private Sub TextBox31_TextChanged(sender As Object, e As EventArgs) Handles TextBox31.TextChanged
        TextChanged(TextBox31)
    End Sub

    ''' <summary>
    ''' Shared by four text boxes; the control's Name picks which limit-state property (S, TB, TC or
    ''' TD) receives the text. It runs only when ValidatePanel(True) passes, otherwise the graph is
    ''' cleared. It casts the selected regulation to RegulationEU.
    ''' </summary>
    Private Sub TextChanged(TextBox As TextBox)
        If SuspendCoordinateEvents Then Exit Sub
        If ValidatePanel(True) = True Then
            Dim str As String = TextBox.Text
            ' Points become commas before storing, so "0.35" is stored as the string "0,35".
            str = str.Replace(".", ",")
            ' The same string is copied into every limit-state definition of the regulation, not
            ' only into one.
            For i As Integer = 0 To CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).LimitStateDefinitions.Count - 1
                If TextBox.Name = "TextBox20" Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).LimitStateDefinitions.LimitStateDefinitionCollection(i).S = str
                If TextBox.Name = "TextBox26" Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).LimitStateDefinitions.LimitStateDefinitionCollection(i).TB = str
                If TextBox.Name = "TextBox27" Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).LimitStateDefinitions.LimitStateDefinitionCollection(i).TC = str
                If TextBox.Name = "TextBox31" Then CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).LimitStateDefinitions.LimitStateDefinitionCollection(i).TD = str
            Next

            PrepareSpectrumGraph(model, bkExistingBuilding)
            CGraph1.ScaleFit()
        Else
            CGraph1.Reset()
        End If
    End Sub

    ''' <summary>
    ''' Opens the regulation info dialog, prepared with the code selector and ListBox1, modal and
    ''' owned by this form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim frmRD As New frmRegulationInfo
        frmRD.Prepare(CB_CodeSelect, ListBox1)
        frmRD.ShowDialog(Me)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs)
        Dim frmm As New frmMaps
        frmm.ShowDialog(Me)
    End Sub

    Private Sub Button9_Click_1(sender As Object, e As EventArgs)
        Dim frmm As New frmMaps
        frmm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Modified is set before the suspend check, so even suppressed location changes mark the
    ''' settings as changed. Each Italian regulation type refreshes its own fields; EU and baseclass
    ''' do nothing here, but TextBox13 is refreshed for every type.
    ''' </summary>
    Private Sub LocationVisualizer1_LocationModified(sender As LocationVisualizer) Handles LocationVisualizer1.LocationModified
        Modified = True
        If SuspendCoordinateEvents Then Exit Sub
        Select Case bkRegulations.RegulationCollection(bkCurrentRegulation).Type
            Case Regulation.RegulationType.ITA03
                UpdateFormForRegulationITA03()
            Case Regulation.RegulationType.ITA05
                UpdateFormForRegulationITA05()
            Case Regulation.RegulationType.ITA08
                UpdateFormForRegulationITA08()
            Case Regulation.RegulationType.ITA18
                UpdateFormForRegulationITA18()
            Case Regulation.RegulationType.EU
            Case Regulation.RegulationType.baseclass
        End Select
        ' Shows the reference ag to 4 digits followed by " g".
        TextBox13.Text = FormatStd(bkRegulations.RegulationCollection(bkCurrentRegulation).GetReference_ag, 4, False, False) & " g"
    End Sub

    ''' <summary>
    ''' Copies the location name and address from bkLocationData into the two text boxes.
    ''' </summary>
    Private Sub Button5_Click_1(sender As Object, e As EventArgs) Handles Button5.Click
        tbLocalita.Text = bkLocationData.GetLocation
        tbIndirizzo.Text = bkLocationData.GetAddress
    End Sub

    ''' <summary>
    ''' Only ITA08 and ITA18 react; other types ignore the box. When the box is unchecked, the
    ''' amplifier is forced to 1 and TextBox6 becomes read-only. The explicit update call covers the
    ''' case where the text is already "1", because assigning unchanged text raises no TextChanged.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        If SuspendTextChanged Then Exit Sub
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).IsPGAAmplified = CheckBox1.Checked
            TextBox6.ReadOnly = Not CheckBox1.Checked
            If CheckBox1.Checked = False Then
                TextBox6.Text = 1
                TextBox6ChangedNTC2008()
            End If
        ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).IsPGAAmplified = CheckBox1.Checked
            TextBox6.ReadOnly = Not CheckBox1.Checked
            If CheckBox1.Checked = False Then
                TextBox6.Text = 1
                TextBox6ChangedNTC2017()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes to the NTC variant that matches the regulation type, and returns early while
    ''' bkRegulations is Nothing.
    ''' </summary>
    Private Sub TextBox6_TextChanged(sender As Object, e As EventArgs) Handles TextBox6.TextChanged
        If bkRegulations Is Nothing Then
            Exit Sub
        Else
            If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA08 Then
                TextBox6ChangedNTC2008()
            ElseIf bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
                TextBox6ChangedNTC2017()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scans for the first disallowed character, removes it and exits. The Text change re-raises
    ''' TextChanged, so this runs again on the shorter text until it passes. Allowed are digits and
    ''' punctuation other than - * / \ and comma. Example: "1.2a" loses 'a', and the re-run
    ''' continues with "1.2".
    ''' </summary>
    Private Sub TextBox6ChangedNTC2008()
        If TextBox6.Text = "" Then
            Exit Sub
        Else
            For i = 0 To TextBox6.Text.Length - 1
                If Char.IsNumber(TextBox6.Text.Chars(i)) = False Then
                    If Char.IsPunctuation(TextBox6.Text.Chars(i)) = False Then
                        TextBox6.Text = TextBox6.Text.Remove(i, 1)
                        Exit Sub
                    Else
                        ' A leading punctuation mark is caught at i = 0 and removed, so ".5"
                        ' becomes "5".
                        If Char.IsPunctuation(TextBox6.Text.First) = True Then
                            TextBox6.Text = TextBox6.Text.Remove(i, 1)
                            Exit Sub
                        Else
                            If CStr(TextBox6.Text.Chars(i)) = "-" Or CStr(TextBox6.Text.Chars(i)) = "*" Or CStr(TextBox6.Text.Chars(i)) = "/" Or CStr(TextBox6.Text.Chars(i)) = "\" Or CStr(TextBox6.Text.Chars(i)) = "," Then
                                TextBox6.Text = TextBox6.Text.Remove(i, 1)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next

            ' Logging before and after the assignment shows the raw text next to the value the
            ' property holds after implicit conversion.
            BaseLyr.Logger.Log("Valore1 PGAAmplifier = " & TextBox6.Text)

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).PGAAmplifier = TextBox6.Text

            BaseLyr.Logger.Log("Valore2 PGAAmplifier = " & CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).PGAAmplifier)

            ' With amplification on, the location update is followed by recomputing each limit
            ' state's spectrum from the regulation's ag, F0 and TC. With it off, only the location
            ' update runs.
            If CheckBox1.Checked Then
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked, Nothing, True, Nothing)

                For i = 0 To CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.Count - 1
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateSpectrumData_RegITA08(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).ag, CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).F0, CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).TC, CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08), bkLimitStatesLocked, Nothing, True)
                Next
            Else
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA08).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked, Nothing, True, Nothing)
            End If
            ' The graph is rebuilt only when the panel validates, otherwise it is cleared.
            If ValidatePanel(True) = True Then
                PrepareSpectrumGraph(model, bkExistingBuilding)
                CGraph1.ScaleFit()
            Else
                CGraph1.Reset()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same character filter and update flow as the NTC2008 variant, but on
    ''' RegulationITA18. It adds its own bkRegulations check, writes no log, and passes an extra
    ''' True to UpdateSpectrumData_RegITA18.
    ''' </summary>
    Private Sub TextBox6ChangedNTC2017()
        If TextBox6.Text = "" Then
            Exit Sub
        ElseIf bkRegulations Is Nothing Then
            Exit Sub
        Else
            For i = 0 To TextBox6.Text.Length - 1
                If Char.IsNumber(TextBox6.Text.Chars(i)) = False Then
                    If Char.IsPunctuation(TextBox6.Text.Chars(i)) = False Then
                        TextBox6.Text = TextBox6.Text.Remove(i, 1)
                        Exit Sub
                    Else
                        If Char.IsPunctuation(TextBox6.Text.First) = True Then
                            TextBox6.Text = TextBox6.Text.Remove(i, 1)
                            Exit Sub
                        Else
                            If CStr(TextBox6.Text.Chars(i)) = "-" Or CStr(TextBox6.Text.Chars(i)) = "*" Or CStr(TextBox6.Text.Chars(i)) = "/" Or CStr(TextBox6.Text.Chars(i)) = "\" Or CStr(TextBox6.Text.Chars(i)) = "," Then
                                TextBox6.Text = TextBox6.Text.Remove(i, 1)
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            Next

            CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).PGAAmplifier = TextBox6.Text

            If CheckBox1.Checked Then
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked, Nothing, True, Nothing)

                For i = 0 To CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.Count - 1
                    CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).LimitStateDefinitions.LimitStateDefinitionCollection(i).UpdateSpectrumData_RegITA18(CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).ag, CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).F0, CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).TC, CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18), bkLimitStatesLocked, Nothing, True, True)
                Next
            Else
                CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).UpdateLocationSetting(bkLocationData, bkLimitStatesLocked, Nothing, True, Nothing)
            End If

            If ValidatePanel(True) = True Then
                PrepareSpectrumGraph(model, bkExistingBuilding)
                CGraph1.ScaleFit()
            Else
                CGraph1.Reset()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps index 0, 1 and 2 to 1.1, 1 and 0.9, and returns a localized description through the
    ''' ByRef argument. Any other index leaves description unchanged and returns 0, the default
    ''' Single.
    ''' </summary>
    Private Function SetKFI(ByVal index As Integer, ByRef description As String) As Single
        Select Case index
            Case 0
                description = Language.GetFromDictionary("frmModelSettings", "SetKFI_Case0")
                Return 1.1
            Case 1
                description = Language.GetFromDictionary("frmModelSettings", "SetKFI_Case1")
                Return 1
            Case 2
                description = Language.GetFromDictionary("frmModelSettings", "SetKFI_Case2")
                Return 0.9
        End Select
    End Function

    ''' <summary>
    ''' Stores the consequences class index in the EU regulation, then shows the matching factor and
    ''' description. Example: index 2 shows 0.9 with the SetKFI_Case2 text. Index -1 gives 0 and
    ''' leaves str Nothing.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).ConsequencesClass = ComboBox1.SelectedIndex
        Dim str As String = Nothing
        TextBox9.Text = Convert.ToString(SetKFI(ComboBox1.SelectedIndex, str))
        TextBox7.Text = str
    End Sub

    ''' <summary>
    ''' A value of True shows the four controls, and False always hides them. For EU regulations,
    ''' the national annex's ShowTopographic can turn a True into False.
    ''' </summary>
    Private Sub HideTopographicControl(ByVal show As Boolean)
        If show = True AndAlso bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            Dim NAD = CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationEU).NAD
            show = NAD.ShowTopographic(bkRegulations.RegulationCollection(bkCurrentRegulation))
        End If
        Panel5.Visible = show
        Panel10.Visible = show
        PictureBox1.Visible = show
        Label192.Visible = show
    End Sub

    ''' <summary>
    ''' Stores the selected index as the masonry type of the ITA18 regulation, unless coordinate
    ''' events are suspended.
    ''' </summary>
    Private Sub ComboBoxMuraturaNTC18_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxMuraturaNTC18.SelectedIndexChanged
        If SuspendCoordinateEvents Then Exit Sub
        CType(bkRegulations.RegulationCollection(bkCurrentRegulation), RegulationITA18).MasonryTypeNTC18 = ComboBoxMuraturaNTC18.SelectedIndex
    End Sub

    ''' <summary>
    ''' Indices below reg.NADs.Count map directly to country enum values, and FindNAD then picks the
    ''' annex whose short name matches that country. reg.NAD must be assigned before the Set and
    ''' Populate calls that read it.
    ''' </summary>
    Private Sub ComboBox16_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB_NADSelect.SelectedIndexChanged
        If SuspendChanged Then Exit Sub
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            Dim reg As RegulationEU = bkRegulations.RegulationCollection(bkCurrentRegulation)
            ' The custom export button is enabled only for entries whose text contains "Custom".
            ToolStripButton10.Enabled = CB_NADSelect.SelectedItem.ToString.Contains("Custom")

            If CB_NADSelect.SelectedIndex < reg.NADs.Count Then
                reg.Country = CB_NADSelect.SelectedIndex
                reg.NAD = reg.NADs.Find(AddressOf FindNAD)
                ' Map2 is used only for spectrum type 2, and only when the annex provides one.
                If reg.SpectrumType = 2 AndAlso reg.NAD.Map2 IsNot Nothing Then
                    PictureBox2.Image = reg.NAD.Map2
                Else
                    PictureBox2.Image = reg.NAD.Map1
                End If
                agr_TB.Text = FormatStd(reg.NAD.ag_r, 3, False, False)

                ' ComboBox4 appears only for Portugal and is editable only for spectrum type 2,
                ' but its index is set from PortugalArea in every case.
                ComboBox4.Visible = reg.Country = RegulationEU.CountryEnum.PT
                ComboBox4.Enabled = reg.SpectrumType = 2
                ComboBox4.SelectedIndex = reg.NAD.PortugalArea

                reg.NAD.SetLimitState_ag(TextBox_DL, TextBox_SD, TextBox_NC, reg)
                reg.NAD.SetImportanceFactor(reg, UnitsControl1)
                reg.NAD.SetLSD_Tr(reg)
                reg.NAD.SetAgDescription(LabelDesc_DL, LabelDesc_SD, LabelDesc_NC, reg)
                PrepareSpectrumGraph(model, bkExistingBuilding)
                HideTopographicControl(True)
                ComboBox5.Items.Clear()
                reg.NAD.PopulateZones(reg, ComboBox5)
                ' Panel18 is disabled for the generic EU entry.
                Panel18.Enabled = reg.Country <> RegulationEU.CountryEnum.EU
                PictureBox3.Image = reg.NAD.ImportanceFactorTab
                PictureBox_Flag.Image = reg.NAD.Flag

                ' The code selector is rebuilt from each regulation's GetName and then reselected
                ' at bkCurrentRegulation.
                CB_CodeSelect.Items.Clear()
                For Each item As Regulation In bkRegulations
                    CB_CodeSelect.Items.Add(item.GetName)
                Next
                CB_CodeSelect.SelectedIndex = bkCurrentRegulation
            Else

                ' Indices at or beyond NADs.Count are entries added at runtime. The current annex
                ' is replaced by a new one with "Custom_" prefixes, and the method exits without
                ' refreshing the fields, map or graph.
                reg.NAD = New NationalAnnex(model, "Custom_" & reg.NAD.Name, "Custom_" & reg.NAD.ShortName, reg)
                Exit Sub

            End If

        End If
    End Sub

    ''' <summary>
    ''' This is the predicate for List.Find. The parameter is untyped, so ShortName is late-bound.
    ''' The first annex matching the country short name of the selected index wins, and Find returns
    ''' Nothing when none matches.
    ''' </summary>
    Private Function FindNAD(obj) As Boolean
        If obj.ShortName = RegulationEU.GetCountryShortName(CB_NADSelect.SelectedIndex) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' The CSV is written only if the user confirms the dialog, but the annex short name is added
    ''' to the selector and selected either way. That selection raises the CB_NADSelect handler.
    ''' </summary>
    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            Dim reg As RegulationEU = bkRegulations.RegulationCollection(bkCurrentRegulation)
            Dim SaveFileDialogCRD As New SaveFileDialog
            SaveFileDialogCRD.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            SaveFileDialogCRD.Filter = "CSV Document (*.csv)|*.csv"
            SaveFileDialogCRD.FilterIndex = 1
            SaveFileDialogCRD.RestoreDirectory = True
            SaveFileDialogCRD.FileName = RegulationEU.GetCountry(reg.Country) & "_CustomNAD"
            If (SaveFileDialogCRD.ShowDialog() = DialogResult.OK) Then
                WriteCustomNAD_CSV(SaveFileDialogCRD.FileName, reg)
            End If
            CB_NADSelect.Items.Add(reg.NAD.ShortName)
            CB_NADSelect.SelectedItem = CB_NADSelect.Items(CB_NADSelect.Items.Count - 1)
        End If
    End Sub

    ''' <summary>
    ''' The existing file is deleted first, so the append-mode writer produces a fresh file with one
    ''' header row and one data row. The columns ag2/g, ag10/g and ag20/g receive ag_NC, ag_SD and
    ''' ag_DL in that order. Numbers are written with the current culture's ToString, and Map1.Tag
    ''' supplies the FileMap column.
    ''' </summary>
    Private Sub WriteCustomNAD_CSV(ByVal fileName As String, ByVal reg As RegulationEU)
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If
        Using outputFile As New StreamWriter(fileName, True)
            outputFile.WriteLine("Country_Base; ag2/g; ag10/g; ag20/g; lambda_I; S0; FileMap")
            outputFile.WriteLine(reg.NAD.ShortName & ";" & reg.ag_NC.ToString & ";" & reg.ag_SD.ToString & ";" & reg.ag_DL.ToString & ";" & reg.Importance.ToString & ";" & reg.St.ToString & ";" & reg.NAD.Map1.Tag.ToString)
        End Using
    End Sub

    ''' <summary>
    ''' Loads a custom annex from a CSV file the user picks, passing the file on only when its name
    ''' is not empty.
    ''' </summary>
    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs) Handles ToolStripButton11.Click
        If bkRegulations.RegulationCollection(bkCurrentRegulation).Type = Regulation.RegulationType.EU Then
            Dim reg As RegulationEU = bkRegulations.RegulationCollection(bkCurrentRegulation)
            Dim OpenFileDialogCRD As New OpenFileDialog
            OpenFileDialogCRD.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            OpenFileDialogCRD.Filter = "CSV Document (*.csv)|*.csv"
            OpenFileDialogCRD.FilterIndex = 1
            OpenFileDialogCRD.RestoreDirectory = True
            If (OpenFileDialogCRD.ShowDialog() = DialogResult.OK) Then
                If (OpenFileDialogCRD.FileName <> "") Then ReadCustomNAD_CSV(OpenFileDialogCRD.FileName, reg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the first field of the first data row is used here, as the name of a new NationalAnnex
    ''' with an empty short name. A missing file does nothing, and a file with no lines exits after
    ''' the header read.
    ''' </summary>
    Private Sub ReadCustomNAD_CSV(ByVal fileName As String, ByVal reg As RegulationEU)

        If File.Exists(fileName) Then
            Dim line As String = Nothing
            Dim sStrings() As String = Nothing
            Using inputFile As New StreamReader(fileName)
                line = inputFile.ReadLine() 'Scarto prima riga
                If line Is Nothing Then Exit Sub
                line = inputFile.ReadLine()
                sStrings = Split(line, ";")
                reg.NAD = New NationalAnnex(model, sStrings(0), "", reg)
                ' A name already in the list is added again with the "_ExName" suffix, which
                ' changes only the list entry, not the annex Name.
                If Not CB_NADSelect.Items.Contains(reg.NAD.Name) Then
                    CB_NADSelect.Items.Add(reg.NAD.Name)
                Else
                    CB_NADSelect.Items.Add(reg.NAD.Name & "_ExName")
                End If
                CB_NADSelect.SelectedItem = CB_NADSelect.Items(CB_NADSelect.Items.Count - 1)    'aggiorno tutte le descrizioni e i campi ag

            End Using
        End If
    End Sub

    ''' <summary>
    ''' Entries above index 10 can be removed after a Yes; the selection then returns to 0, which
    ''' re-runs the annex selection handler. Indices below 10 are refused with a message, and index
    ''' 10 matches neither branch, so nothing happens.
    ''' </summary>
    Private Sub ToolStripButton12_Click(sender As Object, e As EventArgs) Handles ToolStripButton12.Click
        If CB_NADSelect.SelectedIndex > 10 Then
            If ShowMessage.ShowMsg("Vuoi eliminare dall'elenco il NAD " & CB_NADSelect.SelectedItem.ToString & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "3DMacro", False, False, -1) = MsgBoxResult.Yes Then
                CB_NADSelect.Items.Remove(CB_NADSelect.SelectedItem)
                CB_NADSelect.SelectedIndex = 0
            End If
        ElseIf CB_NADSelect.SelectedIndex < 10 Then
            ShowMessage.ShowMsg("Impossibile eliminare il NAD " & CB_NADSelect.SelectedItem.ToString & ".", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
        End If
    End Sub

End Class
