' Fills the seismic-sheet settings controls (location, building data and the masonry-type grid)
' from one of two sources, chosen by each method's customize flag. When customize is True the
' values held in ss are copied in. When it is False they are derived from model: location data,
' level count, mean height and floor area, structure type, the current regulation's topographic
' condition, and the masonry materials with their reinforcement states. Each method ends by
' enabling its controls only when customize is True, so derived values appear locked. The three
' methods write to disjoint sets of controls and none reads what another writes, so their relative
' call order does not affect the result.
Imports System
Imports Microsoft.VisualBasic
Imports Microsoft.DirectX
Imports System.Windows.Forms
Imports System.Drawing
Partial Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Written only by UpdateParametersTab1. It is True while the region search has not yet
    ''' matched, and again once the customize branch has finished. It is False after a region or
    ''' town match on the automatic path, and after either location warning clears the lists.
    ''' </summary>
    Private combofirst As Boolean

    ''' <summary>
    ''' Declared WithEvents so Handles clauses in the class can attach to them. TextBox2, TextBox3,
    ''' TextBox4, TextBox17 and TextBox18 are written by the location method. TextBox25, TextBox26
    ''' and TextBox29 are written by the building method. GroupBox9 and GroupBox12 are only enabled
    ''' or disabled as a whole.
    ''' </summary>
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox

#Region "Private Methods"

    ''' <summary>
    ''' Sets the date, the region, province and town selections, the coordinates and the
    ''' reference-system choice. With customize True these come from ss. Otherwise the date is today
    ''' and the rest comes from model.LocationData, with a warning when the location cannot be
    ''' matched. The enabled state of every control is decided after the branch.
    ''' </summary>
    Private Sub UpdateParametersTab1(ByVal customize As Boolean)


        If customize = True Then

            ' Str puts a leading space before non-negative numbers, which Trim removes. No zero
            ' padding is added, so a day of 5 shows as "5", not "05".
            Me.TextBox33.Text = Trim(Str(Me.ss.day)) + "/" + Trim(Str(Me.ss.month)) + "/" + Trim(Str(Me.ss.year))

            ' Raised before the search so that it stays True only if no ComboBox1 item equals
            ' Regione. Any match clears it and stops at the first equal item.
            Me.combofirst = True
            For i As Integer = 0 To Me.ComboBox1.Items.Count - 1

                If Me.ComboBox1.Items.Item(i) = Me.ss.Regione Then
                    Me.combofirst = False
                    Me.ComboBox1.SelectedIndex = i
                    Exit For
                End If
            Next

            ' Fallback when Regione is not in the list: the first region is selected rather than
            ' leaving ComboBox1 empty.
            If Me.combofirst = True Then Me.ComboBox1.SelectedIndex = 0

            ' Matches on the IstatLocationCode Name of each item. Unlike the region search there
            ' is no fallback, so an unmatched Provincia leaves ComboBox2 with whatever selection
            ' it already had.
            For i As Integer = 0 To Me.ComboBox2.Items.Count - 1

                If CType(Me.ComboBox2.Items.Item(i), IstatLocationCode).Name = Me.ss.Provincia Then
                    Me.ComboBox2.SelectedIndex = i
                    Exit For
                End If
            Next

            ' Same rule for the town: first item whose Name equals Comune; no match leaves
            ' ComboBox3 unchanged.
            For i As Integer = 0 To Me.ComboBox3.Items.Count - 1

                If CType(Me.ComboBox3.Items.Item(i), IstatLocationCode).Name = Me.ss.Comune Then
                    Me.ComboBox3.SelectedIndex = i

                    Exit For
                End If
            Next
            ' Restored to True whatever the region search found, so after the customize path the
            ' flag always ends True.
            Me.combofirst = True


            ' Str always writes a period as decimal separator and, for values of zero or more, a
            ' leading space, e.g. 12.5 becomes " 12.5". Here the result is not trimmed.
            Me.TextBox17.Text = Str(Me.ss.East)
            Me.TextBox18.Text = Str(Me.ss.North)

            ' Only the three listed values change the radio buttons and combo selections. Any
            ' other value leaves them as they were, and the enabled flags set here are overwritten
            ' after the If block.
            Select Case Me.ss.SystemRef

                Case SeismicSheet.SystemRefEnum.UTM
                    Me.RadioButton118.Checked = True
                    Me.ComboBox5.Enabled = True
                    Me.ComboBox6.Enabled = False

                    ' A FusoNum of 32 selects the first entry; every other value, including 0,
                    ' selects the second. The ED50 case below uses the same rule.
                    If Me.ss.FusoNum = 32 Then
                        Me.ComboBox5.SelectedIndex = 0
                    Else
                        Me.ComboBox5.SelectedIndex = 1
                    End If

                Case SeismicSheet.SystemRefEnum.ED50
                    Me.RadioButton117.Checked = True
                    Me.ComboBox5.Enabled = True
                    Me.ComboBox6.Enabled = False

                    If Me.ss.FusoNum = 32 Then
                        Me.ComboBox5.SelectedIndex = 0
                    Else
                        Me.ComboBox5.SelectedIndex = 1
                    End If

                Case SeismicSheet.SystemRefEnum.GB
                    Me.RadioButton119.Checked = True
                    Me.ComboBox5.Enabled = False
                    Me.ComboBox6.Enabled = True
                    ' Only the exact string "E" selects the first entry of ComboBox6; any other
                    ' FusoEW, empty included, selects the second.
                    If Me.ss.FusoEW = "E" Then
                        Me.ComboBox6.SelectedIndex = 0
                    Else
                        Me.ComboBox6.SelectedIndex = 1
                    End If

            End Select
        Else

            ' Same unpadded day/month/year format as the customize branch, built from the current
            ' local time.
            Me.TextBox33.Text = Trim(Str(System.DateTime.Now.Day)) + "/" + Trim(Str(System.DateTime.Now.Month)) + "/" + Trim(Str(System.DateTime.Now.Year))

            ' A location that is not a town cannot be matched against the lists. The user is
            ' warned, ComboBox1 is deselected, the province and town lists are emptied, and their
            ' text boxes are blanked.
            If Me.model.LocationData.Type <> LocationData.LocationType.Town Then

                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg053"), MsgBoxStyle.Exclamation, "3DMacro")
                Me.ComboBox1.SelectedIndex = -1
                Me.TextBox1.Text = ""

                Me.ComboBox2.Items.Clear()
                Me.ComboBox2.SelectedIndex = -1
                Me.TextBox2.Text = ""

                Me.ComboBox3.Items.Clear()
                Me.ComboBox3.SelectedIndex = -1
                Me.TextBox3.Text = ""
                Me.combofirst = False
            ElseIf Me.model.LocationData.Town = "" Then

                ' A town-type location with no town name gets a different warning and the same
                ' clearing. TextBox4 receives the Town value, which in this branch is empty.
                ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg054"), MsgBoxStyle.Exclamation, "3DMacro")
                Me.TextBox4.Text = Me.model.LocationData.Town
                Me.ComboBox1.SelectedIndex = -1
                Me.TextBox1.Text = ""

                Me.ComboBox2.Items.Clear()
                Me.ComboBox2.SelectedIndex = -1
                Me.TextBox2.Text = ""

                Me.ComboBox3.Items.Clear()
                Me.ComboBox3.SelectedIndex = -1
                Me.TextBox3.Text = ""
                Me.combofirst = False

            Else

                ' Regions are matched on their first three characters only, so "Abcdef" and
                ' "Abcxyz" count as equal. The first such item wins. If none matches, ComboBox1
                ' keeps its prior selection and combofirst is left untouched.
                For i As Integer = 0 To Me.ComboBox1.Items.Count - 1
                    If Microsoft.VisualBasic.Left(Me.ComboBox1.Items.Item(i), 3) = Microsoft.VisualBasic.Left(Me.model.LocationData.RegionName, 3) Then
                        Me.combofirst = False
                        Me.ComboBox1.SelectedIndex = i
                        Exit For
                    End If
                Next

                ' Province is not known on this path, so every province entry is selected in turn
                ' and ComboBox3's items are scanned after each selection. The first town match
                ' ends both loops. The selected province is then the one holding the match, or the
                ' last entry if nothing matched.
                Dim townFound As Boolean = False
                For v1 As Integer = 0 To Me.ComboBox2.Items.Count - 1
                    Me.ComboBox2.SelectedIndex = v1
                    For v As Integer = 0 To Me.ComboBox3.Items.Count - 1
                        ' The last five characters of Town are dropped before comparing with Name,
                        ' e.g. a 12-character Town is compared by its first 7 characters. The
                        ' comparison is otherwise exact.
                        If CType(Me.ComboBox3.Items.Item(v), IstatLocationCode).Name = Microsoft.VisualBasic.Left(Me.model.LocationData.Town, Len(Me.model.LocationData.Town) - 5) Then
                            Me.combofirst = False
                            Me.ComboBox3.SelectedIndex = v
                            townFound = True
                            Exit For
                        End If
                    Next

                    If townFound Then Exit For
                Next

                ' The warning depends only on ComboBox3 having no selection once the search is
                ' over. TextBox4 then shows the full Town string, suffix included.
                If Me.ComboBox3.SelectedIndex = -1 Then
                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg055"), MsgBoxStyle.Exclamation, "3DMacro")
                    Me.TextBox4.Text = Me.model.LocationData.Town
                End If
            End If

            ' Assigning a Single to Text converts it with the current culture's formatting. This
            ' differs from the Str call used in the customize branch, which always writes a period
            ' as separator.
            Me.TextBox17.Text = Me.model.LocationData.Coordinates.longitude
            Me.TextBox18.Text = Me.model.LocationData.Coordinates.latitude
            ' The automatic path always picks the same radio button as the ED50 case above. The
            ' zone is then chosen from longitude.
            Me.RadioButton117.Checked = True
            ' Both bounds are exclusive: a longitude of 9.2 selects the first entry, while exactly
            ' 6.0 or 12.0, or anything outside, selects the second.
            If Me.model.LocationData.Coordinates.longitude > 6.0! And Me.model.LocationData.Coordinates.longitude < 12.0! Then
                Me.ComboBox5.SelectedIndex = 0
            Else
                Me.ComboBox5.SelectedIndex = 1
            End If

        End If

        ' These run after the branch, so they override its settings. ComboBox5 and ComboBox6 are
        ' enabled only when customize is True, and only the one that matches the GB selection.
        Me.TextBox33.Enabled = customize

        Me.ComboBox1.Enabled = customize
        Me.ComboBox2.Enabled = customize
        Me.ComboBox3.Enabled = customize

        Me.TextBox17.Enabled = customize
        Me.TextBox18.Enabled = customize

        Me.RadioButton117.Enabled = customize
        Me.RadioButton118.Enabled = customize
        Me.RadioButton119.Enabled = customize
        Me.ComboBox5.Enabled = customize AndAlso Not Me.RadioButton119.Checked
        Me.ComboBox6.Enabled = customize AndAlso Me.RadioButton119.Checked

    End Sub

    ''' <summary>
    ''' Sets floor count, floor height, floor area, main material and terrain morphology. With
    ''' customize True they come from ss. Otherwise they are computed from model and the current
    ''' regulation, and the text boxes and both group boxes are then locked.
    ''' </summary>
    Private Sub UpdateParametersTab2(ByVal customize As Boolean)

        If customize = True Then

            ' Str output keeps its leading space and period separator, e.g. 3 floors show as " 3".
            Me.TextBox25.Text = Str(Me.ss.FloorsCount)
            Me.TextBox26.Text = Str(Me.ss.FloorHeigth)
            Me.TextBox29.Text = Str(Me.ss.FloorArea)

            ' Each material value checks one of RadioButton9 to RadioButton16. A value outside the
            ' listed cases checks none and leaves the previous choice.
            Select Case Me.ss.MainMaterial

                Case SeismicSheet.MainMaterialEnum.CA
                    Me.RadioButton9.Checked = True

                Case SeismicSheet.MainMaterialEnum.Acciaio
                    Me.RadioButton10.Checked = True

                Case SeismicSheet.MainMaterialEnum.Acciaio_Cls
                    Me.RadioButton11.Checked = True

                Case SeismicSheet.MainMaterialEnum.Muratura
                    Me.RadioButton12.Checked = True

                Case SeismicSheet.MainMaterialEnum.Legno
                    Me.RadioButton13.Checked = True

                Case SeismicSheet.MainMaterialEnum.Muratura_CA
                    Me.RadioButton14.Checked = True

                Case SeismicSheet.MainMaterialEnum.Prefabb_CA_CAP
                    Me.RadioButton15.Checked = True

                Case SeismicSheet.MainMaterialEnum.Altro
                    ' TextBox34 is enabled only in this case; the other cases do not touch its
                    ' state.
                    Me.RadioButton16.Checked = True
                    Me.TextBox34.Enabled = True

            End Select

            ' Morphology maps Cresata, Pforte, Pleggero and Pianura to RadioButton22, 21, 19 and
            ' 23 respectively. The automatic branch uses the same four buttons.
            Select Case Me.ss.Morphology

                Case SeismicSheet.MorphologyEnum.Cresata
                    Me.RadioButton22.Checked = True

                Case SeismicSheet.MorphologyEnum.Pforte
                    Me.RadioButton21.Checked = True

                Case SeismicSheet.MorphologyEnum.Pleggero
                    Me.RadioButton19.Checked = True

                Case SeismicSheet.MorphologyEnum.Pianura
                    Me.RadioButton23.Checked = True

            End Select

        Else
            ' Integer and Single values are converted to text implicitly, using the current
            ' culture's formatting.
            Me.TextBox25.Text = Me.model.Levels.Count
            ' The mean height is divided by 100 in Single arithmetic, e.g. 350 gives 3.5.
            Me.TextBox26.Text = Me.model.GetMediumH / 100.0!

            ' The mean floor area is divided by 1000, e.g. 125000 gives 125.
            Me.TextBox29.Text = Me.model.GetMediumAreaFloor / 1000.0!

            ' Only a Masonry structure checks the same button as Muratura. Every other structure
            ' type falls to the Muratura_CA button.
            If Me.model.BuildingStructure = Model.BuildingStructureType.Masonry Then
                Me.RadioButton12.Checked = True
            Else
                Me.RadioButton14.Checked = True
            End If

            ' Only RegulationITA08 and RegulationITA18 are handled, and both map T4, T3, T2 and T1
            ' to the same buttons. With any other regulation type, or a condition outside those
            ' four, the morphology buttons keep their previous state.
            If TypeOf Me.model.Regulations.RegulationCollection(Me.model.CurrentRegulation) Is RegulationITA08 Then
                Select Case CType(Me.model.Regulations.RegulationCollection(Me.model.CurrentRegulation), RegulationITA08).TopographicCondition

                    Case RegulationITA08.TopographicConditionType.T4
                        Me.RadioButton22.Checked = True

                    Case RegulationITA08.TopographicConditionType.T3
                        Me.RadioButton21.Checked = True

                    Case RegulationITA08.TopographicConditionType.T2
                        Me.RadioButton19.Checked = True

                    Case RegulationITA08.TopographicConditionType.T1
                        Me.RadioButton23.Checked = True

                End Select

            ElseIf TypeOf Me.model.Regulations.RegulationCollection(Me.model.CurrentRegulation) Is RegulationITA18 Then
                Select Case CType(Me.model.Regulations.RegulationCollection(Me.model.CurrentRegulation), RegulationITA18).TopographicCondition

                    Case RegulationITA18.TopographicConditionType.T4
                        Me.RadioButton22.Checked = True

                    Case RegulationITA18.TopographicConditionType.T3
                        Me.RadioButton21.Checked = True

                    Case RegulationITA18.TopographicConditionType.T2
                        Me.RadioButton19.Checked = True

                    Case RegulationITA18.TopographicConditionType.T1
                        Me.RadioButton23.Checked = True

                End Select
            End If
        End If

        ' Applied after either branch, so derived values are shown but cannot be edited.
        Me.TextBox25.Enabled = customize
        Me.TextBox26.Enabled = customize
        Me.TextBox29.Enabled = customize
        Me.GroupBox9.Enabled = customize
        Me.GroupBox12.Enabled = customize

    End Sub

    ''' <summary>
    ''' Fills the 12-row masonry grid. Column 0 holds the description, column 1 whether the masonry
    ''' type is used, and columns 2 to 6 the five reinforcement flags. With customize True each row
    ''' is loaded from its ss entry. Otherwise rows are marked from model's masonry materials and
    ''' their reinforcement states.
    ''' </summary>
    Private Sub UpdateParametersTab12(ByVal customize As Boolean)

        ' Set before filling, so the grid is editable only on the customize path, whatever
        ' ReadOnly states the cells receive below.
        Me.DataGridView1.Enabled = customize

        If customize = True Then
            ' Row i always maps to a fixed entry: 0 Pietrame, 1 Sbozzati, 2 Spacco, 3 Tenera, 4
            ' Squadrati, 5 Pieni, 6 Semipieni, 7 Forati, 8 ForatiSecco, 9 Calcestruzzo, 10
            ' CalcestruzzoSemipieni, 11 Other. Columns 2 to 6 map to GoodMortar, RicorsiListature,
            ' TransverslaConnection, MortarInietion and ReinfrcedPlaster in every row.
            For i As Integer = 0 To 11
                Select Case i
                    Case 0

                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryPietrame.IsChecked

                        ' The cell just written is read back and cast, so the branch follows
                        ' IsChecked. A checked row loads its five flags and makes them editable.
                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then

                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryPietrame.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryPietrame.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryPietrame.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryPietrame.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryPietrame.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else

                            ' An unchecked row has its flags forced to False and locked, whatever
                            ' ss holds for them. This keeps unused masonry types from showing
                            ' reinforcements.
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next

                        End If

                    Case 1
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonrySbozzati.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonrySbozzati.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonrySbozzati.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonrySbozzati.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonrySbozzati.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonrySbozzati.ReinfrcedPlaster


                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 2
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonrySpacco.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonrySpacco.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonrySpacco.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonrySpacco.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonrySpacco.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonrySpacco.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 3
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryTenera.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryTenera.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryTenera.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryTenera.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryTenera.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryTenera.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 4
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonrySquadrati.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonrySquadrati.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonrySquadrati.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonrySquadrati.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonrySquadrati.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonrySquadrati.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If


                    Case 5
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryPieni.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryPieni.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryPieni.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryPieni.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryPieni.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryPieni.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next

                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 6
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonrySemipieni.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonrySemipieni.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonrySemipieni.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonrySemipieni.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonrySemipieni.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonrySemipieni.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 7
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryForati.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryForati.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryForati.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryForati.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryForati.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryForati.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 8
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryForatiSecco.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryForatiSecco.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryForatiSecco.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryForatiSecco.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryForatiSecco.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryForatiSecco.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 9
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryCalcestruzzo.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryCalcestruzzo.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryCalcestruzzo.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryCalcestruzzo.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryCalcestruzzo.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryCalcestruzzo.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If

                    Case 10
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryCalcestruzzoSemipieni.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryCalcestruzzoSemipieni.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryCalcestruzzoSemipieni.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryCalcestruzzoSemipieni.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryCalcestruzzoSemipieni.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryCalcestruzzoSemipieni.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If


                    Case 11
                        ' Only the last row takes a free description in column 0, and only while
                        ' it is checked is that cell editable.
                        Me.DataGridView1.Item(0, i).Value = Me.ss.MasonryOther.Description
                        Me.DataGridView1.Item(1, i).Value = Me.ss.MasonryOther.IsChecked

                        If CType(Me.DataGridView1.Item(1, i).Value, Boolean) = True Then
                            Me.DataGridView1.Item(0, i).ReadOnly = False
                            Me.DataGridView1.Item(2, i).Value = Me.ss.MasonryOther.GoodMortar
                            Me.DataGridView1.Item(3, i).Value = Me.ss.MasonryOther.RicorsiListature
                            Me.DataGridView1.Item(4, i).Value = Me.ss.MasonryOther.TransverslaConnection
                            Me.DataGridView1.Item(5, i).Value = Me.ss.MasonryOther.MortarInietion
                            Me.DataGridView1.Item(6, i).Value = Me.ss.MasonryOther.ReinfrcedPlaster

                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).ReadOnly = False
                            Next
                        Else
                            ' When the last row is unchecked, its description is locked and
                            ' replaced by the dictionary text, discarding the value just copied
                            ' from MasonryOther.
                            Me.DataGridView1.Item(0, i).ReadOnly = True
                            Me.DataGridView1.Item(0, i).Value = lang3dm.Language.GetFromDictionary("frmSettingSeismicSheet", "frmSettingSeismicSheet_Msg056")
                            For j As Integer = 2 To 6
                                Me.DataGridView1.Item(j, i).Value = False
                                Me.DataGridView1.Item(j, i).ReadOnly = True
                            Next
                        End If
                End Select
            Next

            ' Cleared only after a customize load; the automatic path leaves data1first unchanged.
            Me.data1first = False

        Else

            ' Columns 1 to 6 of all 12 rows are reset to False and deselected before marking.
            ' Column 0 and the cells' ReadOnly states are left as they were.
            For j As Integer = 1 To 6

                For i As Integer = 0 To 11
                    Me.DataGridView1.Item(j, i).Value = False
                    Me.DataGridView1.Item(j, i).Selected = False
                Next

            Next

            ' Typology.Index is used as the grid row, so it must lie between 0 and 11. Each
            ' material found checks its row. When two materials share an index, the later one's
            ' reinforcement states overwrite the earlier one's.
            For Each mcAct As MasonryMaterial In Me.model.Elements.MasonryMaterials
                Me.DataGridView1.Item(1, mcAct.Typology.Index).Value = True
                For Each oRnfAct As OverridingReinforce In mcAct.CC
                    ' Reinforcement IDs map to columns in the same order as the customize path:
                    ' MaltaBuona to 2, RicorsiListature to 3, ConnessioniTrasversali to 4,
                    ' IniezioniDiMalta to 5, IntonacoArmato to 6. IDs outside these five are
                    ' ignored, and a reinforcement absent from CC leaves its cell False from the
                    ' reset above.
                    Select Case oRnfAct.Reinforce.ID
                        Case Regulation.CCIDEnum.MaltaBuona
                            ' Only the Applied state counts; every other state writes False
                            ' explicitly.
                            If oRnfAct.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then Me.DataGridView1.Item(2, mcAct.Typology.Index).Value = True Else Me.DataGridView1.Item(2, mcAct.Typology.Index).Value = False
                        Case Regulation.CCIDEnum.RicorsiListature
                            If oRnfAct.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then Me.DataGridView1.Item(3, mcAct.Typology.Index).Value = True Else Me.DataGridView1.Item(3, mcAct.Typology.Index).Value = False
                        Case Regulation.CCIDEnum.ConnessioniTrasversali
                            If oRnfAct.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then Me.DataGridView1.Item(4, mcAct.Typology.Index).Value = True Else Me.DataGridView1.Item(4, mcAct.Typology.Index).Value = False
                        Case Regulation.CCIDEnum.IniezioniDiMalta
                            If oRnfAct.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then Me.DataGridView1.Item(5, mcAct.Typology.Index).Value = True Else Me.DataGridView1.Item(5, mcAct.Typology.Index).Value = False
                        Case Regulation.CCIDEnum.IntonacoArmato
                            If oRnfAct.ReinforceState = OverridingReinforce.ReinforceStateEnum.Applied Then Me.DataGridView1.Item(6, mcAct.Typology.Index).Value = True Else Me.DataGridView1.Item(6, mcAct.Typology.Index).Value = False
                    End Select
                Next
            Next

        End If

        ' Repaints the form and its controls at once so the new grid and control states are
        ' visible before the method returns.
        Me.Refresh()

    End Sub


#End Region

End Class
