' Handles the regulation choice on the model settings form, loads localized text into the form's
' controls, and tracks edits to the author, company and comment fields. A change in the regulation
' combo box is checked first against the demo licence and the EU add-on. Unless the form was
' opened by the wizard, the user must then confirm it. After that, the form is reset to a common
' baseline and sent to the regulation-specific Update/Prepare methods. The location view,
' reference acceleration, spectrum graph, topographic controls and limit state are then refreshed.
' The selection handler shares bkCurrentRegulation, bkRegulations, bkLocationData, CheckReg and
' model with the rest of the form. The constructor builds the controls before InitDictionary fills
' their text.
Imports System.IO
Imports BaseLyr
Imports lang3dm
Imports Microsoft.VisualBasic.PowerPacks
Imports ThemeManagementUI

Partial Public Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

#Region "GROUP BOX 1"
    'variabili locali
    Public bkAuthor As String = "" 'Backup
    ''' <summary>
    ''' Like bkAuthor, this holds the latest text of its text box: the TextChanged handlers below
    ''' overwrite it on every edit, so it is not a snapshot taken when the form opened.
    ''' </summary>
    Public bkCompany As String = "" 'Backup
    Public bkComment As String = "" 'Backup
    Public Modified_ As Boolean = False
    ''' <summary>
    ''' A value of -1 means no limit state has been chosen, so the selection handler skips
    ''' re-applying one after a regulation change; any value above -1 is passed back to
    ''' SetCurrentLimitState.
    ''' </summary>
    Public CurrentLimitState As Integer = -1

    'CHIAMATA FORM:
    'L'istanza iniziale deve passare:
    'Dati che vanno modificati: modello, opzionalmente una struttura.
    'Dati (non modificati): RegulationCollection, LocationData
    Public dontShowAgainRSLInfo As Boolean = False


    ''' <summary>
    ''' The combo box index is both the regulation choice and the index into bkRegulations, so the
    ''' items must stay in the same order as that collection. bkCurrentRegulation holds the last
    ''' accepted index, and every rejected choice sets the combo box back to it.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CB_CodeSelect.SelectedIndexChanged
        Me.Modified = True
        ' In demo mode only indexes 2, 3 and 4 are allowed. For example, a demo user who picks
        ' index 1 falls into Case Else, gets the message, and the combo box returns to
        ' bkCurrentRegulation. Outside demo mode every index passes this check.
        Select Case CB_CodeSelect.SelectedIndex
            Case 2
            Case 3
            Case 4
            Case Else
                If BaseMain.Demo Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmModelSettings_nonorm", MsgBoxStyle.Information, "3DMacro")
                    ' CheckReg is cleared while the selection is put back, so the event that fires
                    ' again skips the confirmation and reconfiguration block. It is set again
                    ' afterwards, so later user choices are handled normally.
                    CheckReg = False
                    CB_CodeSelect.SelectedIndex = bkCurrentRegulation
                    CheckReg = True
                    Exit Sub
                End If
        End Select

        ' Index 3 also needs the EU add-on in the user info. This check applies even when the demo
        ' check above has passed.
        If CB_CodeSelect.SelectedIndex = 3 Then
            If Not model.UserInfo.EUAddOn Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmModelSettings_nonorm", MsgBoxStyle.Information, "3DMacro")
                CheckReg = False
                CB_CodeSelect.SelectedIndex = bkCurrentRegulation
                CheckReg = True
                Exit Sub
            End If
        End If


        ' When the combo box already shows the accepted regulation, nothing is done. This includes
        ' the event fired by putting the old index back, because by then SelectedIndex equals
        ' bkCurrentRegulation.
        If bkCurrentRegulation <> CB_CodeSelect.SelectedIndex Then

            If CheckReg Then
                If Not CalledByWizard Then

                    ' The wizard sets the regulation as part of its own flow, so only a change
                    ' made directly on the form asks for confirmation.
                    Dim rtn = ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmModelSettings_modnorm", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "3DMacro")

                    If rtn = MsgBoxResult.No Then
                        ' CheckReg is still true here. The event that fires again does nothing,
                        ' because the index now equals bkCurrentRegulation and the test above
                        ' fails.
                        CB_CodeSelect.SelectedIndex = bkCurrentRegulation
                        Exit Sub
                    End If
                End If

                ' An index of -1 (no selection) would be out of range for bkRegulations, so the
                ' reconfiguration only runs for a real selection.
                If CB_CodeSelect.SelectedIndex > -1 Then
                    bkCurrentRegulation = CB_CodeSelect.SelectedIndex
                    ' The backup index is updated before anything else reads
                    ' bkRegulations(bkCurrentRegulation), so every step below works on the newly
                    ' chosen regulation. Its connected regulations are then written into ListBox1.
                    bkRegulations(bkCurrentRegulation).AddConnectedRegulations(ListBox1)

                    ' Image.FromFile throws if this file is missing under the startup folder, and
                    ' the exception would stop the rest of the reconfiguration.
                    PictureBox_Flag.Image = Image.FromFile(Path.Combine(Application.StartupPath, "res", "NAD", "IT_flag.png"))
                    ' These model flags, controls and the limit-state lock are reset to one
                    ' baseline before the regulation-specific methods run. That way no setting
                    ' from the previous regulation survives unless the new regulation's methods
                    ' set it again.
                    GroupBox1.Visible = False
                    model.OnShearRupture = False
                    model.OnFlexuralRupture = False
                    model.OffControlForEC = False
                    bkLimitStatesLocked = True
                    Label38.Visible = False
                    CB_NADSelect.Visible = False
                    PictureBox3.Visible = False

                    ' ITA03 and ITA05 need an old-town location. For any other location type, the
                    ' user is told, the location is switched with SetOldTown(0) and redrawn before
                    ' the form is prepared. EU has only a Prepare step, and baseclass changes
                    ' nothing beyond the reset above.
                    Select Case bkRegulations(bkCurrentRegulation).Type
                        Case Regulation.RegulationType.ITA03
                            If bkLocationData.Type <> LocationData.LocationType.OldTown Then
                                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg035"), MsgBoxStyle.Information, "3DMacro", False)
                                bkLocationData.SetOldTown(0)
                                LocationVisualizer1.ShowLocation()
                            End If
                            ' In each branch the Update method runs before the Prepare method,
                            ' which receives the model.
                            Me.UpdateFormForRegulationITA03()
                            Me.PrepareFormForRegulationITA03(model)

                        Case Regulation.RegulationType.ITA05
                            If bkLocationData.Type <> LocationData.LocationType.OldTown Then
                                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmModelSettings", "frmModelSettings_Msg036"), MsgBoxStyle.Information, "3DMacro", False)
                                bkLocationData.SetOldTown(0)
                                LocationVisualizer1.ShowLocation()
                            End If
                            Me.UpdateFormForRegulationITA05()
                            Me.PrepareFormForRegulationITA05(model)

                        Case Regulation.RegulationType.ITA08
                            Me.UpdateFormForRegulationITA08()
                            Me.PrepareFormForRegulationITA08(model)

                        Case Regulation.RegulationType.ITA18
                            Me.UpdateFormForRegulationITA18()
                            Me.PrepareFormForRegulationITA18(model)
                        Case Regulation.RegulationType.EU
                            Me.PrepareFormForRegulationEU(model)
                        Case Regulation.RegulationType.baseclass
                    End Select
                    ' The location view gets the regulation object itself, so what it shows
                    ' follows the regulation just set up.
                    LocationVisualizer1.REG = bkRegulations(bkCurrentRegulation)
                    ' The reference acceleration comes from the regulation, is formatted by
                    ' UtilBase.FormatStd, and gets " g" added after it.
                    TextBox13.Text = UtilBase.FormatStd(bkRegulations(bkCurrentRegulation).GetReference_ag) & " g"

                    ' The spectrum is drawn and scaled to fit only when the panel's inputs pass
                    ' validation. Otherwise the graph is cleared, so it never shows a spectrum
                    ' left over from the previous regulation.
                    If ValidatePanel(True) Then
                        Me.PrepareSpectrumGraph(model, bkExistingBuilding)
                        Me.CGraph1.ScaleFit()
                    Else
                        Me.CGraph1.Reset()
                    End If
                End If
            End If

            ' This runs whenever the index changed, even when CheckReg is false and the
            ' reconfiguration was skipped. The topographic controls are shown only for an EU
            ' regulation with soil S1 or S2; any other regulation or soil hides them.
            If bkRegulations(bkCurrentRegulation).Type <> Regulation.RegulationType.EU Then
                Me.HideTopographicControl(True)
            ElseIf DirectCast(bkRegulations(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.S1 Or DirectCast(bkRegulations(bkCurrentRegulation), RegulationEU).Soil = RegulationEU.SoilType.S2 Then
                Me.HideTopographicControl(False)
            Else
                Me.HideTopographicControl(True)
            End If

            ' The limit state chosen earlier is applied again after the reset, so the new
            ' regulation's controls show the same state.
            If CurrentLimitState > -1 Then
                Me.SetCurrentLimitState(CurrentLimitState)
            End If
        End If
    End Sub


#End Region

#Region "GROUP BOX 3"
    ''' <summary>
    ''' Each text comes from the language dictionary, looked up by form name, key, property name and
    ''' the "Controls" section. The method depends on InitializeComponent having created every
    ''' control named here.
    ''' </summary>
    Public Sub InitDictionary()

        ' Each list is cleared before it is filled, so calling this method again replaces the
        ' items instead of adding them twice. Code that reads SelectedIndex relies on the order in
        ' which they are added.
        Me.ComboBox13.Items.Clear()
        Me.ComboBox13.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox13_Item1", "Text", "Controls"))
        Me.ComboBox13.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox13_Item2", "Text", "Controls"))
        Me.ComboBox13.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox13_Item3", "Text", "Controls"))

        Me.ComboBox6.Items.Clear()
        Me.ComboBox6.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox6_Item1", "Text", "Controls"))
        Me.ComboBox6.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox6_Item2", "Text", "Controls"))
        Me.ComboBox6.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox6_Item3", "Text", "Controls"))

        Me.CB_SelectSpectrumType.Items.Clear()
        ' This combo box reads its items from the ComboBox15 keys, not from keys carrying its own
        ' name.
        Me.CB_SelectSpectrumType.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox15_Item1", "Text", "Controls"))
        Me.CB_SelectSpectrumType.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox15_Item2", "Text", "Controls"))

        Me.ComboBox10.Items.Clear()
        Me.ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox10_Item1", "Text", "Controls"))
        Me.ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox10_Item2", "Text", "Controls"))
        Me.ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox10_Item3", "Text", "Controls"))
        Me.ComboBox10.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBox10_Item4", "Text", "Controls"))

        Me.Button1.Text = Language.GetFromDictionary("frmModelSettings", "Button1", "Text", "Controls")
        Me.Button5.Text = Language.GetFromDictionary("frmModelSettings", "Button5", "Text", "Controls")
        Me.CheckBox1.Text = Language.GetFromDictionary("frmModelSettings", "CheckBox1", "Text", "Controls")
        ' amplifier_agr_CB takes its text from the CheckBox1 key, so it always shows the same
        ' caption as CheckBox1.
        Me.amplifier_agr_CB.Text = Language.GetFromDictionary("frmModelSettings", "CheckBox1", "Text", "Controls")
        Me.ColumnHeader11.Text = Language.GetFromDictionary("frmModelSettings", "ColumnHeader11", "Text", "Controls")
        Me.ColumnHeader12.Text = Language.GetFromDictionary("frmModelSettings", "ColumnHeader12", "Text", "Controls")
        Me.ColumnHeader13.Text = Language.GetFromDictionary("frmModelSettings", "ColumnHeader13", "Text", "Controls")
        Me.ColumnHeader14.Text = Language.GetFromDictionary("frmModelSettings", "ColumnHeader14", "Text", "Controls")
        Me.GroupBox3.Text = Language.GetFromDictionary("frmModelSettings", "GroupBox3", "Text", "Controls")
        Me.GroupBox6.Text = Language.GetFromDictionary("frmModelSettings", "GroupBox6", "Text", "Controls")
        Me.Label1.Text = Language.GetFromDictionary("frmModelSettings", "Label1", "Text", "Controls")
        Me.Label10.Text = Language.GetFromDictionary("frmModelSettings", "Label10", "Text", "Controls")
        ' Some renamed labels keep their old dictionary keys: LabelDesc_SD uses Label108,
        ' LabelDesc_DL uses Label110 and LabelDesc_NC uses Label112.
        LabelDesc_SD.Text = Language.GetFromDictionary("frmModelSettings", "Label108", "Text", "Controls")
        Label_SD.Text = Language.GetFromDictionary("frmModelSettings", "Label_SD", "Text", "Controls")
        Me.Label11.Text = Language.GetFromDictionary("frmModelSettings", "Label11", "Text", "Controls")
        LabelDesc_DL.Text = Language.GetFromDictionary("frmModelSettings", "Label110", "Text", "Controls")
        Label_DL.Text = Language.GetFromDictionary("frmModelSettings", "Label_DL", "Text", "Controls")
        LabelDesc_NC.Text = Language.GetFromDictionary("frmModelSettings", "Label112", "Text", "Controls")
        Label_NC.Text = Language.GetFromDictionary("frmModelSettings", "Label_NC", "Text", "Controls")
        Label114.Text = Language.GetFromDictionary("frmModelSettings", "Label114", "Text", "Controls")
        Me.Label12.Text = Language.GetFromDictionary("frmModelSettings", "Label12", "Text", "Controls")
        Me.Label13.Text = Language.GetFromDictionary("frmModelSettings", "Label13", "Text", "Controls")
        Me.Label14.Text = Language.GetFromDictionary("frmModelSettings", "Label14", "Text", "Controls")
        Me.Label15.Text = Language.GetFromDictionary("frmModelSettings", "Label15", "Text", "Controls")
        Me.Label173.Text = Language.GetFromDictionary("frmModelSettings", "Label173", "Text", "Controls")
        Me.Label174.Text = Language.GetFromDictionary("frmModelSettings", "Label174", "Text", "Controls")
        Me.Label175.Text = Language.GetFromDictionary("frmModelSettings", "Label175", "Text", "Controls")
        Me.Label176.Text = Language.GetFromDictionary("frmModelSettings", "Label176", "Text", "Controls")
        Me.Label177.Text = Language.GetFromDictionary("frmModelSettings", "Label177", "Text", "Controls")
        Me.Label178.Text = Language.GetFromDictionary("frmModelSettings", "Label178", "Text", "Controls")
        Me.Label179.Text = Language.GetFromDictionary("frmModelSettings", "Label179", "Text", "Controls")
        Me.Label18.Text = Language.GetFromDictionary("frmModelSettings", "Label18", "Text", "Controls")
        Me.Label180.Text = Language.GetFromDictionary("frmModelSettings", "Label180", "Text", "Controls")
        Me.Label181.Text = Language.GetFromDictionary("frmModelSettings", "Label181", "Text", "Controls")
        Me.Label182.Text = Language.GetFromDictionary("frmModelSettings", "Label182", "Text", "Controls")
        Me.Label184.Text = Language.GetFromDictionary("frmModelSettings", "Label184", "Text", "Controls")
        Me.Label185.Text = Language.GetFromDictionary("frmModelSettings", "Label185", "Text", "Controls")
        Me.Label186.Text = Language.GetFromDictionary("frmModelSettings", "Label186", "Text", "Controls")
        Me.Label187.Text = Language.GetFromDictionary("frmModelSettings", "Label187", "Text", "Controls")
        Me.Label188.Text = Language.GetFromDictionary("frmModelSettings", "Label188", "Text", "Controls")
        Me.Label189.Text = Language.GetFromDictionary("frmModelSettings", "Label189", "Text", "Controls")
        Me.Label190.Text = Language.GetFromDictionary("frmModelSettings", "Label190", "Text", "Controls")
        Label192.Text = Language.GetFromDictionary("frmModelSettings", "Label192", "Text", "Controls")
        Label194.Text = Language.GetFromDictionary("frmModelSettings", "Label194", "Text", "Controls")
        Label195.Text = Language.GetFromDictionary("frmModelSettings", "Label195", "Text", "Controls")
        Label196.Text = Language.GetFromDictionary("frmModelSettings", "Label196", "Text", "Controls")
        Label197.Text = Language.GetFromDictionary("frmModelSettings", "Label197", "Text", "Controls")
        Me.Label2.Text = Language.GetFromDictionary("frmModelSettings", "Label2", "Text", "Controls")
        Me.Label20.Text = Language.GetFromDictionary("frmModelSettings", "Label20", "Text", "Controls")
        Me.Label25.Text = Language.GetFromDictionary("frmModelSettings", "Label25", "Text", "Controls")
        Me.Label27.Text = Language.GetFromDictionary("frmModelSettings", "Label27", "Text", "Controls")
        Me.Label28.Text = Language.GetFromDictionary("frmModelSettings", "Label28", "Text", "Controls")
        Me.Label29.Text = Language.GetFromDictionary("frmModelSettings", "Label29", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmModelSettings", "Label3", "Text", "Controls")
        Me.Label30.Text = Language.GetFromDictionary("frmModelSettings", "Label30", "Text", "Controls")
        Me.Label31.Text = Language.GetFromDictionary("frmModelSettings", "Label31", "Text", "Controls")
        Me.Label32.Text = Language.GetFromDictionary("frmModelSettings", "Label32", "Text", "Controls")
        Me.Label33.Text = Language.GetFromDictionary("frmModelSettings", "Label33", "Text", "Controls")
        Me.Label35.Text = Language.GetFromDictionary("frmModelSettings", "Label35", "Text", "Controls")
        Me.Label36.Text = Language.GetFromDictionary("frmModelSettings", "Label36", "Text", "Controls")
        Me.Label37.Text = Language.GetFromDictionary("frmModelSettings", "Label37", "Text", "Controls")
        Me.Label4.Text = Language.GetFromDictionary("frmModelSettings", "Label4", "Text", "Controls")
        Me.Label42.Text = Language.GetFromDictionary("frmModelSettings", "Label42", "Text", "Controls")
        Me.Label43.Text = Language.GetFromDictionary("frmModelSettings", "Label43", "Text", "Controls")
        Me.Label46.Text = Language.GetFromDictionary("frmModelSettings", "Label46", "Text", "Controls")
        Me.Label48.Text = Language.GetFromDictionary("frmModelSettings", "Label48", "Text", "Controls")
        Me.Label49.Text = Language.GetFromDictionary("frmModelSettings", "Label49", "Text", "Controls")
        Me.Label5.Text = Language.GetFromDictionary("frmModelSettings", "Label5", "Text", "Controls")
        Me.Label6.Text = Language.GetFromDictionary("frmModelSettings", "Label6", "Text", "Controls")
        Me.Label7.Text = Language.GetFromDictionary("frmModelSettings", "Label7", "Text", "Controls")
        Me.Label8.Text = Language.GetFromDictionary("frmModelSettings", "Label8", "Text", "Controls")
        Me.Label9.Text = Language.GetFromDictionary("frmModelSettings", "Label9", "Text", "Controls")
        Me.RadioButton1.Text = Language.GetFromDictionary("frmModelSettings", "RadioButton1", "Text", "Controls")
        Me.RadioButton3.Text = Language.GetFromDictionary("frmModelSettings", "RadioButton3", "Text", "Controls")
        Me.RadioButton4.Text = Language.GetFromDictionary("frmModelSettings", "RadioButton4", "Text", "Controls")
        Me.RadioButton5.Text = Language.GetFromDictionary("frmModelSettings", "RadioButton5", "Text", "Controls")
        Me.RadioButton6.Text = Language.GetFromDictionary("frmModelSettings", "RadioButton6", "Text", "Controls")
        Me.RadioButton7.Text = Language.GetFromDictionary("frmModelSettings", "RadioButton7", "Text", "Controls")
        Me.RadioButton8.Text = Language.GetFromDictionary("frmModelSettings", "RadioButton8", "Text", "Controls")
        Me.TabPage1.Text = Language.GetFromDictionary("frmModelSettings", "TabPage1", "Text", "Controls")
        Me.TabPage3.Text = Language.GetFromDictionary("frmModelSettings", "TabPage3", "Text", "Controls")
        Me.TabPage5.Text = Language.GetFromDictionary("frmModelSettings", "TabPage5", "Text", "Controls")
        Me.TabPage6.Text = Language.GetFromDictionary("frmModelSettings", "TabPage6", "Text", "Controls")
        Me.TabPage7.Text = Language.GetFromDictionary("frmModelSettings", "TabPage7", "Text", "Controls")
        Me.TabPage8.Text = Language.GetFromDictionary("frmModelSettings", "TabPage8", "Text", "Controls")
        Me.TabPageSito.Text = Language.GetFromDictionary("frmModelSettings", "TabPageSito", "Text", "Controls")
        ' The form's own title is stored under the key "this".
        Me.Text = Language.GetFromDictionary("frmModelSettings", "this", "Text", "Controls")
        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton3", "Text", "Controls")
        Me.ToolStripButton4.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton4", "Text", "Controls")
        Me.ToolStripButton5.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton5", "Text", "Controls")
        Me.ToolStripButton6.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton6", "Text", "Controls")
        ' This button has two dictionary entries under the same key: one for its text and one for
        ' its tooltip.
        Me.ToolStripButton6.ToolTipText = Language.GetFromDictionary("frmModelSettings", "ToolStripButton6", "ToolTipText", "Controls")
        Me.ToolStripButton7.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton7", "Text", "Controls")
        Me.ToolStripButton8.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton8", "Text", "Controls")
        Me.ToolStripButton9.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripButton9", "Text", "Controls")
        Me.ToolStripButton9.ToolTipText = Language.GetFromDictionary("frmModelSettings", "ToolStripButton9", "ToolTipText", "Controls")
        Me.ToolStripLabel1.Text = Language.GetFromDictionary("frmModelSettings", "ToolStripLabel1", "Text", "Controls")
        ' The rich labels add a fixed suffix after the localized text, and the rich-text control
        ' reads it as part of its markup.
        Me.RichLabel8.RichText = Language.GetFromDictionary("frmModelSettings", "RichLabel8", "Text", "Controls") & " @x§ ="
        Me.RichLabel9.RichText = Language.GetFromDictionary("frmModelSettings", "RichLabel9", "Text", "Controls") & " @h§ ="
        Label109.Text = Language.GetFromDictionary("frmModelSettings", "Label109", "Text", "Controls")
        Label117.Text = Language.GetFromDictionary("frmModelSettings", "Label117", "Text", "Controls")

        ' The three masonry options are filled last. As with the other lists, item positions
        ' follow the order of the dictionary keys added here.
        ComboBoxMuraturaNTC18.Items.Clear()
        ComboBoxMuraturaNTC18.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBoxMuraturaNTC18_Item1", "Text", "Controls"))
        ComboBoxMuraturaNTC18.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBoxMuraturaNTC18_Item2", "Text", "Controls"))
        ComboBoxMuraturaNTC18.Items.Add(Language.GetFromDictionary("frmModelSettings", "ComboBoxMuraturaNTC18_Item3", "Text", "Controls"))
    End Sub


    ''' <summary>
    ''' Each edit marks the form as modified and copies the text into bkAuthor. The company and
    ''' comment handlers below do the same for their fields.
    ''' </summary>
    Private Sub TextBox2_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox2.TextChanged
        Me.Modified = True
        bkAuthor = TextBox2.Text
    End Sub

    Private Sub TextBox3_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox3.TextChanged
        Me.Modified = True
        bkCompany = TextBox3.Text
    End Sub

    Private Sub TextBox4_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox4.TextChanged
        Me.Modified = True
        bkComment = TextBox4.Text
    End Sub
#End Region


    ''' <summary>
    ''' InitDictionary runs after the Try block, even when InitializeComponent has thrown. In that
    ''' case the error is logged and shown in a message box, and InitDictionary then works on
    ''' controls that may not exist.
    ''' </summary>
    Public Sub New()


        Try

            ' This call is required by the Windows Form Designer.
            Me.InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        Catch ex As Exception

            BaseLyr.Logger.Log(ex)
            ThemeManagementUI.ShowMessage.ShowMsg(ex.ToString(), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro")

        End Try

        Me.InitDictionary()
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub
End Class
