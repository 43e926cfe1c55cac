' Shows a dialog that edits a geotechnical options object through a working copy, so the caller's
' ModelGeo changes only when the user accepts. The constructor clones the incoming ModelGeo into
' modelGeoTemp and loads every control from that clone while suspendupdate is True, so the change
' handlers do not write back during setup. Once loading ends, each handler writes its control's
' state straight into modelGeoTemp, and some also enable or disable dependent controls.
' ButtonAccetta copies the clone back into modelGeo, after a confirmation if the model has any
' block level, while Button2 disposes the form without copying anything.
Imports _3DMCore
Imports _3DMGeoCore
Imports BaseLyr
Imports lang3dm
Imports ThemeManagementUI

Public Class frmOpzioniGeo

    ''' <summary>
    ''' The caller's object, written only by ButtonAccetta_Click.
    ''' </summary>
    Public modelGeo As ModelGeo
    ''' <summary>
    ''' Working copy that every control handler edits, so discarding the form leaves modelGeo
    ''' untouched.
    ''' </summary>
    Public modelGeoTemp As ModelGeo

    ''' <summary>
    ''' True while the constructor fills the controls; every change handler exits at once while it
    ''' is set, so loading values neither writes them back nor pops up method messages.
    ''' </summary>
    Public suspendupdate As Boolean
    ''' <summary>
    ''' False only for FreezeEditing. The settlement method combos then stay disabled even when
    ''' their check box is ticked.
    ''' </summary>
    Public notlocked As Boolean
    ''' <summary>
    ''' Accept button icon shown when the model is frozen; the constructor replaces it with the
    ''' theme's icon when a custom theme is active.
    ''' </summary>
    Public okLockImage As Image = My.Resources.Resources.sm_ok_and_close_withlock

    Public Sub New(ByVal modelGeo_ As ModelGeo)

        ' This call is required by the designer.
        suspendupdate = True
        InitializeComponent()
        ' Must run before the SelectedIndex assignments below. It clears and refills
        ' ComboBoxTeoria, cbCedCD and cbCedCND, and clearing drops any selection. It also sets
        ' Label4.Text, which the NTC 2018 branch then overrides.
        InitDictionary()

        ' Add any initialization after the InitializeComponent() call.

        modelGeo = modelGeo_
        ' Separate instance filled by CopyFrom, so edits made in the dialog stay off the original
        ' until acceptance.
        modelGeoTemp = New ModelGeo(modelGeo.model, False)
        modelGeoTemp.CopyFrom(modelGeo)
        notlocked = (modelGeo.model.BlockLevel <> Model.BlockLevels.FreezeEditing)

        ' Under NTC 2018 (ITA18) only approach 2 is offered and the combo is locked. Handlers are
        ' suspended here, so the stored Approccio is left as it was.
        If modelGeo_.model.Regulations.RegulationCollection(modelGeo_.model.CurrentRegulation).Type = Regulation.RegulationType.ITA18 Then
            Label4.Text = "Approccio di verifica (cfr. NTC 2018, § 6.2.3.1, § 6.4.2.1)"
            cbApproccio.Items.Clear()
            cbApproccio.Items.Add(2)
            cbApproccio.SelectedIndex = 0
            cbApproccio.Enabled = False
        Else
            cbApproccio.Items.Clear()
            cbApproccio.Items.Add(1)
            cbApproccio.Items.Add(2)
            ' Approccio is used directly as an item index here, so index 0 shows approach 1 and
            ' index 1 shows approach 2.
            cbApproccio.SelectedIndex = modelGeoTemp.Approccio
            cbApproccio.Enabled = True
        End If

        ' Unit set looked up by force, length and time names; only the mesh size control is
        ' switched to it below.
        Dim Units As UnitSet = modelGeoTemp.model.UnitSets.Find("kgf", "cm", "s")

        ' CalcoloCapPortRalsalix must be 0 to 3, matching the four items added by InitDictionary.
        ComboBoxTeoria.SelectedIndex = modelGeoTemp.CalcoloCapPortRalsalix

        cbCD_SLUgeoA.Checked = modelGeoTemp.CD_SLUgeoA
        cbCND_SLUgeoA.Checked = modelGeoTemp.CND_SLUgeoA

        cbCD_SLUgeoA_seismic.Checked = modelGeoTemp.CD_SLUgeoA_Seismic
        cbCND_SLUgeoA_seismic.Checked = modelGeoTemp.CND_SLUgeoA_Seismic
        ' Runs after both seismic boxes are loaded, because it reads their Checked state to decide
        ' whether ComboBoxTeoria is usable.
        EnableComboBoxTeoria()

        cbCD_SLUgeoB.Checked = modelGeoTemp.CD_SLUgeoB
        cbCND_SLUgeoB.Checked = modelGeoTemp.CND_SLUgeoB


        CheckBoxCD_SLE.Checked = modelGeoTemp.CD_SLE
        CheckBoxCND_SLE.Checked = modelGeoTemp.CND_SLE
        CheckBoxCD_CND_SLE.Checked = modelGeoTemp.CD_CND_SLE
        ' GroupBox4 ignores notlocked, so under FreezeEditing the group follows the check box
        ' while the method combo and its label stay disabled.
        cbCedCD.Enabled = (CheckBoxCD_SLE.Checked And notlocked)
        Label1.Enabled = (CheckBoxCD_SLE.Checked And notlocked)
        GroupBox4.Enabled = CheckBoxCD_SLE.Checked
        cbCedCND.Enabled = (CheckBoxCND_SLE.Checked And notlocked)
        Label2.Enabled = (CheckBoxCND_SLE.Checked And notlocked)
        GroupBox2.Enabled = CheckBoxCND_SLE.Checked

        ' Enum values are used as indexes: cbCedCD holds two items and cbCedCND three, so stored
        ' values must fall inside those ranges. Handlers are suspended, so no method message
        ' appears on load.
        cbCedCD.SelectedIndex = modelGeoTemp.CalcoloCedCD
        cbCedCND.SelectedIndex = modelGeoTemp.CalcoloCedCND

        ' Burland-Burbidge needs a time value of at least 3, so the control validates
        ' LargerOrEqual 3; every other method only needs a positive value.
        If modelGeoTemp.CalcoloCedCD = ModelGeo.CalcoloCedCDEnum.BurlandBurbidge Then
            ucTempoCD.Prepare(modelGeoTemp.model, DimensionalFiguresLibrary.dfPure, UnitsControl.ValidationType.LargerOrEqual, 3.0, 1.0, "", Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg001"), Nothing, Nothing, Nothing, Nothing, False)
        Else
            ucTempoCD.Prepare(modelGeoTemp.model, DimensionalFiguresLibrary.dfPure, UnitsControl.ValidationType.Positive, Nothing, 1.0, "", Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg001"), Nothing, Nothing, Nothing, Nothing, False)
        End If
        ucTempoCD.Assign(modelGeoTemp.TempoCD, True, 6)

        ucSizeMesh.Prepare(modelGeoTemp.model, DimensionalFiguresLibrary.dfLen, UnitsControl.ValidationType.Positive, Nothing, 1.0, "", "", Nothing, Nothing, Nothing, Nothing, False)
        ucSizeMesh.Assign(modelGeoTemp.SizeMesh, True, 6)
        ' Units are applied after Assign, so the stored size is shown in the kgf/cm/s set.
        ucSizeMesh.SetUnits(Units)

        ' From here on, every control change reaches modelGeoTemp through its handler.
        suspendupdate = False

        ' Change icon if ApplyCustomTheme
        If ColorManagement.ApplyCustomTheme Then

            ' Apply theme to all "child" control
            Dim newTheme As Theme = ColorManagement.Theme
            ColorManagement.ApplyThemeToControl(Me, False, False)

            ' Change button images to custom images
            okLockImage = newTheme.AcceptLocked_Icon_16
        End If

        ' The lock icon appears only for FreezeEditing. ButtonAccetta_Click still asks for
        ' confirmation at any level other than None.
        If modelGeo.model.BlockLevel = Model.BlockLevels.FreezeEditing Then
            ButtonAccetta.Image = okLockImage
        Else
            ButtonAccetta.Image = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Loads localized captions for the labels, buttons, tabs and groups, and rebuilds the three
    ''' method combos' item lists. Item order sets the index each combo stores in the model.
    ''' </summary>
    Private Sub InitDictionary()
        Button1.Text = Language.GetFromDictionary("frmOpzioniGeo", "Button1", "Text", "Controls")
        Button2.Text = Language.GetFromDictionary("frmOpzioniGeo", "Button2", "Text", "Controls")
        ButtonAccetta.Text = Language.GetFromDictionary("frmOpzioniGeo", "ButtonAccetta", "Text", "Controls")
        cbCD_SLUgeoA.Text = Language.GetFromDictionary("frmOpzioniGeo", "cbCD_SLUgeoA", "Text", "Controls")
        cbCD_SLUgeoB.Text = Language.GetFromDictionary("frmOpzioniGeo", "cbCD_SLUgeoB", "Text", "Controls")
        cbCND_SLUgeoA.Text = Language.GetFromDictionary("frmOpzioniGeo", "cbCND_SLUgeoA", "Text", "Controls")
        cbCND_SLUgeoB.Text = Language.GetFromDictionary("frmOpzioniGeo", "cbCND_SLUgeoB", "Text", "Controls")
        CheckBoxCD_CND_SLE.Text = Language.GetFromDictionary("frmOpzioniGeo", "CheckBoxCD_CND_SLE", "Text", "Controls")
        CheckBoxCD_SLE.Text = Language.GetFromDictionary("frmOpzioniGeo", "CheckBoxCD_SLE", "Text", "Controls")
        CheckBoxCND_SLE.Text = Language.GetFromDictionary("frmOpzioniGeo", "CheckBoxCND_SLE", "Text", "Controls")
        GroupBox1.Text = Language.GetFromDictionary("frmOpzioniGeo", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = Language.GetFromDictionary("frmOpzioniGeo", "GroupBox2", "Text", "Controls")
        GroupBox3.Text = Language.GetFromDictionary("frmOpzioniGeo", "GroupBox3", "Text", "Controls")
        GroupBox4.Text = Language.GetFromDictionary("frmOpzioniGeo", "GroupBox4", "Text", "Controls")
        Label1.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label1", "Text", "Controls")
        Label2.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label2", "Text", "Controls")
        Label3.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label3", "Text", "Controls")
        Label4.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label4", "Text", "Controls")
        Label5.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label5", "Text", "Controls")
        Label6.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label6", "Text", "Controls")
        Label7.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label7", "Text", "Controls")
        Label8.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label8", "Text", "Controls")
        Label9.Text = Language.GetFromDictionary("frmOpzioniGeo", "Label9", "Text", "Controls")
        TabPage1.Text = Language.GetFromDictionary("frmOpzioniGeo", "TabPage1", "Text", "Controls")
        TabPage2.Text = Language.GetFromDictionary("frmOpzioniGeo", "TabPage2", "Text", "Controls")

        Me.Text = Language.GetFromDictionary("frmOpzioniGeo", "Text", "Text", "Controls")

        ComboBoxTeoria.Items.Clear()
        ComboBoxTeoria.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "ComboBoxTeoria_Item1", "Text", "Controls"))
        ComboBoxTeoria.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "ComboBoxTeoria_Item2", "Text", "Controls"))
        ComboBoxTeoria.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "ComboBoxTeoria_Item3", "Text", "Controls"))
        ' Fixed fourth item at index 3; cbCND_SLUgeoA_seismic_CheckedChanged forces this index
        ' when its box is ticked.
        ComboBoxTeoria.Items.Add("Eurocodice 8 (UNI EN 1998-5:2005)")

        cbCedCD.Items.Clear()
        cbCedCD.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "cbCedCD_Item1", "Text", "Controls"))
        cbCedCD.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "cbCedCD_Item2", "Text", "Controls"))

        cbCedCND.Items.Clear()
        cbCedCND.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "cbCedCND_Item1", "Text", "Controls"))
        cbCedCND.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "cbCedCND_Item2", "Text", "Controls"))
        cbCedCND.Items.Add(Language.GetFromDictionary("frmOpzioniGeo", "cbCedCND_Item3", "Text", "Controls"))

        cbCD_SLUgeoA_seismic.Text = Language.GetFromDictionary("frmOpzioniGeo", "cbCD_SLUgeoA_seismic", "Text", "Controls")
        cbCND_SLUgeoA_seismic.Text = Language.GetFromDictionary("frmOpzioniGeo", "cbCND_SLUgeoA_seismic", "Text", "Controls")

    End Sub

    ''' <summary>
    ''' Commits the working copy. At any block level other than None the user must confirm:
    ''' answering No returns with nothing copied and the form still open, while Yes clears the block
    ''' through SetBlockNone before copying.
    ''' </summary>
    Private Sub ButtonAccetta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAccetta.Click

        If modelGeo.model.BlockLevel <> Model.BlockLevels.None Then
            Dim ris3 As MsgBoxResult = ShowMessage.ShowMsg(Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg060"), MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If ris3 = MsgBoxResult.No Then Exit Sub
            modelGeo.SetBlockNone()
        End If

        ' perform save current screen
        modelGeo.CopyFrom(modelGeoTemp)

        ' Closes the dialog; this is the only path on which modelGeoTemp's values reach modelGeo.
        Me.Dispose()

    End Sub

    Private Sub cbCD_SLUgeoA_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCD_SLUgeoA.CheckedChanged

        If suspendupdate Then Exit Sub

        modelGeoTemp.CD_SLUgeoA = (cbCD_SLUgeoA.Checked)

    End Sub

    Private Sub cbCND_SLUgeoA_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbCND_SLUgeoA.CheckedChanged

        If suspendupdate Then Exit Sub

        modelGeoTemp.CND_SLUgeoA = (cbCND_SLUgeoA.Checked)

    End Sub

    ''' <summary>
    ''' Storing the flag first, then refreshing the combo state, keeps EnableComboBoxTeoria reading
    ''' the new Checked value.
    ''' </summary>
    Private Sub cbCD_SLUgeoA_seismic_CheckedChanged(sender As Object, e As EventArgs) Handles cbCD_SLUgeoA_seismic.CheckedChanged
        If suspendupdate Then Exit Sub

        modelGeoTemp.CD_SLUgeoA_Seismic = (cbCD_SLUgeoA_seismic.Checked)
        EnableComboBoxTeoria()
    End Sub

    Private Sub cbCND_SLUgeoA_seismic_CheckedChanged(sender As Object, e As EventArgs) Handles cbCND_SLUgeoA_seismic.CheckedChanged
        If suspendupdate Then Exit Sub

        ' Setting index 3 fires ComboBoxTeoria_SelectedIndexChanged, which now runs because
        ' suspendupdate is False and stores 3 in CalcoloCapPortRalsalix. Unticking leaves that
        ' stored value in place.
        If cbCND_SLUgeoA_seismic.Checked Then ComboBoxTeoria.SelectedIndex = 3
        modelGeoTemp.CND_SLUgeoA_Seismic = (cbCND_SLUgeoA_seismic.Checked)
        EnableComboBoxTeoria()
    End Sub

    ''' <summary>
    ''' Three cases: neither seismic box ticked disables label and combo; the CND box ticked shows
    ''' the label but keeps the combo disabled, since its choice is fixed at index 3; only the CD
    ''' box ticked enables both. The CND box wins when both are ticked.
    ''' </summary>
    Private Sub EnableComboBoxTeoria()
        If Not cbCD_SLUgeoA_seismic.Checked AndAlso Not cbCND_SLUgeoA_seismic.Checked Then
            Label3.Enabled = False
            ComboBoxTeoria.Enabled = False
        ElseIf cbCND_SLUgeoA_seismic.Checked Then
            Label3.Enabled = True
            ComboBoxTeoria.Enabled = False
        Else
            Label3.Enabled = True
            ComboBoxTeoria.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the settlement method combo and label disabled under FreezeEditing through notlocked,
    ''' while GroupBox4 follows the check box alone.
    ''' </summary>
    Private Sub CheckBoxCD_SLE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxCD_SLE.CheckedChanged

        If suspendupdate Then Exit Sub

        modelGeoTemp.CD_SLE = (CheckBoxCD_SLE.Checked)
        cbCedCD.Enabled = (CheckBoxCD_SLE.Checked And notlocked)
        Label1.Enabled = (CheckBoxCD_SLE.Checked And notlocked)

        GroupBox4.Enabled = CheckBoxCD_SLE.Checked

    End Sub

    Private Sub CheckBoxCND_SLE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxCND_SLE.CheckedChanged

        If suspendupdate Then Exit Sub

        modelGeoTemp.CND_SLE = (CheckBoxCND_SLE.Checked)
        cbCedCND.Enabled = (CheckBoxCND_SLE.Checked And notlocked)
        Label2.Enabled = (CheckBoxCND_SLE.Checked And notlocked)

        GroupBox2.Enabled = CheckBoxCND_SLE.Checked

    End Sub

    ''' <summary>
    ''' The index is stored before the Select Case, so the model holds the new method even though
    ''' the message box that follows is only informational.
    ''' </summary>
    Private Sub cbCedCND_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles cbCedCND.SelectedIndexChanged

        If suspendupdate Then Exit Sub

        modelGeoTemp.CalcoloCedCND = cbCedCND.SelectedIndex

        Select Case modelGeoTemp.CalcoloCedCND
            Case ModelGeo.CalcoloCedCNDEnum.Edometrico
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg002"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Case ModelGeo.CalcoloCedCNDEnum.SkemptonBjerrum
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg003"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
            Case ModelGeo.CalcoloCedCNDEnum.PadfieldSharrock
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg004"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
        End Select

    End Sub

    ''' <summary>
    ''' Besides storing the method, re-prepares ucTempoCD with the validation that method needs.
    ''' </summary>
    Private Sub cbCedCD_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles cbCedCD.SelectedIndexChanged

        If suspendupdate Then Exit Sub

        modelGeoTemp.CalcoloCedCD = cbCedCD.SelectedIndex

        Select Case modelGeoTemp.CalcoloCedCD
            Case ModelGeo.CalcoloCedCDEnum.Schmertmann
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg005"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                ' Relaxes validation back to any positive value; the current TempoCD is kept and
                ' not reassigned.
                ucTempoCD.Prepare(modelGeoTemp.model, DimensionalFiguresLibrary.dfPure, UnitsControl.ValidationType.Positive, Nothing, 1.0, Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg006"), "", Nothing, Nothing, Nothing, Nothing, False)
            Case ModelGeo.CalcoloCedCDEnum.BurlandBurbidge
                ShowMessage.ShowMsg(Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg007"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                ucTempoCD.Prepare(modelGeoTemp.model, DimensionalFiguresLibrary.dfPure, UnitsControl.ValidationType.LargerOrEqual, 3.0, 1.0, Language.GetFromDictionary("frmOpzioniGeo", "frmOpzioniGeo_Msg008"), "", Nothing, Nothing, Nothing, Nothing, False)
                ' Raises a stored time below 3 to 3 before showing it again, e.g. TempoCD 1.5
                ' becomes 3, so the value meets the new LargerOrEqual 3 rule.
                If modelGeoTemp.TempoCD < 3 Then modelGeoTemp.TempoCD = 3
                ucTempoCD.Assign(modelGeoTemp.TempoCD, True, 6)
        End Select

    End Sub

    Private Sub ComboBoxTeoria_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles ComboBoxTeoria.SelectedIndexChanged
        If suspendupdate Then Exit Sub

        ' Stores the raw combo index, 0 to 3, matching the order InitDictionary added the items
        ' in.
        modelGeoTemp.CalcoloCapPortRalsalix = ComboBoxTeoria.SelectedIndex

    End Sub

    Private Sub cbApproccio_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbApproccio.SelectedIndexChanged
        If suspendupdate Then Exit Sub

        ' Stores the index, not the displayed item, so the same 0 or 1 code is read back in the
        ' constructor.
        modelGeoTemp.Approccio = cbApproccio.SelectedIndex

    End Sub

    ''' <summary>
    ''' Reads the control's current value into the working copy on each change after loading.
    ''' </summary>
    Private Sub ucTempoCD_ValueChanged() Handles ucTempoCD.ValueChanged
        If suspendupdate Then Exit Sub
        modelGeoTemp.TempoCD = ucTempoCD.GetValue(0)
    End Sub

    Private Sub ucSizeMesh_ValueChanged() Handles ucSizeMesh.ValueChanged
        If suspendupdate Then Exit Sub
        modelGeoTemp.SizeMesh = ucSizeMesh.GetValue(0)
    End Sub

    Private Sub CheckBoxCD_CND_SLE_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBoxCD_CND_SLE.CheckedChanged

        If suspendupdate Then Exit Sub

        modelGeoTemp.CD_CND_SLE = (CheckBoxCD_CND_SLE.Checked)

    End Sub

    Private Sub cbCD_SLUgeoB_CheckedChanged(sender As Object, e As EventArgs) Handles cbCD_SLUgeoB.CheckedChanged
        If suspendupdate Then Exit Sub

        modelGeoTemp.CD_SLUgeoB = (cbCD_SLUgeoB.Checked)
    End Sub

    Private Sub cbCND_SLUgeoB_CheckedChanged(sender As Object, e As EventArgs) Handles cbCND_SLUgeoB.CheckedChanged
        If suspendupdate Then Exit Sub

        modelGeoTemp.CND_SLUgeoB = (cbCND_SLUgeoB.Checked)
    End Sub

    ''' <summary>
    ''' The seismic options dialog receives the working copy instead of modelGeo, so anything it
    ''' changes there is committed only by ButtonAccetta's CopyFrom and dropped by Button2.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim opzSismicheForm As New frmOpzioniGeoSismiche(modelGeoTemp)
        opzSismicheForm.ShowDialog(Me)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Discards the working copy by closing without CopyFrom, so modelGeo keeps its values.
        Me.Dispose()
    End Sub
End Class
