''' <summary> Code file for windows form frmAUPushoverSet, which is used to set parameters for pushover analyses </summary>
Partial Public Class frmAUPushoverSet
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' The model whose AUStatics this form edits. It is assigned in Prepare, before any line there
    ''' reads model.UserInfo or model.Elements.
    ''' </summary>
    Public model As Model
    ''' <summary>
    ''' Prepare resets this flag to False, so panel handling starts enabled on each preparation.
    ''' </summary>
    Private SuspendPanelEvents As Boolean
    ''' <summary>
    ''' Prepare resets this flag to False alongside SuspendPanelEvents, so grid handling starts
    ''' enabled.
    ''' </summary>
    Private SuspendGridEvents As Boolean
    ''' <summary>
    ''' Refers to the same AnalysesUserShowFilter object stored on the model. Changes made through
    ''' this field therefore stay on model.AUStaticFilter after the form closes.
    ''' </summary>
    Private filter As AnalysesUserShowFilter
    ''' <summary>
    ''' Prepare sets this to True as its last state change. It stays True until other code clears
    ''' it.
    ''' </summary>
    Private UserCancel As Boolean
    ''' <summary>
    ''' Held True while Prepare fills the grids through ShowAnalyses, so row removals during setup
    ''' are not treated as user deletions. It is set back to False once setup ends.
    ''' </summary>
    Private SuspendRowRemoveEvent As Boolean

    ''' <summary>
    ''' Holds one copy of each AUStatic as it was when Prepare began. The copies are separate
    ''' objects, so edits made through the form leave them unchanged.
    ''' </summary>
    Private AUStaticsbk As AUStaticCollection

    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EsciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl1 As _3DMCore.UnitsControl
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents PointInput1 As _3DMCore.PointInput
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents EliminaRisultatiAnalisiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FaseAControlloDiSpostamentoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InteraAnalisiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label

    ''' <summary> Prepare form for user interaction </summary>
    Public Overloads Sub Prepare(ByVal model_ As Model, Optional DontAdd As Boolean = False)

        Dim s As AUStatic
        Dim saux As AUStatic

        ' Make backup of original
        For Each s In model_.Elements.AUStatics
            ' Each backup starts as an empty AUStatic with no name. CopyFrom then copies the
            ' definition, and CopyFromPostRun copies the post-run data. Both copies are needed for
            ' the backup to match the source. The loop runs before anything else in Prepare
            ' touches the model, so the backup reflects the state on entry. An empty AUStatics
            ' collection leaves the backup empty.
            saux = New AUStatic(model_, "", LoadCombination.CombinationTypeEnum.ProRalsalix)
            saux.CopyFrom(s)
            saux.CopyFromPostRun(s)
            AUStaticsbk.Add(saux)
        Next

        ' GroupBox1 is hidden for this form regardless of the model.
        GroupBox1.Visible = False

        'Assign model
        Me.model = model_

        ' Set value so we don't react to row removals
        SuspendRowRemoveEvent = True

        'Maximize form window
        Me.WindowState = FormWindowState.Maximized

        'Determines if the menu strip is visible or not
        If BaseLyr.BaseMain.ExecutionMode = BaseLyr.BaseMain.ExecutionModeType.ENG Or model.UserInfo.OneOfUs Then
            ' The condition uses Or rather than OrElse, so both operands are evaluated.
            ' model.UserInfo is therefore read even in ENG mode, which needs Me.model to be
            ' assigned before this point.
            MenuStrip1.Visible = True
        Else
            MenuStrip1.Visible = False
        End If

        ' Both suspension flags are cleared here, before the grids are filled. Only row-removal
        ' handling stays suspended during setup.
        SuspendPanelEvents = False
        SuspendGridEvents = False

        'Set units control
        UnitsControl1.PrepareLen(model, UnitsControl.ValidationType.None, 0, 1.0, "", Nothing, Nothing)

        'Set point input
        PointInput1.Prepare(model, False)

        ' The filter is created on first use and stored on the model. Every later preparation of
        ' this form reuses the same filter object.
        If model.AUStaticFilter Is Nothing Then
            model.AUStaticFilter = New AnalysesUserShowFilter()
        End If

        ' The filter is taken after the null check above, so it is never Nothing here.
        filter = model.AUStaticFilter

        'Set up grid
        CType(Me.DataGridView1.Columns(1), DataGridViewComboBoxColumn).Items.Clear()
        ' The first column's list is cleared before it is refilled, so calling Prepare again does
        ' not duplicate entries. It holds two localized entries, plus a third only when DispAddOn
        ' is set. A cell value equal to the third text would not be found in the list when
        ' DispAddOn is off.
        CType(Me.DataGridView1.Columns(1), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg001"))
        CType(Me.DataGridView1.Columns(1), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg002"))
        If model.UserInfo.DispAddOn Then
            CType(Me.DataGridView1.Columns(1), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg003"))
        End If

        ' The direction list is rebuilt from scratch with 27 entries in fixed order. First come
        ' the four axis signs. Next are twelve angles that leave out the multiples of 90°, which
        ' the axis entries already cover. Then come "Custom" and "-Z". After those are eight
        ' combinations that pair the full component in one direction with 0.30 of the other, for
        ' every sign pairing. A localized entry comes last. Any code that reads cell values by
        ' position depends on this order.
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Clear()
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("+X")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("-X")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("+Y")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("-Y")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("30°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("45°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("60°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("120°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("135°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("150°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("210°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("225°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("240°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("300°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("315°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("330°")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("Custom")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("-Z")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("+1.00Ex +0.30Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("+0.30Ex +1.00Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("-0.30Ex +1.00Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("-1.00Ex +0.30Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("-1.00Ex -0.30Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("-0.30Ex -1.00Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("+0.30Ex -1.00Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add("+1.00Ex -0.30Ey")
        CType(Me.DataGridView1.Columns(3), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg004"))

        CType(Me.DataGridView1.Columns(4), DataGridViewComboBoxColumn).Items.Clear()
        ' Casting i to AUStatic.ShapeType adds six shape entries, 0 through 5, in enum order. A
        ' localized entry is added after them, for seven entries in total.
        For i As Integer = 0 To 5
            CType(Me.DataGridView1.Columns(4), DataGridViewComboBoxColumn).Items.Add(UtilModel.GetAUStaticShapeMenuText(CType(i, AUStatic.ShapeType)))
        Next
        CType(Me.DataGridView1.Columns(4), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg005"))

        ' The column at index 6 gets three localized entries, rebuilt on each call.
        CType(Me.DataGridView1.Columns(6), DataGridViewComboBoxColumn).Items.Clear()
        CType(Me.DataGridView1.Columns(6), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg006"))
        CType(Me.DataGridView1.Columns(6), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg007"))
        CType(Me.DataGridView1.Columns(6), DataGridViewComboBoxColumn).Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg008"))

        ' Column 7 is read-only, so its values can only come from code.
        Me.DataGridView1.Columns(7).ReadOnly = True


        ' Both load-condition lists are cleared before they are filled. This keeps repeated
        ' Prepare calls from stacking entries.
        CType(Me.DataGridView2.Columns(0), DataGridViewComboBoxColumn).Items.Clear()
        Me.ComboBox2.Items.Clear()
        ' ComboBox2 always starts with one localized entry ahead of the load conditions. A
        ' load-condition index in ComboBox2 is therefore one higher than its position among the
        ' variable conditions.
        Me.ComboBox2.Items.Add(lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "frmAUPushoverSet_Msg009"))
        ' Setup load condition list
        For Each l As LoadCondition In model.Elements.LoadConditions
            ' The grid column receives the name of every load condition. ComboBox2 receives only
            ' conditions for which IsVariable is true, added as objects rather than names. For
            ' example, four conditions of which two are variable give four names in the column and
            ' three entries in ComboBox2.
            CType(Me.DataGridView2.Columns(0), DataGridViewComboBoxColumn).Items.Add(l.Name)
            If l.IsVariable() Then
                Me.ComboBox2.Items.Add(l)
            End If
        Next

        ' CheckBox2 is hidden before ShowAnalyses runs. Its text is still set later by
        ' InitDictionary.
        CheckBox2.Visible = False
        'Show analysis elements
        ShowAnalyses(DontAdd)

        ' LinkLabel1 is made visible after the analyses are shown.
        LinkLabel1.Visible = True

        ' Enlarge runs after the grids are filled, so it works on the populated layout.
        Enlarge()

        ' Row-removal handling is restored only now, after ShowAnalyses and Enlarge. Rows removed
        ' during setup are not acted on.
        SuspendRowRemoveEvent = False
        ' UserCancel is set to True once setup is complete.
        UserCancel = True

        '*************************************************
        'Cose non visibili a priori
        If DataGridView2.Width = 0 Then
            ' A width of 0 means the grid was never laid out. The grid first takes the size of the
            ' second split panel. Its width is then reduced by ComboBox1's width plus 5. For
            ' example, a 400-pixel panel with a 120-pixel combo gives 400 - 125 = 275.
            DataGridView2.Size = SplitContainer2.Panel2.ClientSize
            DataGridView2.Width -= ComboBox1.Width + 5

        End If

        If Label3.Width = 0 Then
            ' Label3 and TextBox3 are each sized to the first split panel, then cut to one fifth
            ' of its height. CInt rounds half to even, so a 203-pixel panel gives 40.6, which
            ' rounds to 41. This only happens when Label3 has no width, so existing sizes are
            ' kept.
            Label3.Size = SplitContainer2.Panel1.ClientSize
            Label3.Height = CInt(Label3.Height / 5)

            TextBox3.Size = SplitContainer2.Panel1.ClientSize
            TextBox3.Height = CInt(TextBox3.Height / 5)
        End If


        ' Color management
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            ' The theme is applied to the whole form before the individual icons are replaced.
            ' This way the specific images set below are not overwritten by the general pass.
            Dim ColorTheme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, True)

            ' Label3 gets the same node image that ToolStripButton17 receives further down.
            Label3.Image = ColorTheme.sm_node

            '-------------------------------
            ToolStripButton19.ImageTransparentColor = Color.Empty
            ' On each item, ImageTransparentColor is cleared before its image is assigned. The
            ' theme images are then drawn as they are, with no color keyed out as transparent.
            ToolStripButton19.Image = ColorTheme.AdvancedSettings_Icon_16
            '-------------------------------
            ToolStripButton3.ImageTransparentColor = Color.Empty
            ToolStripButton3.Image = ColorTheme.Close_Icon_16

            ToolStripButton9.ImageTransparentColor = Color.Empty
            ToolStripButton9.Image = ColorTheme.Accept_Icon_16

            ToolStripButton14.ImageTransparentColor = Color.Empty
            ToolStripButton14.Image = ColorTheme.Coord_Redux_icon
            ToolStripButton13.ImageTransparentColor = Color.Empty
            ToolStripButton13.Image = ColorTheme.Coord_Expand_icon
            '-------------------------------
            ToolStripButton17.ImageTransparentColor = Color.Empty
            ToolStripButton17.Image = ColorTheme.sm_node

            ToolStripButton16.ImageTransparentColor = Color.Empty
            ToolStripButton16.Image = ColorTheme.Quadrante_Icon_16

            ToolStripButton6.ImageTransparentColor = Color.Empty
            ToolStripButton6.Image = ColorTheme.NoAnalisi_Icon_22

            ToolStripButton5.ImageTransparentColor = Color.Empty
            ToolStripButton5.Image = ColorTheme.Static_Icon_22

            ToolStripButton1.ImageTransparentColor = Color.Empty
            ToolStripButton1.Image = ColorTheme.PrePush_Icon_22
            ToolStripButton2.ImageTransparentColor = Color.Empty
            ToolStripButton2.Image = ColorTheme.PushX_Icon_22
            ToolStripButton8.ImageTransparentColor = Color.Empty
            ToolStripButton8.Image = ColorTheme.PushY_Icon_22

            ToolStripButton7.ImageTransparentColor = Color.Empty
            ToolStripButton7.Image = ColorTheme.Response_Icon_22

            ToolStripButton12.ImageTransparentColor = Color.Empty
            ' ToolStripButton12 reuses the same static icon given to ToolStripButton5 above.
            ToolStripButton12.Image = ColorTheme.Static_Icon_22
            ToolStripButton15.ImageTransparentColor = Color.Empty
            ToolStripButton15.Image = ColorTheme.Lock_Icon_16

            EsciToolStripMenuItem.ImageTransparentColor = Color.Empty
            EsciToolStripMenuItem.Image = ColorTheme.Accept_Icon_16

            EliminaRisultatiAnalisiToolStripMenuItem.ImageTransparentColor = Color.Empty
            EliminaRisultatiAnalisiToolStripMenuItem.Image = ColorTheme.Delete_Icon

        End If

        ' Localized texts are applied last, after theming, so they are the final text values on
        ' every control they touch.
        InitDictionary()
    End Sub

    ''' <summary>
    ''' Every lookup passes the form name, a control key, "Text" and "Controls". Only the control
    ''' key changes from line to line, and each result replaces the control's current text or
    ''' header.
    ''' </summary>
    Private Sub InitDictionary()
        CheckBox1.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "CheckBox1", "Text", "Controls")
        CheckBox2.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "CheckBox2", "Text", "Controls")
        CheckBox3.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "CheckBox3", "Text", "Controls")
        CheckBox4.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "CheckBox4", "Text", "Controls")
        ' The grid column headers are addressed by key strings that end in ".HeaderText". The key
        ' for each column is its column name.
        Coefficiente.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Coefficiente.HeaderText", "Text", "Controls")
        Column1.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Column1.HeaderText", "Text", "Controls")
        Column2.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Column2.HeaderText", "Text", "Controls")
        Controllo.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Controllo.HeaderText", "Text", "Controls")
        Dettagli.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Dettagli.HeaderText", "Text", "Controls")
        Direzione.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Direzione.HeaderText", "Text", "Controls")
        Distribuzione.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Distribuzione.HeaderText", "Text", "Controls")
        EliminaRisultatiAnalisiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "EliminaRisultatiAnalisiToolStripMenuItem", "Text", "Controls")
        EsciToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "EsciToolStripMenuItem", "Text", "Controls")
        FaseAControlloDiSpostamentoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "FaseAControlloDiSpostamentoToolStripMenuItem", "Text", "Controls")
        FileToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "FileToolStripMenuItem", "Text", "Controls")
        GroupBox1.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "GroupBox1", "Text", "Controls")
        GroupBox2.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "GroupBox2", "Text", "Controls")
        GroupBox4.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "GroupBox4", "Text", "Controls")
        Gruppo.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Gruppo.HeaderText", "Text", "Controls")
        IniziaDa.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "IniziaDa.HeaderText", "Text", "Controls")
        InteraAnalisiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "InteraAnalisiToolStripMenuItem", "Text", "Controls")
        Label1.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label1", "Text", "Controls")
        Label10.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label10", "Text", "Controls")
        Label11.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label11", "Text", "Controls")
        Label12.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label12", "Text", "Controls")
        Label13.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label13", "Text", "Controls")
        Label17.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label17", "Text", "Controls")
        Label18.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label18", "Text", "Controls")
        Label19.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label19", "Text", "Controls")
        Label2.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label2", "Text", "Controls")
        Label20.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label20", "Text", "Controls")
        Label21.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label21", "Text", "Controls")
        Label3.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label3", "Text", "Controls")
        Label4.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label4", "Text", "Controls")
        Label6.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label6", "Text", "Controls")
        Label7.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label7", "Text", "Controls")
        Label9.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Label9", "Text", "Controls")
        ' lblMain's text comes from the dictionary like every other label.
        lblMain.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "lblMain", "Text", "Controls")
        LinkLabel1.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "LinkLabel1", "Text", "Controls")
        LinkLabel2.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "LinkLabel2", "Text", "Controls")
        LinkLabel3.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "LinkLabel3", "Text", "Controls")
        Nome.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Nome.HeaderText", "Text", "Controls")
        RadioButton1.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "RadioButton1", "Text", "Controls")
        RadioButton2.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "RadioButton2", "Text", "Controls")
        ' The form's own caption uses the key "this" rather than the form's name.
        Me.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "this", "Text", "Controls")
        Tipo.HeaderText = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "Tipo.HeaderText", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton1", "Text", "Controls")
        ' The keys for ToolStripButton19 and ToolStripButton17 are "ToolStripButton11" and
        ' "ToolStripButton4". The dictionary entries are found by these key strings, not by the
        ' controls' names.
        ToolStripButton19.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton11", "Text", "Controls")
        ToolStripButton12.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton12", "Text", "Controls")
        ToolStripButton13.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton13", "Text", "Controls")
        ToolStripButton15.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton15", "Text", "Controls")
        ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton2", "Text", "Controls")
        ToolStripButton3.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton3", "Text", "Controls")
        ToolStripButton17.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton4", "Text", "Controls")
        ToolStripButton5.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton6", "Text", "Controls")
        ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton7", "Text", "Controls")
        ToolStripButton8.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton8", "Text", "Controls")
        ToolStripButton9.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton9", "Text", "Controls")
        ' The three tool strip labels are keyed by their own names.
        ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripLabel3", "Text", "Controls")
        ' ToolStripButton16 is set last and is keyed by its own name.
        ToolStripButton16.Text = lang3dm.Language.GetFromDictionary("frmAUPushoverSet", "ToolStripButton16", "Text", "Controls")
    End Sub
End Class
