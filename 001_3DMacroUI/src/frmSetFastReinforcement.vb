' Drives a dialog that adds or removes, across the whole model or on one chosen level, four groups
' of reinforcement on walls: surrounds or architraves on openings, frames on trace heads,
' overriding reinforcement on whole walls or on MaschioMurario/FasciaMuraria groups, and
' out-of-plane ties. Prepare must run first: it stores the model and main form, fills the level
' lists and format pickers, and leaves each group's options disabled until its checkbox is ticked.
' The Apply and Delete buttons go through ApplyFastReinforcement and DeleteReinforcement. Each of
' these asks for one combined confirmation built by MenageMessage and FindExistingElementType,
' then calls one worker per ticked group. Workers return whether they changed the model, and a
' remesh plus full regeneration runs only in that case; tie changes trigger their own
' regeneration.
Imports System.Windows.Forms
Imports BaseLyr
Imports ModelManagement
Imports System.Drawing
Imports _3DMCore
Imports lang3dm
Imports res3dm
Imports ThemeManagementUI

Public Class frmSetFastReinforcement
    Private _model As Model
    ''' <summary>
    ''' Main form used for the add-on flags in Prepare and for RigeneraTutto after a change; set
    ''' only in Prepare, so any button used before Prepare has no form to regenerate.
    ''' </summary>
    Private MainForm As MainForm
    ''' <summary>
    ''' Starts True, so Apply and Delete show the single combined confirmation from MenageMessage
    ''' and the per-group workers skip their own Yes/No prompts. When it is False the roles swap: no
    ''' combined message is shown, and each worker asks for itself.
    ''' </summary>
    Private _showGlobalMessage As Boolean = True
    ''' <summary>
    ''' Selects which scan FindExistingElementType runs. The values only drive that Select Case;
    ''' None and any unlisted value fall to the Case Else branch and yield False.
    ''' </summary>
    Private Enum TypeElementEnum
        None = -1
        Cerchiatura = 0
        Cordolo = 1
        Maschi = 2
        Fasce = 3
        Catene = 4
        Pareti = 5
    End Enum
    ''' <summary>
    ''' Reset to False by Prepare and by the Close button. The Apply-and-close button stores here
    ''' whether ApplyFastReinforcement changed the model, because that path closes the dialog
    ''' without remeshing.
    ''' </summary>
    Public updateModel As Boolean
    ''' <summary>
    ''' Optional host window. Close and Apply-and-close close it when it is set, then dispose this
    ''' form.
    ''' </summary>
    Public _parentForm As Form
    ''' <summary>
    ''' Shared flag handed to TryAddReinforceDamage and CheckMasonryMaterialDalteRen on every call
    ''' from this form, so all of those calls see the same value.
    ''' </summary>
    Private dsaMaschiFasceMsg As Boolean = False

    ''' <summary>
    ''' Must be called before the dialog is used. It resets every group checkbox to unticked,
    ''' enables the groups the model and the user's add-ons allow, disables every sub-option, and
    ''' binds the pickers to the model. Unticking a box that was ticked fires its CheckedChanged
    ''' handler, which disables that box's own options.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByRef frm As MainForm)
        _model = m
        Me.MainForm = frm
        CB_Cerchiature.Checked = False
        CB_Cordoli.Checked = False
        CB_Wall.Checked = False
        CB_Maschi.Checked = False
        CB_Fasce_.Checked = False
        CB_Catene.Checked = False

        ' A model whose BlockLevel is Generated keeps only the tie group available, and that group
        ' also needs the out-of-plane add-on. The wall group additionally needs the CAM add-on.
        CB_Cerchiature.Enabled = _model.BlockLevel <> Model.BlockLevels.Generated
        CB_Cordoli.Enabled = _model.BlockLevel <> Model.BlockLevels.Generated
        CB_Maschi.Enabled = _model.BlockLevel <> Model.BlockLevels.Generated
        CB_Fasce_.Enabled = _model.BlockLevel <> Model.BlockLevels.Generated
        CB_Catene.Enabled = Me.MainForm.UserInfo.OutOfPlaneAddOn
        CB_Wall.Enabled = (_model.BlockLevel <> Model.BlockLevels.Generated AndAlso Me.MainForm.UserInfo.CAMAddOn)


        RB_AllLevel_Cerchiature.Enabled = False
        RB_OneLevel_Cerchiature.Enabled = False
        CombB_Cerchiature.Enabled = False
        CForm_Carchiature.Enabled = False
        Label_Cerchiature.Enabled = False
        CB_porta.Enabled = False
        RB_architravi.Enabled = False
        RB_cerchiature.Enabled = False


        RB_AllLevel_Cordoli.Enabled = False
        RB_OneLevel_Cordoli.Enabled = False
        CombB_Cordoli.Enabled = False
        CForm_Cordoli.Enabled = False
        Label_Cordoli.Enabled = False

        CB_AllWalls.Enabled = False
        ' CB_Maschi and CB_Fasce_ end up disabled whatever the block level is. They become usable
        ' only through CheckBox3_CheckedChanged, after the wall group is ticked and the all-walls
        ' option is cleared.
        CB_Maschi.Enabled = False
        CB_Fasce_.Enabled = False
        RB_AllLevel_Wall.Enabled = False
        RB_OneLevel_Wall.Enabled = False
        CombB_Wall.Enabled = False
        Panel1.Enabled = False

        RB_AllLevel_Catene.Enabled = False
        RB_OneLevel_Catene.Enabled = False
        CombB_Catene.Enabled = False
        Panel2.Enabled = False

        ' The same TDBFloorLevel objects go into all four level lists. Every level filter below
        ' compares Trace.UpLevel to SelectedItem by reference with Is, so the filters depend on
        ' these being the model's own instances.
        For Each level As TDBFloorLevel In _model.Levels
            CombB_Cerchiature.Items.Add(level)
            CombB_Cordoli.Items.Add(level)
            CombB_Wall.Items.Add(level)
            CombB_Catene.Items.Add(level)
        Next

        ' SetAllowNothing(True) lets each picker return Nothing from GetFormat. Every Applica
        ' worker tests for that and returns False without touching the model.
        CForm_Carchiature.PrepareFIL(_model, formatType.Opening, Nothing, "")
        CForm_Carchiature.SetAllowNothing(True)

        CForm_Cordoli.PrepareFIL(_model, formatType.Opening, Nothing, "")
        CForm_Cordoli.SetAllowNothing(True)

        CForm_Wall_Fiber.PrepareFIL(_model, formatType.FRP, Nothing, "")
        CForm_Wall_Fiber.SetAllowNothing(True)

        CForm_Wall_CAM.PrepareFIL(_model, formatType.CAM, Nothing, "")
        CForm_Wall_CAM.SetAllowNothing(True)

        CForm_MuraturaArmata_Wall.PrepareFIL(_model, formatType.MuraturaArmata, Nothing, "")
        CForm_MuraturaArmata_Wall.SetAllowNothing(True)

        CForm_Armox_Wall.PrepareFIL(_model, formatType.ArmoX, Nothing, "")
        CForm_Armox_Wall.SetAllowNothing(True)
        ' The ArmoX radio button and its picker are shown only when the model reports the ArmoX
        ' add-on. The other three wall reinforcement types are always visible.
        CForm_Armox_Wall.Visible = FibersTemplate.ArmoXAddOn(_model)
        RB_Armox_Wall.Visible = FibersTemplate.ArmoXAddOn(_model)

        ' Pure ratio from 0 to 1, defaulting to 0.75. ApplicaCatene uses it to place each tie
        ' between the level below and the trace's upper level.
        UnitsControl2.PreparePure(_model, UnitsControl.ValidationType.None, 0, 1, "", "", Nothing, Nothing, Nothing, Nothing, True)
        UnitsControl2.Assign(0.75, True, 6)


        'inizializzazione dei campi e dei valori 
        With CombB_Steel
            .Items.Clear()
            .Items.Add(Language.GetFromDictionary("TieSteelTypes", "TieSteelTypes_Msg001"))
            .Items.Add("B450C")
            .Items.Add("B450A")
            .Items.Add("FeB44k")
            .Items.Add("FeB38k")
            .Items.Add("FeB32k")
            .Items.Add("FeB22k")
            .Items.Add("S440")
            .Items.Add("S355")
            .Items.Add("S275")
            .Items.Add("S238")
            .Items.Add("Fe510")
            .Items.Add("Fe430")
            .Items.Add("Fe360")

        End With

        BarInput1.Prepare(BarSection.BarSectionTypeEnum.Generic)

        ' Shows the tie yield value. It starts read-only and is made editable only when the first
        ' steel entry is chosen, in CombB_Steel_SelectedIndexChanged. ApplicaCatene reads it into
        ' each tie's fy.
        UnitsControl7.PrepareForcePerSurface(_model, UnitsControl.ValidationType.Positive, 0, 1, "", Nothing, Nothing)
        UnitsControl7.SetReadOnly(True, True)

        InitDictionary()
        ApplyTheme()
        ' Cleared last so that the control events raised while Prepare resets the checkboxes
        ' cannot leave it True.
        updateModel = False
    End Sub
    ''' <summary>
    ''' Loads localized captions. The wall and tie level radio buttons reuse the Cordoli keys, and
    ''' Label_Cordoli reuses the Label_Cerchiature key, so editing those dictionary entries changes
    ''' several captions at once.
    ''' </summary>
    Private Sub InitDictionary()
        Me.GrB_Cerchiature.Text = Language.GetFromDictionary("frmSetFastReinforcement", "GrB_Cerchiature", "Text", "Controls")
        Me.GrB_Cordoli.Text = Language.GetFromDictionary("frmSetFastReinforcement", "GrB_Cordoli", "Text", "Controls")
        Me.GrB_Walls.Text = Language.GetFromDictionary("frmSetFastReinforcement", "GrB_Walls", "Text", "Controls")
        Me.GrB_Catene.Text = Language.GetFromDictionary("frmSetFastReinforcement", "GrB_Catene", "Text", "Controls")

        Me.RB_AllLevel_Cerchiature.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_AllLevel_Cerchiature", "Text", "Controls")
        Me.RB_OneLevel_Cerchiature.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_OneLevel_Cerchiature", "Text", "Controls")
        Me.Label_Cerchiature.Text = Language.GetFromDictionary("frmSetFastReinforcement", "Label_Cerchiature", "Text", "Controls")
        Me.CB_porta.Text = Language.GetFromDictionary("frmSetFastReinforcement", "CB_porta", "Text", "Controls")
        Me.RB_architravi.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_architravi", "Text", "Controls")
        Me.RB_cerchiature.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_cerchiature", "Text", "Controls")


        Me.RB_AllLevel_Cordoli.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_AllLevel_Cordoli", "Text", "Controls")
        Me.RB_OneLevel_Cordoli.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_OneLevel_Cordoli", "Text", "Controls")
        Me.Label_Cordoli.Text = Language.GetFromDictionary("frmSetFastReinforcement", "Label_Cerchiature", "Text", "Controls")

        Me.CB_AllWalls.Text = Language.GetFromDictionary("frmSetFastReinforcement", "CB_AllWalls", "Text", "Controls")
        Me.CB_Maschi.Text = Language.GetFromDictionary("frmSetFastReinforcement", "CB_Maschi", "Text", "Controls")
        Me.CB_Fasce_.Text = Language.GetFromDictionary("frmSetFastReinforcement", "CB_Fasce_", "Text", "Controls")

        Me.RB_AllLevel_Wall.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_AllLevel_Cordoli", "Text", "Controls")
        Me.RB_OneLevel_Wall.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_OneLevel_Cordoli", "Text", "Controls")
        Me.RB_Fibers_Wall.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_Fibers_Wall", "Text", "Controls")
        Me.RB_CAM_Wall.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_CAM_Maschi", "Text", "Controls")
        Me.RB_MuraturaArmata_Wall.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_MuraturaArmata_Wall", "Text", "Controls")
        Me.RB_Armox_Wall.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_Armox_Wall", "Text", "Controls")

        Me.RB_AllLevel_Catene.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_AllLevel_Cordoli", "Text", "Controls")
        Me.RB_OneLevel_Catene.Text = Language.GetFromDictionary("frmSetFastReinforcement", "RB_OneLevel_Cordoli", "Text", "Controls")
        Me.Label_Steel_Catene.Text = Language.GetFromDictionary("frmSetFastReinforcement", "Label_Steel_Catene", "Text", "Controls")
        Me.Label_position_Catene.Text = Language.GetFromDictionary("frmSetFastReinforcement", "Label_position_Catene", "Text", "Controls")

        Me.ToolStripButton_Delete.Text = Language.GetFromDictionary("frmSetFastReinforcement", "ToolStripButton_Delete", "Text", "Controls")
        Me.ToolStripButton_Apply.Text = Language.GetFromDictionary("frmSetFastReinforcement", "ToolStripButton_Apply", "Text", "Controls")
        Me.ToolStripButton_ApplyAndClose.Text = Language.GetFromDictionary("frmSetFastReinforcement", "ToolStripButton_ApplyAndClose", "Text", "Controls")
        Me.ToolStripButton_Close.Text = Language.GetFromDictionary("frmSetFastReinforcement", "ToolStripButton_Close", "Text", "Controls")
    End Sub
    ''' <summary>
    ''' Does nothing unless a custom theme is active. In that case it themes every child control and
    ''' swaps the four toolbar icons for the theme's own, clearing ImageTransparentColor so the
    ''' theme images are drawn as supplied.
    ''' </summary>
    Private Sub ApplyTheme()
        If ColorManagement.ApplyCustomTheme = False Then Exit Sub
        Dim th As Theme = ColorManagement.Theme
        ColorManagement.ApplyThemeToControl(Me, False, False)

        ToolStripButton_Delete.ImageTransparentColor = Nothing
        ToolStripButton_Delete.Image = th.Delete_Icon
        ToolStripButton_Close.ImageTransparentColor = Nothing
        ToolStripButton_Close.Image = th.Close_Icon_16
        ToolStripButton_Apply.ImageTransparentColor = Nothing
        ToolStripButton_Apply.Image = th.Accept_Icon_16
        ToolStripButton_ApplyAndClose.ImageTransparentColor = Nothing
        ToolStripButton_ApplyAndClose.Image = th.Accept_Icon_16
    End Sub
#Region "Comandi pannello cerchiature"
    ''' <summary>
    ''' Enables or disables every option of the opening group together. Ticking the box also resets
    ''' the group to defaults: all levels, the first level preselected in the disabled list, and
    ''' surrounds rather than architraves. SelectedIndex = 0 requires the model to have at least one
    ''' level.
    ''' </summary>
    Private Sub CB_Cerchiature_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Cerchiature.CheckedChanged
        RB_AllLevel_Cerchiature.Enabled = CB_Cerchiature.Checked
        RB_OneLevel_Cerchiature.Enabled = CB_Cerchiature.Checked
        CombB_Cerchiature.Enabled = CB_Cerchiature.Checked
        CForm_Carchiature.Enabled = CB_Cerchiature.Checked
        CB_porta.Enabled = CB_Cerchiature.Checked
        RB_architravi.Enabled = CB_Cerchiature.Checked
        RB_cerchiature.Enabled = CB_Cerchiature.Checked
        Label_Cerchiature.Enabled = CB_Cerchiature.Checked

        If CB_Cerchiature.Checked Then
            RB_AllLevel_Cerchiature.Checked = True
            ' Needed again because the line that enables all options also enabled the level list,
            ' and the all-levels default means it must stay off.
            CombB_Cerchiature.Enabled = False
            CombB_Cerchiature.SelectedIndex = 0
            RB_cerchiature.Checked = True
        End If
    End Sub
    ''' <summary>
    ''' Wired to both radio buttons, so the level list is enabled exactly while the one-level option
    ''' is checked, whichever button raised the event.
    ''' </summary>
    Private Sub RB_AllLevel_Cerchiature_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_AllLevel_Cerchiature.CheckedChanged, RB_OneLevel_Cerchiature.CheckedChanged
        CombB_Cerchiature.Enabled = RB_OneLevel_Cerchiature.Checked
    End Sub
#End Region
#Region "Comandi pannello Cordoli"
    ''' <summary>
    ''' Same pattern as the opening group: enable every option with the box, then on ticking default
    ''' to all levels with the first level preselected in the disabled list.
    ''' </summary>
    Private Sub CB_Cordoli_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Cordoli.CheckedChanged
        RB_AllLevel_Cordoli.Enabled = CB_Cordoli.Checked
        RB_OneLevel_Cordoli.Enabled = CB_Cordoli.Checked
        CombB_Cordoli.Enabled = CB_Cordoli.Checked
        CForm_Cordoli.Enabled = CB_Cordoli.Checked
        Label_Cordoli.Enabled = CB_Cordoli.Checked
        If CB_Cordoli.Checked Then
            RB_AllLevel_Cordoli.Checked = True
            CombB_Cordoli.Enabled = False
            CombB_Cordoli.SelectedIndex = 0
        End If
    End Sub
    Private Sub RB_AllLevel_Cordoli_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_AllLevel_Cordoli.CheckedChanged, RB_OneLevel_Cordoli.CheckedChanged
        CombB_Cordoli.Enabled = RB_OneLevel_Cordoli.Checked
    End Sub
#End Region
#Region "Comandi pannello Walls"
    ''' <summary>
    ''' Set while CB_Wall_CheckedChanged changes CB_AllWalls, so CheckBox3_CheckedChanged does not
    ''' re-enable the maschi and fasce boxes partway through; this keeps them disabled right after
    ''' the wall group is ticked.
    ''' </summary>
    Private suspendevent As Boolean = False
    ''' <summary>
    ''' Ticking selects the defaults: all walls, all levels, the first level, and the fibre
    ''' reinforcement type. Unticking clears the all-walls, maschi and fasce boxes, so
    ''' ApplyFastReinforcement and DeleteReinforcement see nothing selected inside the group.
    ''' </summary>
    Private Sub CB_Wall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Wall.CheckedChanged
        suspendevent = True
        CB_AllWalls.Enabled = CB_Wall.Checked
        CB_Maschi.Enabled = False
        CB_Fasce_.Enabled = False
        RB_AllLevel_Wall.Enabled = CB_Wall.Checked
        RB_OneLevel_Wall.Enabled = CB_Wall.Checked
        CombB_Wall.Enabled = CB_Wall.Checked
        Panel1.Enabled = CB_Wall.Checked

        If CB_Wall.Checked Then
            CB_AllWalls.Checked = True
            RB_AllLevel_Wall.Checked = True
            CombB_Wall.Enabled = False
            CombB_Wall.SelectedIndex = 0
            ' Checking the fibre radio button fires RB_Fibers_Maschi_CheckedChanged, which enables
            ' the fibre picker, selects its first valid format and clears the other three pickers.
            RB_Fibers_Wall.Checked = True
            CForm_Wall_Fiber.Enabled = True
        Else
            CB_AllWalls.Checked = False
            CB_Maschi.Checked = False
            CB_Fasce_.Checked = False
        End If
        suspendevent = False
    End Sub

    ''' <summary>
    ''' Enables the wall level list when the one-level option is checked.
    ''' </summary>
    Private Sub RB_AllLevel_Maschi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_AllLevel_Wall.CheckedChanged
        CombB_Wall.Enabled = RB_OneLevel_Wall.Checked
    End Sub

    ''' <summary>
    ''' Wired to all four reinforcement-type radio buttons. Only the picker of the checked type
    ''' stays enabled and selects its first valid format; each other picker is cleared to Nothing.
    ''' The Applica wall workers read the picker matching the checked button, so they always get
    ''' either that picker's format or Nothing.
    ''' </summary>
    Private Sub RB_Fibers_Maschi_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Fibers_Wall.CheckedChanged, RB_MuraturaArmata_Wall.CheckedChanged, RB_CAM_Wall.CheckedChanged, RB_Armox_Wall.CheckedChanged
        CForm_Wall_Fiber.Enabled = RB_Fibers_Wall.Checked
        CForm_Wall_CAM.Enabled = RB_CAM_Wall.Checked
        CForm_MuraturaArmata_Wall.Enabled = RB_MuraturaArmata_Wall.Checked
        CForm_Armox_Wall.Enabled = RB_Armox_Wall.Checked

        If Not CForm_Wall_Fiber.Enabled Then
            CForm_Wall_Fiber.SetFormat(Nothing, False)
        Else
            CForm_Wall_Fiber.SetFirstValid()
        End If

        If Not CForm_Wall_CAM.Enabled Then
            CForm_Wall_CAM.SetFormat(Nothing, False)
        Else
            CForm_Wall_CAM.SetFirstValid()
        End If

        If Not CForm_MuraturaArmata_Wall.Enabled Then
            CForm_MuraturaArmata_Wall.SetFormat(Nothing, False)
        Else
            CForm_MuraturaArmata_Wall.SetFirstValid()
        End If

        If Not CForm_Armox_Wall.Enabled Then
            CForm_Armox_Wall.SetFormat(Nothing, False)
        Else
            CForm_Armox_Wall.SetFirstValid()
        End If

    End Sub

