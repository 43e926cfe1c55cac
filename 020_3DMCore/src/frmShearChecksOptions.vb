' A Windows Forms dialog that edits the model's shear-check options. The constructor loads
' localized captions and, when a custom theme is on, applies it. Prepare must run with a Model
' before use: it copies the option values into the check boxes, the combo box and the units
' control. Clicking ToolStripButton3 writes every control back into model.ShearChecksOptions,
' closes the parent form if one is set, and disposes the dialog.
Imports ThemeManagementUI
Imports lang3dm
Imports System.Windows.Forms

Public Class frmShearChecksOptions

#Region "Variabili"
    Public model As Model
    Public DoNotRefreshEvents As Boolean
    ''' <summary>
    ''' Dirty flag that all six check box handlers set; Prepare holds it True while loading values,
    ''' then resets it.
    ''' </summary>
    Dim Changed As Boolean = False
    ''' <summary>
    ''' When set, the confirm button closes this form after saving.
    ''' </summary>
    Public _parentForm As Form

#End Region

#Region "Metodi"
    Public Sub New()
        InitializeComponent()
        InitDictionary()
        'SISTEMO IL COLORE DELLO SFONDO
        If ColorManagement.ApplyCustomTheme = True Then
            ColorManagement.ApplyThemeToControl(Me, True, True)
            Dim currentTheme As Theme = ColorManagement.Theme
            ' Clearing the transparent colour keeps the theme's close icon from having one of its
            ' colours keyed out.
            ToolStripButton3.ImageTransparentColor = Color.Empty
            ToolStripButton3.Image = currentTheme.Close_Icon_16
            PictureBox3.BackgroundImage = currentTheme.Info_Icon_16
        End If
    End Sub

    ''' <summary>
    ''' Each caption is looked up by form name, control key, property "Text" and section "Controls";
    ''' the form's own caption uses the key "Text".
    ''' </summary>
    Private Sub InitDictionary()
        Me.CheckBox1.Text = Language.GetFromDictionary("frmShearChecksOptions", "CheckBox1", "Text", "Controls")
        Me.CheckBox2.Text = Language.GetFromDictionary("frmShearChecksOptions", "CheckBox2", "Text", "Controls")
        Me.CheckBox3.Text = Language.GetFromDictionary("frmShearChecksOptions", "CheckBox3", "Text", "Controls")
        Me.CheckBox4.Text = Language.GetFromDictionary("frmShearChecksOptions", "CheckBox4", "Text", "Controls")
        Me.CheckBox6.Text = Language.GetFromDictionary("frmShearChecksOptions", "CheckBox6", "Text", "Controls")
        Me.Text = Language.GetFromDictionary("frmShearChecksOptions", "Text", "Text", "Controls")
        Me.ToolStripButton3.Text = Language.GetFromDictionary("frmShearChecksOptions", "ToolStripButton3", "Text", "Controls")
        Me.GroupBox1.Text = Language.GetFromDictionary("frmShearChecksOptions", "GroupBox1", "Text", "Controls")
        Me.Label2.Text = Language.GetFromDictionary("frmShearChecksOptions", "Label2", "Text", "Controls")
        Me.Label3.Text = Language.GetFromDictionary("frmShearChecksOptions", "Label3", "Text", "Controls")
        Me.CheckBox5.Text = Language.GetFromDictionary("frmShearChecksOptions", "CheckBox5", "Text", "Controls")
    End Sub

    Public Sub Prepare(m As Model, Optional donot_refresh_events As Boolean = False)
        Me.model = m
        ' Marking the flag True first makes the change handler skip, so loading the five stored
        ' values does not count as a user edit.
        Changed = True
        Me.CheckBox1.Checked = Me.model.ShearChecksOptions.DoNotCheckUnstirrupSections
        Me.CheckBox2.Checked = Me.model.ShearChecksOptions.DoNotCheckBeams
        Me.CheckBox3.Checked = Me.model.ShearChecksOptions.DoNotCheckInteractingFrames
        Me.CheckBox4.Checked = Me.model.ShearChecksOptions.ExcludeNodeDimension
        Me.CheckBox6.Checked = Me.model.ShearChecksOptions.CheckRegulationMinimum
        Changed = False
        'CB1
        Me.ComboBox1.Items.Clear()
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmShearChecksOptions", "CB1_Custom", "Text", "Controls"))
        Me.ComboBox1.Items.Add(Language.GetFromDictionary("frmShearChecksOptions", "CB1_Auto", "Text", "Controls"))
        ' The stored value is used directly as an index into the two entries, so it must be 0 or
        ' 1; ComboBox1_SelectedIndexChanged then resets any non-zero index to 0.
        Me.ComboBox1.SelectedIndex = Me.model.ShearChecksOptions.LvEvaluation
        ' Sets up the ratio field with interval validation bounded by 0 and 1, before the stored
        ' ratio is assigned.
        Me.UnitsControl1.PreparePure(Me.model, UnitsControl.ValidationType.IntervalLOpen, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, False)
        Me.UnitsControl1.Assign(Me.model.ShearChecksOptions.LvRatio, True, 6)
        PictureBox3.Visible = False
        CheckBox5.Checked = model.ShearChecksOptions.RemoveNedRebar
    End Sub

#End Region

#Region "Pulsanti di comando"
    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Me.model.ShearChecksOptions.DoNotCheckUnstirrupSections = Me.CheckBox1.Checked
        Me.model.ShearChecksOptions.DoNotCheckBeams = Me.CheckBox2.Checked
        Me.model.ShearChecksOptions.DoNotCheckInteractingFrames = Me.CheckBox3.Checked
        Me.model.ShearChecksOptions.ExcludeNodeDimension = Me.CheckBox4.Checked
        Me.model.ShearChecksOptions.CheckRegulationMinimum = Me.CheckBox6.Checked
        Me.model.ShearChecksOptions.LvRatio = Me.UnitsControl1.GetValue(0)
        Me.model.ShearChecksOptions.LvEvaluation = Me.ComboBox1.SelectedIndex
        Me.model.ShearChecksOptions.RemoveNedRebar = Me.CheckBox5.Checked
        ' The parent form is closed before this form is disposed.
        If Not _parentForm Is Nothing Then _parentForm.Close()
        MyBase.Dispose()
    End Sub
#End Region

#Region "Modifiche"
    ''' <summary>
    ''' One handler serves all six check boxes, so any toggle marks the options as changed.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged, CheckBox5.CheckedChanged
        If Not Changed Then Changed = True
    End Sub
#End Region

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        ' The message includes the ratio currently typed in the field, not the saved value, so it
        ' reflects unsaved edits.
        Dim st As String = "Scegliendo il Metodo di calcolo Personalizzato, Lv = " & UnitsControl1.GetValue(0).ToString & "*""Lunghezza Asta"". Invece scegliendo il Metodo di calcolo Automatico,  Lv = M/V e solo nel caso in cui M=0 o V=0 verrà usata l'espressione  Lv = " & UnitsControl1.GetValue(0).ToString & "*""Lunghezza Asta""."
        Dim fg As Integer = MsgBoxStyle.Information
        Dim tt As String = "Lunghezza relativa"
        ShowMessage.ShowMsg(st, fg, tt)
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Any selection other than the first entry is reset to index 0, so the second entry cannot
        ' stay selected and 0 is what gets saved.
        If Me.ComboBox1.SelectedIndex <> 0 Then Me.ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub ToolStrip4_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles ToolStrip4.ItemClicked

    End Sub
End Class