#End Region
#Region "Comandi pannello Catene"
    ''' <summary>
    ''' Enables the tie group's options with its box. On ticking it defaults to all levels with the
    ''' first level preselected in the disabled list; Panel2 holds the steel, section and height
    ''' inputs.
    ''' </summary>
    Private Sub CB_Catene_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CB_Catene.CheckedChanged
        RB_AllLevel_Catene.Enabled = CB_Catene.Checked
        RB_OneLevel_Catene.Enabled = CB_Catene.Checked
        CombB_Catene.Enabled = CB_Catene.Checked
        Panel2.Enabled = CB_Catene.Checked
        If CB_Catene.Checked Then
            RB_AllLevel_Catene.Checked = True
            CombB_Catene.Enabled = False
            CombB_Catene.SelectedIndex = 0
        End If
    End Sub
    Private Sub RB_AllLevel_Catene_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_AllLevel_Catene.CheckedChanged
        CombB_Catene.Enabled = RB_OneLevel_Catene.Checked
    End Sub
    ''' <summary>
    ''' Builds a throwaway tie that is not attached to any trace, using the chosen steel and the bar
    ''' section currently in BarInput1, and shows its computed yield value. Only index 0, the
    ''' localized first entry, leaves the value editable so the user can type one; ApplicaCatene
    ''' later copies whatever the field holds into each new tie.
    ''' </summary>
    Private Sub CombB_Steel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CombB_Steel.SelectedIndexChanged
        Dim t As New TDBTieOutOfPlaneItem(_model)

        t.SteelType = CType(CombB_Steel.SelectedIndex, TieSteelTypes.SteelTypeEnum)
        Dim sec As New BarSection()
        BarInput1.SetToBarSection(sec)
        t.Section = sec
        t.ComputeForceY()
        UnitsControl7.Assign(t.fy, True, 6)
        UnitsControl7.SetReadOnly(CombB_Steel.SelectedIndex > 0, True)
    End Sub

    ''' <summary>
    ''' Repeats the throwaway tie computation when the bar section changes. It does not write to
    ''' UnitsControl7, so the displayed yield value is refreshed only by a steel change.
    ''' </summary>
    Private Sub BarInput1_ValueChanged() Handles BarInput1.ValueChanged
        Dim t As New TDBTieOutOfPlaneItem(_model)
        t.SteelType = CType(CombB_Steel.SelectedIndex, TieSteelTypes.SteelTypeEnum)

        Dim sec As New BarSection()
        BarInput1.SetToBarSection(sec)
        t.Section = sec
        t.ComputeForceY()
    End Sub

#End Region
#Region "comandi controllo"
    ''' <summary>
    ''' Closes without applying anything. The host window, if set, is closed before this form is
    ''' disposed.
    ''' </summary>
    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton_Close.Click
        Me.updateModel = False
        If Not _parentForm Is Nothing Then
            _parentForm.Close()
        End If
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Disables the form while working so the buttons cannot be pressed again during the run. The
    ''' model is remeshed and the main view regenerated only when ApplyFastReinforcement reports a
    ''' change.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton_Apply.Click
        Me.Enabled = False
        If ApplyFastReinforcement(_showGlobalMessage) = True Then
            ModelMesher.UpdateModel(_model, False, True, False, True, False)
            Me.MainForm.RigeneraTutto(True, True)
        End If
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Applies, stores the result in updateModel, and closes. Unlike Apply it does not remesh or
    ''' regenerate here, so a changed model is left for whoever reads updateModel.
    ''' </summary>
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton_ApplyAndClose.Click

        Me.updateModel = ApplyFastReinforcement(_showGlobalMessage)
        If Not _parentForm Is Nothing Then
            _parentForm.Close()
        End If
        Me.Dispose()
    End Sub


    ''' <summary>
    ''' Form is disabled during deletion. DeleteReinforcement does its own remesh and regeneration
    ''' when something was removed.
    ''' </summary>
    Private Sub Cancella_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton_Delete.Click
        Me.Enabled = False
        DeleteReinforcement(_showGlobalMessage)
        Me.Enabled = True
    End Sub

#End Region

#Region "Apply Functions"
    ''' <summary>
    ''' Returns whether openings, head frames or wall reinforcement changed; tie changes are not
    ''' counted in the result. A No on the combined confirmation returns False before any change. If
    ''' MenageMessage finds nothing of the ticked kinds already in the model, it returns an empty
    ''' string and no dialog is shown.
    ''' </summary>
    Private Function ApplyFastReinforcement(showGlobalMessage As Boolean) As Boolean
        If showGlobalMessage Then
            Dim MsgList As String = MenageMessage(True, CB_Cerchiature.Checked, CB_Cordoli.Checked, CB_Maschi.Checked, CB_Fasce_.Checked, CB_Catene.Checked, CB_AllWalls.Checked)
            If MsgList <> "" Then
                Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(MsgList, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                If result = MsgBoxResult.No Then
                    Return False
                End If
            End If
        End If

        Dim modelChanged As Boolean = False
        If CB_Cerchiature.Checked Then
            modelChanged = modelChanged Or ApplicaCerchiatura(RB_OneLevel_Cerchiature.Checked, showGlobalMessage)
        End If

        If CB_Cordoli.Checked Then
            modelChanged = modelChanged Or ApplicaCordoli(RB_OneLevel_Cordoli.Checked, showGlobalMessage)
        End If

        If CB_Wall.Checked Then
            ' All-walls and the maschi/fasce pair are mutually exclusive here, matching the UI,
            ' where ticking all-walls clears and disables the other two boxes.
            If CB_AllWalls.Checked Then
                modelChanged = modelChanged Or ApplicaAllePareti(RB_OneLevel_Wall.Checked, showGlobalMessage)
            Else
                Dim maschidone As Boolean = False
                If CB_Maschi.Checked Then
                    ' The maschi result is handed to ApplicaAlleFasce. When maschi were applied,
                    ' that call has already deleted the old reinforcement regions and rebuilt both
                    ' kinds of group, so the fasce step must not redo it.
                    maschidone = ApplicaAiMaschi(RB_OneLevel_Wall.Checked, showGlobalMessage)
                    modelChanged = modelChanged Or maschidone
                End If

                If CB_Fasce_.Checked Then
                    modelChanged = modelChanged Or ApplicaAlleFasce(RB_OneLevel_Wall.Checked, showGlobalMessage, maschidone)
                End If
            End If
        End If

        ' Ties are handled outside modelChanged. A successful tie run clears every out-of-plane
        ' kinematic check in the model and regenerates the view at once, even when no other group
        ' changed.
        If CB_Catene.Checked Then
            If ApplicaCatene(RB_OneLevel_Catene.Checked, showGlobalMessage) Then
                _model.RemoveAllOutOfPlaneKinematicsChecks()
                Me.MainForm.RigeneraTutto(True, True)
            End If
        End If
        Return modelChanged

    End Function
    ''' <summary>
    ''' Returns True as soon as at least one unshared opening is found on the chosen levels, after
    ''' its existing frames are deleted and new surrounds or architraves are created. It returns
    ''' False when the picker is empty, no opening qualifies, or the per-group prompt is refused.
    ''' </summary>
    Private Function ApplicaCerchiatura(ByVal checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim cFormat As PastableFormat = Me.CForm_Carchiature.GetFormat
        If cFormat Is Nothing Then Return False
        Dim obj As New TDBWallRegionCollection()
        'cerco tutte le aperture
        Dim hasfinishment = False
        For Each wallItem As Wall In _model.Elements.Walls

            ' Only walls with a positive Id are processed, here and in every other scan in this
            ' form except the two maschi/fasce and wall-fibre delete routines, which test Id <> 0.
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces
                    If (checkLevel AndAlso Not Trace.UpLevel Is Me.CombB_Cerchiature.SelectedItem) Then Continue For
                    For Each openingRegion As TDBGeometryRegion In Trace.Regions
                        If openingRegion.IsOpening Then
                            ' Openings that RegionOperations.HasOtherTrace reports as shared with
                            ' another trace are left out, so only single-trace openings get new
                            ' frames.
                            If RegionOperations.HasOtherTrace(openingRegion) = True Then
                                Continue For
                            End If

                            obj.Add(openingRegion, False, False)
                            ' Only the first match matters. The flag is set once any collected
                            ' opening has a finishment of None or external, the same test
                            ' FindExistingElementType uses, and it decides whether the per-group
                            ' prompt is shown.
                            If Not hasfinishment Then
                                If Not openingRegion.Finishment Is Nothing Then
                                    If openingRegion.Finishment.Finishment = OpeningFinishment.FinishmentEnum.None Or openingRegion.Finishment.Finishment = OpeningFinishment.FinishmentEnum.external Then
                                        hasfinishment = True
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
            End If
        Next
        ' Neighbour information is refreshed on the whole collection before any frame is deleted
        ' or created.
        OpeningOperations.UpdateNearOpeningInfo(obj, True)
        If obj.Count > 0 Then
            'cancello gli eventuali frame presenti
            If Not showGlobalMessage Then

                If hasfinishment = True Then
                    Dim msg As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg019")
                    Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                    If result = MsgBoxResult.No Then
                        Return False
                    End If
                End If
            End If

            Dim surroundData As SurroundingData = New SurroundingData
            surroundData.SurroundingFormat = cFormat
            surroundData.Door = CB_porta.Checked


            For Each regionItem As TDBGeometryRegion In obj
                Dim OpenFin As OpeningFinishment = regionItem.Finishment
                If Not OpenFin Is Nothing Then
                    If (OpenFin.gframes Is Nothing = False) AndAlso OpenFin.gframes.Count > 0 Then

                        ' Walks backwards because each Delete can remove the frame from the
                        ' gframes list being iterated; going forward would skip items.
                        For i As Integer = OpenFin.gframes.Count - 1 To 0 Step -1
                            GFrameOperations.Delete(OpenFin.gframes(i), False, Nothing, Nothing, BaseMain.PreFilterContextEnum.forsubitem)
                        Next
                    End If
                End If
            Next
            ' The import filtering context is set only around creation and reset to none right
            ' after. CreateSurround and CreateArchitrave run with that context, and nothing later
            ' in the form runs under it.
            BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ForDataImport
            If Me.RB_cerchiature.Checked Then
                OpeningOperations.CreateSurround(obj, surroundData, True)
            Else
                OpeningOperations.CreateArchitrave(obj, 0, 0, surroundData.SurroundingFormat)
            End If
            BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.none

            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Adds one frame at the head of every trace on the chosen levels, at the height of that
    ''' trace's upper level, using the picked format. It returns True if any trace was visited, with
    ''' no check for an existing head frame; the prompt runs before the loop so a No changes
    ''' nothing.
    ''' </summary>
    Private Function ApplicaCordoli(ByVal checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim ApplicationDone As Boolean = False
        'prelevo il formato in cui andrà riempito il cordolo
        Dim cFormat As PastableFormat = Me.CForm_Cordoli.GetFormat
        If cFormat Is Nothing Then Return False
        'costruisco i cordoli su tutte le pareti
        If Not showGlobalMessage Then

            Dim msg As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg020")
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If
        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces
                    If (checkLevel AndAlso Not Trace.UpLevel Is Me.CombB_Cordoli.SelectedItem) Then Continue For
                    ' The import filtering context wraps each AddGFrameOnHeadTrace call
                    ' individually and is reset to none right after it.
                    BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.ForDataImport
                    GFrameOperations.AddGFrameOnHeadTrace(Trace, _model, Trace.UpLevel.Level, cFormat)
                    BaseMain.PreFilteringContext = BaseMain.PreFilterContextEnum.none
                    ApplicationDone = True
                Next
            End If
        Next
        Return ApplicationDone
    End Function

    ''' <summary>
    ''' Gives every trace of a positive-Id wall a final class in Trace._Classify. The class starts
    ''' at 0 and is merged with the trace's own Classify result, then with the result of each trace
    ''' above and below it, using CombineClassification. Strips and their links are rebuilt first
    ''' because FindLinesAbove and FindLinesBelow rely on them. ApplicaCatene must call this before
    ''' reading _Classify.
    ''' </summary>
    Private Sub UpdateTraceClassification()
        'aggiorno le strip
        _model.UpdateStrips()
        'aggiorno gli outofplanelink (Kinematics)
        _model.ProcessStripLinks(False)

        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces
                    'per prima cosa classifico la linea con la classe attualmente in uso
                    Dim c As PlanLineClassificationEnum = Trace.Classify
                    Dim newc As PlanLineClassificationEnum = 0
                    newc = Trace.CombineClassification(newc, c)
                    Dim above As List(Of Trace) = Trace.FindLinesAbove
                    Dim below As List(Of Trace) = Trace.FindLinesBelow

                    'procedo con la riclassificazione in base ai link superiori e inferiori
                    For Each AboveTrace As Trace In above
                        c = AboveTrace.Classify
                        newc = AboveTrace.CombineClassification(newc, c)
                    Next
                    For Each BelowTrace As Trace In below
                        c = BelowTrace.Classify
                        newc = BelowTrace.CombineClassification(newc, c)
                    Next

                    'infine assegno la classe definitiva
                    Trace._Classify = newc
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Places one tie, or two when the trace is classified as both faces, at mid-length on every
    ''' trace of the chosen levels. Any ties the trace had before are discarded first. It returns
    ''' False without changes when no steel is selected, when the bar area is below 0.001, or when
    ''' the prompt is refused.
    ''' </summary>
    Private Function ApplicaCatene(checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim ApplicationDone As Boolean = False
        Dim index As Integer = CombB_Steel.SelectedIndex
        If index < 0 Then Return False
        ' Ratio between levels, not a stress. For a trace whose UpLevel is at 3.0 with
        ' GetLevelDown at 0.0 and a ratio of 0.75, the tie level is (3.0 - 0.0) * 0.75 + 0.0 =
        ' 2.25.
        Dim fy As Single = UnitsControl2.GetValue(0)
        Dim newbs As New BarSection()
        BarInput1.SetToBarSection(newbs)
        If newbs.Area < 0.001 Then Return False
        If Not showGlobalMessage Then

            Dim msg As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg022")
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If

        UpdateTraceClassification()
        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces
                    If (checkLevel AndAlso Not Trace.UpLevel Is Me.CombB_Catene.SelectedItem) Then Continue For
                    ' Replacing the collection happens before the classification test, so a trace
                    ' classified as peak ends up with no ties even though it is then skipped.
                    Trace.Ties = New TDBOutOfPlaneItemCollection()
                    Dim newtie As New TDBTieOutOfPlaneItem(_model)
                    Dim bothfaces As Boolean = False
                    ' A trace whose strip has GroupID 0 uses its own _Classify, freshly computed
                    ' by UpdateTraceClassification. Otherwise the class of the whole wall is used.
                    ' Peak gets no tie; internal face sets Verse True; external face sets Verse
                    ' False; both leaves Verse at the new tie's default and adds a second tie
                    ' below.
                    If Trace.Strip.GroupID = 0 Then
                        Select Case Trace._Classify
                            Case PlanLineClassificationEnum.peak
                                Continue For
                            Case PlanLineClassificationEnum.internalface
                                newtie.Verse = True
                            Case PlanLineClassificationEnum.externalface
                                newtie.Verse = False
                            Case PlanLineClassificationEnum.both
                                bothfaces = True
                        End Select
                    Else
                        Select Case WallOperations.GetWallClassification(Trace.wall)
                            Case PlanLineClassificationEnum.peak
                                Continue For
                            Case PlanLineClassificationEnum.internalface
                                newtie.Verse = True
                            Case PlanLineClassificationEnum.externalface
                                newtie.Verse = False
                            Case PlanLineClassificationEnum.both
                                bothfaces = True
                        End Select
                    End If
                    newtie.SteelType = CType(CombB_Steel.SelectedIndex, TieSteelTypes.SteelTypeEnum)
                    newtie.Section = newbs
                    ' fy is taken from the yield field, which is read-only and computed for named
                    ' steels and typed by the user for the first entry. It is set before
                    ' ComputeForceY is called.
                    newtie.fy = UnitsControl7.GetValue(0)
                    newtie.ComputeForceY()
                    newtie.Level = (Trace.UpLevel.Level - Trace.UpLevel.GetLevelDown) * fy + Trace.UpLevel.GetLevelDown
                    ' Tie placed at half the trace length, e.g. 2.0 on a trace with Len 4.0.
                    newtie.Position = Trace.Len * 0.5
                    newtie.Trace = Trace
                    Trace.Ties.Add(newtie)
                    If bothfaces Then
                        ' The second tie copies the first, then gets the next Id and Verse False
                        ' so it sits on the opposite face. Its Trace is set again after CopyFrom.
                        Dim newtie2 As New TDBTieOutOfPlaneItem(_model)
                        newtie2.CopyFrom(newtie)
                        newtie2.Id += 1
                        newtie2.Verse = False
                        newtie2.Trace = Trace
                        Trace.Ties.Add(newtie2)
                    End If
                    ApplicationDone = True
                Next
            End If
        Next
        Return ApplicationDone
    End Function
    ''' <summary>
    ''' Deletes the current non-arch mesh-conditioner regions, lets the mesher rebuild the
    ''' MaschioMurario groups per wall, then adds one reinforcement area over each rebuilt group on
    ''' the chosen levels. It returns True if any TryAddReinforceDamage call succeeded.
    ''' </summary>
    Private Function ApplicaAiMaschi(ByVal checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim ApplicationDone As Boolean = False
        ' Only one of the four radio buttons can be checked, so FrmReinf ends up as that picker's
        ' format, or Nothing when the picker has no selection.
        Dim FrmReinf As PastableFormat = Nothing
        If Me.RB_Fibers_Wall.Checked Then FrmReinf = Me.CForm_Wall_Fiber.GetFormat
        If Me.RB_CAM_Wall.Checked Then FrmReinf = Me.CForm_Wall_CAM.GetFormat
        If Me.RB_MuraturaArmata_Wall.Checked Then FrmReinf = Me.CForm_MuraturaArmata_Wall.GetFormat
        If Me.RB_Armox_Wall.Checked Then FrmReinf = Me.CForm_Armox_Wall.GetFormat
        If FrmReinf Is Nothing Then Return False

        If Not showGlobalMessage Then

            Dim msg As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg021")
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If

        '2) prima aggiorno i maschi
        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each traceItem As Trace In wallItem.Traces
                    ' Iterates backwards because RegionOperations.Delete removes the region from
                    ' the collection being indexed. All mesh-conditioner regions go, whatever
                    ' their TypeGroup, which is why MenageMessage warns about both maschi and
                    ' fasce when only maschi are applied.
                    For i As Integer = traceItem.Regions.Count - 1 To 0 Step -1
                        Dim region As TDBGeometryRegion = traceItem.Regions.WBRegionCollection(i)
                        If region.IsMeshConditioner AndAlso Not region.IsArch Then
                            If checkLevel AndAlso Not region.Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                            'ora rimuovo sia la region sia l'area di rinforzo
                            RegionOperations.Delete(traceItem, region)
                        End If
                    Next
                Next
                ' When fasce are also ticked, facetype -1 is passed instead of 0, and
                ' ApplicaAlleFasce then skips its own rebuild because this call already did it.
                ' Re-identification runs for every positive-Id wall even in one-level mode; only
                ' the deletion above is level-filtered.
                Dim facetype = 0
                If CB_Fasce_.Checked Then facetype = -1
                ModelMesher.IdentifyMaschiFasce(_model, True, wallItem, facetype, True)
            End If
        Next
        For Each egroup As ElementGroup In _model.Elements.ElementGroups
            If Not egroup.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario Then Continue For
            If checkLevel AndAlso Not egroup.GetUpLevel Is Me.CombB_Wall.SelectedItem Then Continue For

            Dim TraceMap As List(Of Trace) = egroup.GetAllTraces
            For Each Trace As Trace In TraceMap
                ' Only groups whose first panel uses MasonryWallTemplate are reinforced. The test
                ' is made on panel 0, so a group with an empty panel collection would fail here.
                If Not TypeOf (egroup.Panels.PanelCollection(0).Format) Is MasonryWallTemplate Then Continue For

                ' The first and third geometric points of the group on this trace become the two
                ' snap points that bound the reinforcement area passed to TryAddReinforceDamage.
                Dim gpts() As PointF = egroup.GetGeoemtricPoints(Trace)

                Dim SnPtC As New List(Of ModelManagement.SnapPoint)
                Dim SnPt1 As SnapPoint = New ModelManagement.SnapPoint()
                Dim SnPt2 As SnapPoint = New ModelManagement.SnapPoint()
                SnPt1.SetSnap(BaseLyr.SnapTypeEnum.None, New TDBPoint(gpts(0)))
                SnPt2.SetSnap(BaseLyr.SnapTypeEnum.None, New TDBPoint(gpts(2)))

                SnPtC.Add(SnPt1)
                SnPtC.Add(SnPt2)

                Dim bhasOverriding As New PanelOverridingFeatures(_model)
                ' Fibres, MuraturaArmata and ArmoX pickers all supply a FibersTemplate, so they
                ' share the fibre override. CAM supplies a CAMStripesTemplate.
                If Me.RB_Fibers_Wall.Checked OrElse Me.RB_MuraturaArmata_Wall.Checked OrElse Me.RB_Armox_Wall.Checked Then bhasOverriding.Override(CType(FrmReinf, FibersTemplate))
                If Me.RB_CAM_Wall.Checked Then bhasOverriding.Override(CType(FrmReinf, CAMStripesTemplate))

                If ModelDesigner.TryAddReinforceDamage(_model, egroup.GetUpLevel, egroup.GetWallParent, BaseMain.PreFilterContextEnum.forsubitem, bhasOverriding, SnPtC, False, Nothing, False, True, ElementGroup.TypeGroupEnum.MaschioMurario, dsaMaschiFasceMsg, Nothing, Nothing) Then ApplicationDone = True
            Next
        Next
        Return ApplicationDone
    End Function
    ''' <summary>
    ''' Mirror of ApplicaAiMaschi for FasciaMuraria groups. When piersapplied is True, the deletion
    ''' and rebuild are skipped because ApplicaAiMaschi already removed every mesh conditioner and
    ''' re-identified the groups with the fasce option on.
    ''' </summary>
    Private Function ApplicaAlleFasce(ByVal checkLevel As Boolean, showGlobalMessage As Boolean, piersapplied As Boolean) As Boolean
        Dim ApplicationDone As Boolean = False
        Dim FrmReinf As PastableFormat
        If Me.RB_Fibers_Wall.Checked Then FrmReinf = Me.CForm_Wall_Fiber.GetFormat
        If Me.RB_CAM_Wall.Checked Then FrmReinf = Me.CForm_Wall_CAM.GetFormat
        If Me.RB_MuraturaArmata_Wall.Checked Then FrmReinf = Me.CForm_MuraturaArmata_Wall.GetFormat
        If Me.RB_Armox_Wall.Checked Then FrmReinf = Me.CForm_Armox_Wall.GetFormat
        If FrmReinf Is Nothing Then Return False

        If Not showGlobalMessage Then

            Dim msg As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg021")
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If
        If Not piersapplied Then
            '1)prima aggiorno le fasce
            For Each wallItem As Wall In _model.Elements.Walls
                If wallItem.Id > 0 Then
                    For Each traceItem As Trace In wallItem.Traces
                        For i As Integer = traceItem.Regions.Count - 1 To 0 Step -1
                            Dim region As TDBGeometryRegion = traceItem.Regions.WBRegionCollection(i)
                            If region.IsMeshConditioner AndAlso Not region.IsArch Then
                                If checkLevel AndAlso Not region.Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                                'ora rimuovo sia la region sia l'area di rinforzo
                                RegionOperations.Delete(traceItem, region)
                            End If
                        Next
                    Next
                    ' Without a prior maschi run, the fasce are first identified fully and then
                    ' passed through IdentifyMaschiFasce with facetype 1. Both run for every
                    ' positive-Id wall regardless of the level filter.
                    ModelMesher.IdentifyFasceFull(_model, True, wallItem)
                    ModelMesher.IdentifyMaschiFasce(_model, True, wallItem, 1, False)
                End If
            Next
        End If

        For Each egroup As ElementGroup In _model.Elements.ElementGroups
            If Not egroup.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria Then Continue For
            If checkLevel AndAlso Not egroup.GetUpLevel Is Me.CombB_Wall.SelectedItem Then Continue For

            Dim TraceMap As List(Of Trace) = egroup.GetAllTraces
            For Each Trace As Trace In TraceMap

                If Not TypeOf (egroup.Panels.PanelCollection(0).Format) Is MasonryWallTemplate Then Continue For

                Dim gpts() As PointF = egroup.GetGeoemtricPoints(Trace)

                Dim SnPtC As New List(Of ModelManagement.SnapPoint)
                Dim SnPt1 As SnapPoint = New ModelManagement.SnapPoint()
                Dim SnPt2 As SnapPoint = New ModelManagement.SnapPoint()
                SnPt1.SetSnap(BaseLyr.SnapTypeEnum.None, New TDBPoint(gpts(0)))
                SnPt2.SetSnap(BaseLyr.SnapTypeEnum.None, New TDBPoint(gpts(2)))

                SnPtC.Add(SnPt1)
                SnPtC.Add(SnPt2)

                Dim bhasOverriding As New PanelOverridingFeatures(_model)
                If Me.RB_Fibers_Wall.Checked OrElse Me.RB_MuraturaArmata_Wall.Checked OrElse Me.RB_Armox_Wall.Checked Then bhasOverriding.Override(CType(FrmReinf, FibersTemplate))
                If Me.RB_CAM_Wall.Checked Then bhasOverriding.Override(CType(FrmReinf, CAMStripesTemplate))

                If ModelDesigner.TryAddReinforceDamage(_model, egroup.GetUpLevel, egroup.GetWallParent, BaseMain.PreFilterContextEnum.forsubitem, bhasOverriding, SnPtC, False, Nothing, False, True, ElementGroup.TypeGroupEnum.FasciaMuraria, dsaMaschiFasceMsg, Nothing, Nothing) Then ApplicationDone = True
            Next
        Next
        Return ApplicationDone
    End Function
    ''' <summary>
    ''' Works region by region on every trace. Mesh-conditioner reinforcement regions are deleted.
    ''' Existing fibre or CAM overrides on regular-fill regions are cleared. Every regular-fill
    ''' masonry region on the chosen levels then gets the picked format as its override. It returns
    ''' True once any region was given the new override.
    ''' </summary>
    Private Function ApplicaAllePareti(ByVal checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        'prendo il formato da dare alla parete
        Dim ApplicationDone As Boolean = False
        Dim FrmReinf As PastableFormat = Nothing
        If Me.RB_Fibers_Wall.Checked Then FrmReinf = Me.CForm_Wall_Fiber.GetFormat
        If Me.RB_CAM_Wall.Checked Then FrmReinf = Me.CForm_Wall_CAM.GetFormat
        If Me.RB_MuraturaArmata_Wall.Checked Then FrmReinf = Me.CForm_MuraturaArmata_Wall.GetFormat
        If Me.RB_Armox_Wall.Checked Then FrmReinf = Me.CForm_Armox_Wall.GetFormat
        If FrmReinf Is Nothing Then Return False


        If Not showGlobalMessage Then
            Dim msg As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg021")
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If

        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces
                    ' Backward index loop because RegionOperations.Delete can remove the current
                    ' region from the collection.
                    For i As Integer = Trace.Regions.Count - 1 To 0 Step -1
                        Dim region As TDBGeometryRegion = Trace.Regions.WBRegionCollection(i)
                        If region.IsMeshConditioner AndAlso Not region.IsArch AndAlso Not region.OverridingFeatures Is Nothing AndAlso (region.OverridingFeatures.OverrideFibers Or region.OverridingFeatures.OverrideCAM) Then
                            If checkLevel AndAlso Not region.Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                            'ora rimuovo sia la region sia l'area di rinforzo
                            RegionOperations.Delete(Trace, region)
                        ElseIf region.FillRegular AndAlso Not region.OverridingFeatures Is Nothing Then
                            If checkLevel AndAlso Not region.Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                            If region.OverridingFeatures.OverrideFibers Then region.OverridingFeatures.DontOverride(PanelOverridingFeatures.FeatureBitCode.Fibers)
                            If region.OverridingFeatures.OverrideCAM Then region.OverridingFeatures.DontOverride(PanelOverridingFeatures.FeatureBitCode.CAM)
                        End If
                        If region.FillRegular AndAlso TypeOf (region.Format) Is MasonryWallTemplate Then
                            If checkLevel AndAlso Not region.Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                            ' Regions without overrides get a fresh PanelOverridingFeatures so the
                            ' flags and format can be set below.
                            If region.OverridingFeatures Is Nothing Then region.OverridingFeatures = New PanelOverridingFeatures(_model)
                            If Me.RB_Fibers_Wall.Checked OrElse Me.RB_MuraturaArmata_Wall.Checked OrElse Me.RB_Armox_Wall.Checked Then
                                Dim FrmFiber As FibersTemplate = CType(FrmReinf, FibersTemplate)
                                If FrmFiber.ReinforceType = FibersTemplate.ReinforceTypeEnum.DalterenIntonacoArmato Then
                                    ' The DalterenIntonacoArmato check runs on a copy of the
                                    ' region carrying a copied override with the new fibres. If
                                    ' the check fails, the real region is never given that
                                    ' override.
                                    Dim myreg As New TDBGeometryRegion(Nothing, region)
                                    myreg.OverridingFeatures = New PanelOverridingFeatures(region.OverridingFeatures)
                                    myreg.OverridingFeatures.Fibers = FrmFiber
                                    myreg.OverridingFeatures.OverrideFibers = True
                                    ' A failed check stops here. Regions handled earlier in the
                                    ' loop keep what was already written to or deleted from
                                    ' them, so True is returned and the caller updates the mesh.
                                    If Not RegionOperations.CheckMasonryMaterialDalteRen(myreg, False, dsaMaschiFasceMsg) Then Return True
                                End If
                                region.OverridingFeatures.OverrideFibers = True
                                region.OverridingFeatures.Fibers = FrmFiber
                                ApplicationDone = True
                            ElseIf Me.RB_CAM_Wall.Checked Then
                                region.OverridingFeatures.OverrideCAM = True
                                region.OverridingFeatures.CAM = CType(FrmReinf, CAMStripesTemplate)
                                ApplicationDone = True
                            End If
                        End If
                    Next
                Next
            End If
        Next
        Return ApplicationDone
    End Function
#End Region

#Region "Delete Function"
    ''' <summary>
    ''' Same flow as ApplyFastReinforcement, but for removal: one combined confirmation, one call
    ''' per ticked group, ties handled separately, and a single remesh and regeneration at the end
    ''' when any non-tie group reports a deletion.
    ''' </summary>
    Private Sub DeleteReinforcement(showGlobalMessage As Boolean)
        If showGlobalMessage Then
            Dim MsgList As String = MenageMessage(False, CB_Cerchiature.Checked, CB_Cordoli.Checked, CB_Maschi.Checked, CB_Fasce_.Checked, CB_Catene.Checked, CB_AllWalls.Checked)
            If MsgList <> "" Then
                Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(MsgList, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                If result = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
        End If
        Dim modelChanged As Boolean = False
        If CB_Cerchiature.Checked Then
            modelChanged = modelChanged Or DeleteCerchiatura(RB_OneLevel_Cerchiature.Checked, showGlobalMessage)
        End If

        If CB_Cordoli.Checked Then
            modelChanged = modelChanged Or DeleteCordoli(RB_OneLevel_Cordoli.Checked, showGlobalMessage)
        End If

        If CB_Wall.Checked Then
            If CB_AllWalls.Checked Then
                ' The whole-wall delete takes no prompt flag, so it never asks on its own, even
                ' when the global message is off.
                modelChanged = modelChanged Or DeleteRinforzi_Pareti(RB_OneLevel_Wall.Checked)
            ElseIf CB_Maschi.Checked Or CB_Fasce_.Checked Then
                modelChanged = modelChanged Or DeleteRinforzi_MaschiFasce(RB_OneLevel_Wall.Checked, showGlobalMessage)
            End If
        End If

        If CB_Catene.Checked Then
            If DeleteCatene(RB_OneLevel_Catene.Checked, showGlobalMessage) = True Then
                _model.RemoveAllOutOfPlaneKinematicsChecks()
                Me.MainForm.RigeneraTutto(True, True)
            End If
        End If
        If modelChanged Then
            ModelMesher.UpdateModel(_model, False, True, False, True, False)
            Me.MainForm.RigeneraTutto(True, True)
        End If

    End Sub

    ''' <summary>
    ''' Deletes every frame attached to openings whose finishment is not none, on the chosen levels.
    ''' It returns True if at least one frame was deleted. The prompt text is built in the code here
    ''' rather than read from the dictionary, and in one-level mode it includes the selected level's
    ''' name.
    ''' </summary>
    Private Function DeleteCerchiatura(ByVal checklevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim hasrebuild = False
        If Not showGlobalMessage Then
            Dim msgCerch As String = "Tutte le architravi e cerchiature del modello verranno eliminate. Continuare?"
            If checklevel Then msgCerch = "Tutte le architravi e cerchiature del livello " & Me.CombB_Cerchiature.SelectedItem.ToString & " verranno eliminate. Continuare?"
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msgCerch, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If
        Dim obj As New TDBWallRegionCollection()
        'cancello le cerchiature
        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces
                    If (checklevel AndAlso Not Trace.UpLevel Is Me.CombB_Cerchiature.SelectedItem) Then Continue For
                    For Each openingRegion As TDBGeometryRegion In Trace.Regions
                        If openingRegion.IsOpening AndAlso Not openingRegion.Finishment Is Nothing Then
                            If Not openingRegion.Finishment.Finishment = OpeningFinishment.FinishmentEnum.none AndAlso Not openingRegion.Finishment.gframes Is Nothing Then

                                ' Backward loop so each Delete can remove the frame from gframes
                                ' without skipping the next one. The opening region is passed to
                                ' Delete here, unlike the pre-creation cleanup in
                                ' ApplicaCerchiatura, which passes Nothing.
                                For i As Integer = openingRegion.Finishment.gframes.Count - 1 To 0 Step -1
                                    GFrameOperations.Delete(openingRegion.Finishment.gframes(i), False, openingRegion, Nothing, BaseMain.PreFilterContextEnum.forsubitem)
                                    hasrebuild = True
                                Next
                            End If
                        End If
                    Next
                Next
            End If
        Next
        Return hasrebuild
    End Function
    ''' <summary>
    ''' For each trace on the chosen levels, deletes the head frame found by findGFrameOnHeadTrace,
    ''' if any. It returns True when at least one was deleted.
    ''' </summary>
    Private Function DeleteCordoli(ByVal checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim hasrebuild = False
        If Not showGlobalMessage Then
            Dim msgCord As String = "Tutti i cordoli di piano del modello verranno eliminati. Continuare?"
            If checkLevel Then msgCord = "Tutti i cordoli di piano del livello " & Me.CombB_Cordoli.SelectedItem.ToString & " verranno eliminati. Continuare?"
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msgCord, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If
        'cancello tutti i cordoli
        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces
                    If (checkLevel AndAlso Not Trace.UpLevel Is Me.CombB_Cordoli.SelectedItem) Then Continue For

                    Dim gf As TDBGeometryFrame = GFrameOperations.findGFrameOnHeadTrace(_model, Trace)
                    If Not gf Is Nothing Then
                        GFrameOperations.Delete(gf, False, Nothing, Nothing, BaseMain.PreFilterContextEnum.forsubitem)
                        hasrebuild = True
                    End If

                Next
            End If
        Next
        Return hasrebuild
    End Function

    ''' <summary>
    ''' Asks up to two questions, one for maschi and one for fasce, and a No to either aborts before
    ''' anything is deleted. It then removes every mesh-conditioner region whose TypeGroup matches a
    ''' ticked box.
    ''' </summary>
    Private Function DeleteRinforzi_MaschiFasce(checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim hasBeenDeleted As Boolean = False
        If Not showGlobalMessage Then
            Dim Msg As String = "Tutte le aree di rinforzo sui maschi del modello verranno eliminate. Continuare?"
            ' Msg starts with the model-wide maschi text and changes only when maschi are ticked.
            ' The fasce block overwrites Msg, so with both boxes ticked the user sees two separate
            ' questions.
            If Me.CB_Maschi.Checked Then
                If Me.RB_OneLevel_Wall.Checked Then Msg = "Tutte le aree di rinforzo sui maschi del livello " & Me.CombB_Wall.SelectedItem.ToString & " verranno eliminate. Continuare?"
                Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                If result = MsgBoxResult.No Then Return False
            End If
            If Me.CB_Fasce_.Checked Then
                Msg = "Tutte le aree di rinforzo sulle fasce del modello verranno eliminate. Continuare?"
                If Me.RB_OneLevel_Wall.Checked Then Msg = "Tutte le aree di rinforzo sulle fasce del livello " & Me.CombB_Wall.SelectedItem.ToString & " verranno eliminate. Continuare?"
                Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
                If result = MsgBoxResult.No Then Return False
            End If
        End If

        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id <> 0 Then
                For Each Trace As Trace In wallItem.Traces
                    If checkLevel AndAlso Not Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                    For i As Integer = Trace.Regions.Count - 1 To 0 Step -1
                        Dim region As TDBGeometryRegion = Trace.Regions.WBRegionCollection(i)
                        If region.IsMeshConditioner Then
                            ' AndAlso binds tighter than OrElse, so the test reads as
                            ' (MaschioMurario and maschi ticked) or (FasciaMuraria and fasce
                            ' ticked). A NotSpecified region is never deleted here, although
                            ' FindExistingElementType counts it as existing.
                            If region.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario AndAlso Me.CB_Maschi.Checked _
                            OrElse region.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria AndAlso Me.CB_Fasce_.Checked Then
                                'ora rimuovo sia la region sia l'area di rinforzo
                                RegionOperations.Delete(region.Trace, region)
                                hasBeenDeleted = True
                            End If
                        End If
                    Next
                Next
            End If
        Next
        DeleteRinforzi_MaschiFasce = hasBeenDeleted

    End Function
    ''' <summary>
    ''' Removes only the fibre and CAM overrides from regular-fill regions on the chosen levels; no
    ''' region is deleted. It returns True if any override flag was cleared.
    ''' </summary>
    Private Function DeleteRinforzi_Pareti(ByVal checkLevel As Boolean) As Boolean
        Dim hasBeenDeleted As Boolean = False
        'cancello tutte le fibre presenti sulle pareti
        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id <> 0 Then
                For Each Trace As Trace In wallItem.Traces
                    If checkLevel AndAlso Not Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                    For Each region As TDBGeometryRegion In Trace.Regions
                        If region.IsFillRegular Then
                            If Not region.OverridingFeatures Is Nothing AndAlso region.OverridingFeatures.OverrideFibers Then
                                region.OverridingFeatures.DontOverride(PanelOverridingFeatures.FeatureBitCode.Fibers)
                                hasBeenDeleted = True
                            End If
                            If Not region.OverridingFeatures Is Nothing AndAlso region.OverridingFeatures.OverrideCAM Then
                                region.OverridingFeatures.DontOverride(PanelOverridingFeatures.FeatureBitCode.CAM)
                                hasBeenDeleted = True
                            End If
                        End If
                    Next
                Next
            End If
        Next
        DeleteRinforzi_Pareti = hasBeenDeleted
    End Function
    ''' <summary>
    ''' Clears the ties of every trace on the chosen levels that has any. The caller clears the
    ''' kinematic checks and regenerates only when this returns True.
    ''' </summary>
    Private Function DeleteCatene(checkLevel As Boolean, showGlobalMessage As Boolean) As Boolean
        Dim modelChanged As Boolean = False
        If Not showGlobalMessage Then
            Dim msg As String = "Tutte le catene del modello verranno eliminate. Continuare?"
            If checkLevel Then msg = "Tutte le catene del livello " & Me.CombB_Catene.SelectedItem.ToString & " verranno eliminate. Continuare?"
            Dim result As MsgBoxResult = ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            If result = MsgBoxResult.No Then
                Return False
            End If
        End If
        'cancello tutte le catene presenti sui muri
        For Each wallItem As Wall In _model.Elements.Walls
            If wallItem.Id > 0 Then
                For Each Trace As Trace In wallItem.Traces

                    If (checkLevel AndAlso Not Trace.UpLevel Is Me.CombB_Catene.SelectedItem) Then Continue For
                    If Not Trace.Ties Is Nothing AndAlso Trace.Ties.Count > 0 Then
                        Trace.Ties.Clear()
                        modelChanged = True
                    End If
                Next
            End If
        Next
        Return modelChanged
    End Function

#End Region
#Region "Menage Message"
    ''' <summary>
    ''' Builds one confirmation sentence that lists the kinds of existing elements the ticked groups
    ''' will replace (Apply True) or remove (Apply False). Each kind adds a prefix, optional level
    ''' text, and ", " only when FindExistingElementType finds such elements. It returns an empty
    ''' string when nothing qualifies, which suppresses the dialog.
    ''' </summary>
    Private Function MenageMessage(Apply As Boolean, Cerch As Boolean, Cord As Boolean, Maschi As Boolean, Fasce As Boolean, Cat As Boolean, Pareti As Boolean) As String
        Dim Messaggio As String = ""
        'per prima cosa creo le stringhe riutilizzabili
        Dim onelevel As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg001", "Text", "Messages")
        Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg002", "Text", "Messages")
        Dim AND_ As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg003", "Text", "Messages")

        Dim Pre_Cerchiature_Architravi As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg004", "Text", "Messages")

        'costruisco la prima parte del Messaggio
        If Cerch Then
            'eseguo check sul numero di elementi
            If FindExistingElementType(TypeElementEnum.Cerchiatura) Then
                If Me.RB_OneLevel_Cerchiature.Checked Then
                    Messaggio = Messaggio & Pre_Cerchiature_Architravi & onelevel & Me.CombB_Cerchiature.SelectedItem.ToString & ", "
                Else
                    Messaggio = Messaggio & Pre_Cerchiature_Architravi & ", "
                End If
            End If
        End If
        Dim Pre_Cordoli As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg005", "Text", "Messages")
        ' Each later group has two prefix variants: one used when it opens the sentence (Messaggio
        ' still empty) and one used when it follows an earlier item.
        If Messaggio = "" Then Pre_Cordoli = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg006", "Text", "Messages")
        If Cord Then
            'eseguo check sul numero di elementi
            If FindExistingElementType(TypeElementEnum.Cordolo) Then
                If Me.RB_OneLevel_Cordoli.Checked Then
                    Messaggio = Messaggio & Pre_Cordoli & onelevel & Me.CombB_Cordoli.SelectedItem.ToString & ", "
                Else
                    Messaggio = Messaggio & Pre_Cordoli & ", "
                End If
            End If
        End If


        Dim Pre_Maschi_Specch As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg017", "Text", "Messages")
        Dim Pre_MaschiFasce As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg007", "Text", "Messages")
        Dim Pre_Maschi As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg008", "Text", "Messages")
        Dim Pre_Fasce_Specch As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg009", "Text", "Messages")
        If Messaggio = "" Then
            Pre_Maschi_Specch = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg018", "Text", "Messages")
            Pre_MaschiFasce = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg010", "Text", "Messages")
            Pre_Maschi = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg011", "Text", "Messages")
            Pre_Fasce_Specch = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg012", "Text", "Messages")
        End If
        If Pareti Then
            'eseguo check sul numero di elementi
            If FindExistingElementType(TypeElementEnum.Pareti) Then
                If Me.RB_OneLevel_Wall.Checked Then
                    Messaggio = Messaggio & Pre_Maschi_Specch & onelevel & Me.CombB_Wall.SelectedItem.ToString & ", "
                Else
                    Messaggio = Messaggio & Pre_Maschi_Specch & ", "
                End If
            End If
        End If
        Dim ExistMaschi As Boolean = FindExistingElementType(TypeElementEnum.Maschi)
        Dim ExistFasce As Boolean = FindExistingElementType(TypeElementEnum.Fasce)

        ' With both maschi and fasce ticked, one combined item is added if either kind exists.
        ' With one box ticked, Apply still uses the combined wording and either-kind test, because
        ' applying deletes every mesh-conditioner region. Delete uses the single-kind wording and
        ' test.
        If Maschi And Fasce Then
            If ExistMaschi OrElse ExistFasce Then
                If Me.RB_OneLevel_Wall.Checked Then
                    Messaggio = Messaggio & Pre_MaschiFasce & onelevel & Me.CombB_Wall.SelectedItem.ToString & ", "
                Else
                    Messaggio = Messaggio & Pre_MaschiFasce & ", "
                End If
            End If
        ElseIf Maschi Then
            If Apply Then
                'qui verrà eseguita anche la cancellazione in quanto cancella prima per legge
                If ExistMaschi OrElse ExistFasce Then
                    If Me.RB_OneLevel_Wall.Checked Then
                        Messaggio = Messaggio & Pre_MaschiFasce & onelevel & Me.CombB_Wall.SelectedItem.ToString & ", "
                    Else
                        Messaggio = Messaggio & Pre_MaschiFasce & ", "
                    End If
                End If
            Else
                If ExistMaschi Then
                    If Me.RB_OneLevel_Wall.Checked Then
                        Messaggio = Messaggio & Pre_Maschi & onelevel & Me.CombB_Wall.SelectedItem.ToString & ", "
                    Else
                        Messaggio = Messaggio & Pre_Maschi & ", "
                    End If
                End If
            End If

        ElseIf Fasce Then
            If Apply Then
                'qui verrà eseguita anche la cancellazione in quanto cancella prima per legge
                If ExistMaschi OrElse ExistFasce Then
                    If Me.RB_OneLevel_Wall.Checked Then
                        Messaggio = Messaggio & Pre_MaschiFasce & onelevel & Me.CombB_Wall.SelectedItem.ToString & ", "
                    Else
                        Messaggio = Messaggio & Pre_MaschiFasce & ", "
                    End If
                End If
            Else
                If ExistFasce Then
                    If Me.RB_OneLevel_Wall.Checked Then
                        Messaggio = Messaggio & Pre_Fasce_Specch & onelevel & Me.CombB_Wall.SelectedItem.ToString & ", "
                    Else
                        Messaggio = Messaggio & Pre_Fasce_Specch & ", "
                    End If
                End If
            End If
        End If

        'ora aggiungo il pezzo relativo alle catene
        Dim Pre_Catene As String = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg013", "Text", "Messages")
        If Messaggio = "" Then
            Pre_Catene = Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg014", "Text", "Messages")
        End If

        If Cat Then
            'eseguo check sul numero di elementi
            If FindExistingElementType(TypeElementEnum.Catene) Then
                If Me.RB_OneLevel_Catene.Checked Then
                    Messaggio = Messaggio & Pre_Catene & onelevel & Me.CombB_Catene.SelectedItem.ToString & ", "
                Else
                    Messaggio = Messaggio & Pre_Catene & ", "
                End If
            End If
        End If


        'Ho terminato il messaggio controllo che ci sia almeno una voce spuntata
        If Messaggio = "" Then
            Return Messaggio
        End If
        'strutturo il messaggio correttamente
        Dim positionofcomma As Integer = Messaggio.LastIndexOf(",")
        Messaggio = Messaggio.Remove(positionofcomma)
        positionofcomma = Messaggio.LastIndexOf(",")
        If positionofcomma > 0 Then
            Messaggio = Messaggio.Remove(positionofcomma, 2)
            Messaggio = Messaggio.Insert(positionofcomma, AND_)
        End If

        ' The closing question differs for apply and delete, and it is appended after the list.
        If Apply Then
            Messaggio = Messaggio & Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg015", "Text", "Messages")
        Else
            Messaggio = Messaggio & Language.GetFromDictionary("frmSetFastReinforcement", "frmSetFastReinforcement_Msg016", "Text", "Messages")
        End If

        Return Messaggio
    End Function

    ''' <summary>
    ''' Returns True as soon as one element of the requested kind exists on the levels selected by
    ''' that group's own radio button and list. It is used only by MenageMessage to decide whether
    ''' an item belongs in the confirmation.
    ''' </summary>
    Private Function FindExistingElementType(elemenTypeToCheck As TypeElementEnum) As Boolean
        Select Case elemenTypeToCheck
            Case TypeElementEnum.Cerchiatura
                'controllo se ho architravi o cerchiature
                For Each wallItem As Wall In _model.Elements.Walls
                    If wallItem.Id > 0 Then
                        For Each Trace As Trace In wallItem.Traces
                            If Me.RB_OneLevel_Cerchiature.Checked AndAlso Not Trace.UpLevel Is CombB_Cerchiature.SelectedItem Then Continue For
                            For Each openingRegion As TDBGeometryRegion In Trace.Regions
                                If openingRegion.IsOpening Then
                                    ' Counts an opening as existing only when its finishment is
                                    ' None or external. This is the same test ApplicaCerchiatura
                                    ' uses for its prompt flag, but it differs from
                                    ' DeleteCerchiatura, which acts on finishments other than
                                    ' none.
                                    If Not openingRegion.Finishment Is Nothing AndAlso _
                                    (openingRegion.Finishment.Finishment = OpeningFinishment.FinishmentEnum.None OrElse openingRegion.Finishment.Finishment = OpeningFinishment.FinishmentEnum.external) Then Return True
                                End If
                            Next
                        Next
                    End If
                Next

            Case TypeElementEnum.Cordolo
                'controllo se ho cordoli
                For Each wallItem As Wall In _model.Elements.Walls
                    If wallItem.Id > 0 Then
                        For Each Trace As Trace In wallItem.Traces
                            If Me.RB_OneLevel_Cordoli.Checked AndAlso Not Trace.UpLevel Is CombB_Cordoli.SelectedItem Then Continue For
                            Dim gf As TDBGeometryFrame = GFrameOperations.findGFrameOnHeadTrace(Me._model, Trace)
                            If Not gf Is Nothing Then Return True
                        Next
                    End If
                Next

            Case TypeElementEnum.Maschi
                For Each wallItem As Wall In _model.Elements.Walls
                    If wallItem.Id > 0 Then
                        For Each Trace As Trace In wallItem.Traces
                            For i As Integer = Trace.Regions.Count - 1 To 0 Step -1
                                Dim region As TDBGeometryRegion = Trace.Regions.WBRegionCollection(i)
                                If region.IsMeshConditioner Then
                                    If Me.RB_OneLevel_Wall.Checked AndAlso Not region.Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                                    ' NotSpecified mesh conditioners count as existing for both
                                    ' maschi and fasce, so either check reports True when only
                                    ' unclassified regions are present.
                                    If region.TypeGroup = ElementGroup.TypeGroupEnum.MaschioMurario OrElse _
                                    region.TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified Then Return True
                                End If
                            Next


                        Next
                    End If
                Next

            Case TypeElementEnum.Fasce
                For Each wallItem As Wall In _model.Elements.Walls
                    If wallItem.Id > 0 Then
                        For Each Trace As Trace In wallItem.Traces
                            For i As Integer = Trace.Regions.Count - 1 To 0 Step -1
                                Dim region As TDBGeometryRegion = Trace.Regions.WBRegionCollection(i)
                                If region.IsMeshConditioner Then
                                    If Me.RB_OneLevel_Wall.Checked AndAlso Not region.Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                                    If region.TypeGroup = ElementGroup.TypeGroupEnum.FasciaMuraria OrElse _
                                    region.TypeGroup = ElementGroup.TypeGroupEnum.NotSpecified Then Return True
                                End If
                            Next


                        Next
                    End If
                Next

            Case TypeElementEnum.Catene
                'controllo se ho Catene
                For Each wallItem As Wall In _model.Elements.Walls
                    If wallItem.Id > 0 Then
                        For Each Trace As Trace In wallItem.Traces
                            If Me.RB_OneLevel_Catene.Checked AndAlso Not Trace.UpLevel Is Me.CombB_Catene.SelectedItem Then Continue For
                            If Not Trace.Ties Is Nothing AndAlso Trace.Ties.Count > 0 Then Return True
                        Next
                    End If
                Next

            Case TypeElementEnum.Pareti
                'controllo se ho fibre 
                For Each wallItem As Wall In _model.Elements.Walls
                    If wallItem.Id > 0 Then
                        For Each Trace As Trace In wallItem.Traces
                            For Each region As TDBGeometryRegion In Trace.Regions
                                If region.FillRegular AndAlso Not region.OverridingFeatures Is Nothing _
                                AndAlso (region.OverridingFeatures.OverrideFibers Or region.OverridingFeatures.OverrideCAM) Then
                                    ' Here the level filter is applied after the override test,
                                    ' unlike the other cases, which filter before inspecting
                                    ' anything. The result is the same.
                                    If Me.RB_OneLevel_Wall.Checked AndAlso Not Trace.UpLevel Is Me.CombB_Wall.SelectedItem Then Continue For
                                    Return True
                                End If
                            Next
                        Next
                    End If
                Next



            Case Else
                Return False
        End Select
        Return False

    End Function
#End Region

    ''' <summary>
    ''' Runs only outside CB_Wall_CheckedChanged, guarded by suspendevent. Ticking all-walls clears
    ''' and disables the maschi and fasce boxes; unticking it enables them, which is the only path
    ''' that makes them usable.
    ''' </summary>
    Private Sub CheckBox3_CheckedChanged(sender As Object, e As EventArgs) Handles CB_AllWalls.CheckedChanged
        If Not suspendevent Then
            If CB_AllWalls.Checked Then
                CB_Maschi.Checked = False
                CB_Fasce_.Checked = False
            End If

            CB_Maschi.Enabled = Not CB_AllWalls.Checked
            CB_Fasce_.Enabled = Not CB_AllWalls.Checked
        End If
    End Sub
    ''' <summary>
    ''' The door option is enabled only for surrounds, because CreateArchitrave is never given
    ''' surroundData.Door.
    ''' </summary>
    Private Sub RB_cerchiature_CheckedChanged(sender As Object, e As EventArgs) Handles RB_cerchiature.CheckedChanged
        CB_porta.Enabled = RB_cerchiature.Checked
    End Sub
End Class
