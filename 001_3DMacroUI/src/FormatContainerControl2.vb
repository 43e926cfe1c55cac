' Shows the pastable formats of one element or material kind, picked from a drop-down menu, as a
' stack of formatDescriptor2 controls in Panel1. Callers start with PreparePlanEditor: through
' Prepare it themes, tags and hides the menu items, and through PostPrepare it stores the purpose
' and its partner object, then picks the first enabled leaf item. Picking a menu item, typing in
' the filter box or changing the filter mode all end in RefreshFormats. RefreshFormats reads the
' formatType back from the drop-down button's Tag and rebuilds the list with ShowFormats. In TDB
' mode, filtering, paste mode and closing are passed on to the frmPlanBuilder2Utility kept in
' utility.
Imports _3DMCore

Public Class FormatContainerControl2
    ''' <summary>
    ''' Chooses which partner object PostPrepare keeps: TDB fills utility, and FormatInput fills
    ''' FormatInput. The other field is set to Nothing.
    ''' </summary>
    Public Enum PurposeType
        TDB = 0
        FormatInput = 1
    End Enum
    ''' <summary>
    ''' Model whose element collections ShowFormats reads from. It is assigned in both Prepare and
    ''' PostPrepare.
    ''' </summary>
    Public model As _3DMCore.Model
    ''' <summary>
    ''' Passed unchanged to every formatDescriptor2 that ShowFormats builds.
    ''' </summary>
    Public FormatRepositories As _3DMCore.FormatRepositories
    ''' <summary>
    ''' Kind shown at present. RefreshFormats sets it from the drop-down button's Tag, and ShowOnly
    ''' passes it to utility.
    ''' </summary>
    Public CurrentType As _3DMCore.formatType
    Public Purpose As PurposeType
    Public utility As frmPlanBuilder2Utility
    Public FormatInput As cFormatInput
    ''' <summary>
    ''' Running top offset for the next descriptor. ClearDescriptors resets it to 0, and
    ''' AddDescriptor advances it by each descriptor's height.
    ''' </summary>
    Dim Position As Integer
    ''' <summary>
    ''' Descriptor whose buttons UpdateButtons shows. Every other descriptor has its buttons hidden.
    ''' </summary>
    Public MouseOn As formatDescriptor2
    Public SplitPanel As SplitterPanel
    Public OverridingFeatures As _3DMCore.PanelOverridingFeatures

    ''' <summary>
    ''' Resets the images and menu items before each preparation. All sixteen formatType items are
    ''' left hidden, so PreparePlanEditor must turn on the ones it wants after this returns.
    ''' </summary>
    Private Sub Prepare(m As Model, reps As FormatRepositories)
        model = m
        FormatRepositories = reps
        ImageList1.Images.Clear()
        ' Both branches add the same three images in the same order, so ImageList1 indexes mean
        ' the same thing whichever theme is in use.
        If ThemeManagementUI.ColorManagement.ApplyCustomTheme Then
            Dim current_theme As ThemeManagementUI.Theme = ThemeManagementUI.ColorManagement.Theme
            ImageList1.Images.Add(My.Resources.Resources.sm_material)
            ImageList1.Images.Add(My.Resources.Resources.sm_thickness)
            ImageList1.Images.Add(My.Resources.Resources.sm_cam)

            ' Setting ImageTransparentColor to Nothing gives Color.Empty, so no colour of the
            ' theme icon is keyed out. The same pattern repeats for each item below.
            PannelliToolStripMenuItem.ImageTransparentColor = Nothing
            PannelliToolStripMenuItem.Image = current_theme.Theme_Region_Icon

            ToolStripMenuItem1.ImageTransparentColor = Nothing
            ToolStripMenuItem1.Image = current_theme.DrawReinf_Icon

            ToolStripMenuItem2.ImageTransparentColor = Nothing
            ToolStripMenuItem2.Image = current_theme.Theme_RCWall_Icon

            AsteToolStripMenuItem.ImageTransparentColor = Nothing
            AsteToolStripMenuItem.Image = current_theme.Theme_Frame_Icon

            PilastriToolStripMenuItem.ImageTransparentColor = Nothing
            PilastriToolStripMenuItem.Image = current_theme.DrawPilastro_Icon

            SolaiToolStripMenuItem.ImageTransparentColor = Nothing
            SolaiToolStripMenuItem.Image = current_theme.Theme_DrawFloors_Icon

            VincoliToolStripMenuItem.ImageTransparentColor = Nothing
            VincoliToolStripMenuItem.Image = current_theme.Theme_Fondazioni_Icon

            NLinkToolStripMenuItem.ImageTransparentColor = Nothing
            NLinkToolStripMenuItem.Image = current_theme.Theme_NLink_Icon

            MaterialiToolStripMenuItem.ImageTransparentColor = Nothing
            MaterialiToolStripMenuItem.Image = current_theme.Theme_Materials_Icon

            SezioniToolStripMenuItem.ImageTransparentColor = Nothing
            SezioniToolStripMenuItem.Image = current_theme.Theme_Sections_Icon

            CarichiDiLineaToolStripMenuItem.ImageTransparentColor = Nothing
            CarichiDiLineaToolStripMenuItem.Image = current_theme.Theme_Loads_Icon

            ToolStripLabel1.ImageTransparentColor = Nothing
            ToolStripLabel1.Image = current_theme.Paste_Icon_16

            ToolStripButton1.ImageTransparentColor = Nothing
            ToolStripButton1.Image = current_theme.Close_Icon_16

        Else
            ImageList1.Images.Add(My.Resources.Resources.sm_material)
            ImageList1.Images.Add(My.Resources.Resources.sm_thickness)
            ImageList1.Images.Add(My.Resources.Resources.sm_cam)
            ' Without a custom theme, only the columns item gets its image here. White is keyed
            ' out and the image is drawn unscaled.
            PilastriToolStripMenuItem.Image = My.Resources.Resources.Column
            PilastriToolStripMenuItem.ImageTransparentColor = Color.White
            PilastriToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None

        End If

        ' Assigning SelectedIndex can raise SelectedIndexChanged, which calls RefreshFormats. That
        ' is why model is assigned at the top of this method.
        ToolStripComboBox1.SelectedIndex = 0
        OverridingFeatures = New PanelOverridingFeatures(model)

        'assegna ad ogni item del menu' la formatType corrispondente
        PannelliToolStripMenuItem.Tag = formatType.panel
        AsteToolStripMenuItem.Tag = formatType.generic_frame
        PilastriToolStripMenuItem.Tag = formatType.pilastro
        SolaiToolStripMenuItem.Tag = formatType.floor
        VincoliToolStripMenuItem.Tag = formatType.foundation
        NLinkToolStripMenuItem.Tag = formatType.nlink
        ElasticolineareToolStripMenuItem.Tag = formatType.HLE
        AcciaioToolStripMenuItem.Tag = formatType.Steel
        CalcestruzzoToolStripMenuItem.Tag = formatType.Concrete
        MuraturaToolStripMenuItem.Tag = formatType.Masonry
        PerAstaToolStripMenuItem.Tag = formatType.SectionFrame
        PerSolaioToolStripMenuItem.Tag = formatType.SectionFloor
        DiLineaToolStripMenuItem.Tag = formatType.Linear_distributed_load
        DiAreaToolStripMenuItem.Tag = formatType.areal_load
        ToolStripMenuItem1.Tag = formatType.Reinf
        ToolStripMenuItem2.Tag = formatType.RCWall
        'di default, nasconde i menu item
        PannelliToolStripMenuItem.Visible = False
        AsteToolStripMenuItem.Visible = False
        PilastriToolStripMenuItem.Visible = False
        SolaiToolStripMenuItem.Visible = False
        VincoliToolStripMenuItem.Visible = False
        NLinkToolStripMenuItem.Visible = False
        ElasticolineareToolStripMenuItem.Visible = False
        AcciaioToolStripMenuItem.Visible = False
        CalcestruzzoToolStripMenuItem.Visible = False
        MuraturaToolStripMenuItem.Visible = False
        PerAstaToolStripMenuItem.Visible = False
        PerSolaioToolStripMenuItem.Visible = False
        DiLineaToolStripMenuItem.Visible = False
        DiAreaToolStripMenuItem.Visible = False
        MaterialiToolStripMenuItem.Visible = False
        SezioniToolStripMenuItem.Visible = False
        CarichiDiLineaToolStripMenuItem.Visible = False
        ToolStripMenuItem1.Visible = False
        ToolStripMenuItem2.Visible = False
    End Sub

    ''' <summary>
    ''' Entry point for the plan editor. Of the hidden items it shows only panels, floors, frames,
    ''' columns, foundations and RCWall. It then runs PostPrepare, which selects the first item and
    ''' fills the list.
    ''' </summary>
    Public Sub PreparePlanEditor(pur As PurposeType, purpose_obj As Object, m As Model, reps As FormatRepositories)
        Prepare(m, reps)
        ' Set here the formats visible for Template / Pan_UILayer
        PannelliToolStripMenuItem.Visible = True
        SolaiToolStripMenuItem.Visible = True
        AsteToolStripMenuItem.Visible = True
        PilastriToolStripMenuItem.Visible = True
        VincoliToolStripMenuItem.Visible = True
        ToolStripMenuItem2.Visible = True
        PostPrepare(pur, purpose_obj, m)
    End Sub
    'richiamato da PreparePlanEditor
    Private Sub PostPrepare(pur As PurposeType, obj_ As Object, m As Model)
        Purpose = pur
        Select Case Purpose
            Case PurposeType.TDB
                utility = obj_
                FormatInput = Nothing
            Case PurposeType.FormatInput
                utility = Nothing
                FormatInput = obj_
        End Select

        model = m
        ' Clears the hovered descriptor, because the list is about to be rebuilt.
        MouseOn = Nothing

        'da qui identifica il primo item abilitato del menu' e lo setta nella barra
        Dim mi_ As New ToolStripMenuItem
        ' Depth-first search over two levels. For example, a first enabled item with no children,
        ' such as panels, is chosen directly. For an enabled parent like Materiali, its first
        ' enabled leaf child is chosen and labelled with both texts. Only Enabled is tested here;
        ' the Visible flags set earlier play no part in the choice.
        For Each ts_ As ToolStripItem In ToolStripDropDownButton1.DropDownItems
            If ts_.GetType Is mi_.GetType Then
                Dim main_item As ToolStripMenuItem = ts_
                If main_item.Enabled Then
                    If main_item.DropDownItems.Count = 0 Then
                        SetItem(main_item)
                        GoTo item_trovato
                    Else
                        For Each ts2_ As ToolStripItem In main_item.DropDownItems
                            If ts2_.GetType Is mi_.GetType Then
                                Dim sub_item As ToolStripMenuItem = ts2_
                                If sub_item.Enabled Then
                                    If sub_item.DropDownItems.Count = 0 Then
                                        SetItem(sub_item, main_item)
                                        GoTo item_trovato
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next
        'se nessuno dei menu' e' abilitato lo comunica
        ThemeManagementUI.ShowMessage.CustomBoxMsgs("FormatContainerControl_noitem", MsgBoxStyle.Exclamation, "3DMacro")
item_trovato:
        ShowOnly()
    End Sub

    ''' <summary>
    ''' Has an effect only in TDB mode, because utility is Nothing for FormatInput.
    ''' </summary>
    Public Sub ShowOnly()
        If utility IsNot Nothing Then
            utility.ShowOnly(CurrentType)
        End If
    End Sub

    ''' <summary>
    ''' An empty title keeps the localized text that InitDictionary gave ToolStripLabel1. The panel
    ''' is stored in SplitPanel and not used again in this class.
    ''' </summary>
    Public Sub SetSize(sp As SplitterPanel, title As String)
        ShowTitle()
        If title <> "" Then
            ToolStripLabel1.Text = title
        End If
        Me.Dock = DockStyle.Fill
        SplitPanel = sp
    End Sub

    Public Sub ShowTitle()
        ToolStrip1.Visible = True
    End Sub

    ''' <summary>
    ''' Rebuilds Panel1 for kind ty. Reinforcement returns before anything is cleared, so the
    ''' previous list stays on screen.
    ''' </summary>
    Public Sub ShowFormats(ty As _3DMCore.formatType)
        If ty = formatType.Reinf Then
            Exit Sub
        End If
        SplitContainer1.Panel2Collapsed = True

        ' cond keeps the enum's zero value except for generic_frame and pilastro. Those two read
        ' the same FrameTemplates collection and are told apart only by the NotColumn or Column
        ' condition.
        Dim cond As PastableFormat.FormatConditionEnum = Nothing
        ClearDescriptors()

        'qui caso per caso legge la proprieta' dell'oggetto che interessa e la passa al constructor

        If ty = formatType.areal_load Then
            For Each f_ As PastableFormat In model.Elements.FloorLoadAreas
                Dim fd_ As New formatDescriptor2(f_, Me, FormatRepositories)
                AddDescriptor(fd_)
            Next
        Else

            Dim reps As PastableFormatCollection = Nothing

            Select Case ty
                Case formatType.points
                    Exit Sub
                Case formatType.panel
                    reps = model.Elements.PanelTemplates
                Case formatType.RCWall
                    reps = model.Elements.RCWallTemplates
                Case formatType.generico
                    ' The generico kind shows a message first and then still lists every frame
                    ' template, since no condition is set.
                    ThemeManagementUI.ShowMessage.ShowMsg(lang3dm.Language.GetFromDictionary("FormatContainerControl", "FormatContainerControl_Msg002"), MsgBoxStyle.OkOnly, "3DMacro", False, False, -1)
                    reps = model.Elements.FrameTemplates
                Case formatType.generic_frame
                    reps = model.Elements.FrameTemplates
                    cond = PastableFormat.FormatConditionEnum.NotColumn
                Case formatType.pilastro
                    reps = model.Elements.FrameTemplates
                    cond = PastableFormat.FormatConditionEnum.Column
                Case formatType.foundation
                    reps = model.Elements.FoundationTemplates
                Case formatType.nlink
                    reps = model.Elements.NLinkTemplates
                Case formatType.floor
                    reps = model.Elements.FloorTemplates
                Case formatType.HLE
                    reps = model.Elements.HLEMaterials
                Case formatType.Steel
                    reps = model.Elements.SteelMaterials
                Case formatType.Concrete
                    reps = model.Elements.ConcreteMaterials
                Case formatType.Masonry
                    reps = model.Elements.MasonryMaterials
                Case formatType.SectionFrame
                    reps = model.Elements.FrameSections
                Case formatType.SectionFloor
                    reps = model.Elements.FloorSections
                Case Else
                    ' Any kind not listed above, including the zero value, raises run-time error
                    ' 200.
                    Error 200
            End Select

            ' Passing False with ty turns model selection of that element kind back on (see
            ' SetSelectionFilter).
            SetSelectionFilter(False, ty)
            Dim i_ As Integer = 0
            ProgressBar1.Minimum = 0
            ProgressBar1.Maximum = reps.Count
            ProgressBar1.Value = 0
            ProgressBar1.Style = ProgressBarStyle.Blocks
            ' The bar appears only for more than 50 formats. For example, 60 templates show it and
            ' step it from 0 to 59, while 50 templates never show it.
            ProgressBar1.Visible = reps.Count > 50

            ' Panel1 is hidden while descriptors are added and shown again at the end, so the list
            ' appears in one go instead of growing one item at a time.
            Panel1.Visible = False
            For Each f_ As PastableFormat In reps
                ' The combo box index is passed along with the text, so the order of the three
                ' items that InitDictionary adds decides the filter mode each one selects.
                If f_.SatisfyCondition(cond) AndAlso f_.SatisfyNameFilter(ToolStripTextBox1.Text, ToolStripComboBox1.SelectedIndex) Then
                    Dim fd2_ As New formatDescriptor2(f_, Me, FormatRepositories)
                    AddDescriptor(fd2_)
                    fd2_.Button1.Enabled = True
                End If
                ProgressBar1.Value = i_
                i_ += 1
            Next
            ProgressBar1.Visible = False
            Panel1.Visible = True
        End If
        ' Turns the filter text red only when a non-empty filter leaves Panel1 with no
        ' descriptors. An empty filter or at least one match keeps it black.
        If Panel1.Controls.Count = 0 And ToolStripTextBox1.Text <> "" Then
            ToolStripTextBox1.ForeColor = Color.Red
        Else
            ToolStripTextBox1.ForeColor = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' active = True turns selection of that element kind off in the model; False turns it back on.
    ''' An OnlyThis equal to the enum's zero value is treated as not given. utility._frm is updated
    ''' only when utility is set.
    ''' </summary>
    Public Sub SetSelectionFilter(active As Boolean, Optional OnlyThis As _3DMCore.formatType = Nothing)
        If utility IsNot Nothing Then
            utility._frm.UpdateSelectFilterStatus(active)
        End If
        ' A zero OnlyThis skips this block, so only utility's filter status changes. Panels and
        ' RCWalls share the plan-line flag, and generic frames switch both beams and ties.
        If OnlyThis <> Nothing Then
            Select Case OnlyThis
                Case formatType.panel, formatType.RCWall
                    model.SelectLineeDiPianta = Not active
                Case formatType.foundation
                    model.SelectFondazioni = Not active
                Case formatType.floor
                    model.SelectSolai = Not active
                Case formatType.generic_frame
                    model.SelectTravi = Not active
                    model.SelectCatene = Not active
                Case formatType.pilastro
                    model.SelectPilastri = Not active
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Disposes the descriptors from last to first, so removing each one does not shift the indexes
    ''' still to be visited. Clear then empties the collection, and Position goes back to 0 for the
    ''' next build.
    ''' </summary>
    Private Sub ClearDescriptors()
        For i_ As Integer = Panel1.Controls.Count - 1 To 0 Step -1
            Panel1.Controls(i_).Dispose()
        Next
        Panel1.Controls.Clear()
        Position = 0
    End Sub

    ''' <summary>
    ''' Stacks the descriptors one under another. For example, three descriptors 30 pixels high get
    ''' Top values of 0, 30 and 60, and Position ends at 90. Each one is stretched to this control's
    ''' client width and anchored left and right so it follows resizing.
    ''' </summary>
    Private Sub AddDescriptor(n As formatDescriptor2)
        Panel1.Controls.Add(n)
        n.Top = Position
        Dim h_ As Integer = n.Height
        Position += n.Height
        n.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        n.Size = New Size(ClientSize.Width, h_)
    End Sub
    'tolto lo stato selezionato su tutti gli item della linguetta
    Public Sub UnselectAll()
        For Each c_ As formatDescriptor2 In Panel1.Controls
            c_.UnSelect()
        Next
    End Sub
    ''' <summary>
    ''' Common path for menu picks and filter changes. The drop-down button's Tag, set by SetItem,
    ''' is the single source for the kind to show.
    ''' </summary>
    Public Sub RefreshFormats()
        Dim ty As formatType = CType(ToolStripDropDownButton1.Tag, formatType)
        CurrentType = ty
        ShowFormats(ty)
    End Sub

    ''' <summary>
    ''' With MouseOn set to Nothing, every descriptor hides its buttons. DoEvents lets the change
    ''' paint before control returns.
    ''' </summary>
    Public Sub UpdateButtons()
        For Each f_ As formatDescriptor2 In Panel1.Controls
            If f_ IsNot MouseOn Then
                f_.HideButtons()
            Else
                f_.ShowButtons()
            End If
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Only TDB mode supports paste mode, and it forwards to utility. FormatInput raises run-time
    ''' error 200.
    ''' </summary>
    Public Sub SetPasteFormatMode(f As formatDescriptor2)
        Select Case Purpose
            Case PurposeType.TDB
                utility.SetPasteFormatMode(f)
            Case PurposeType.FormatInput
                Error 200
        End Select
    End Sub

    ''' <summary>
    ''' Clears the colour criterion on utility's form before telling utility that the container is
    ''' done. It relies on utility being set, as it is in TDB mode.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        utility._frm.ColorCriterion = TDB.ColorCriteria.None
        utility.FormatContainerDisposed()
    End Sub
    'setta la label sulla barra che e' stato selezionato con il dropdownbutton
    Private Sub SetItem(item As ToolStripMenuItem, Optional parentItem As ToolStripMenuItem = Nothing)
        If parentItem Is Nothing Then
            ToolStripDropDownButton1.Image = item.Image
            ToolStripDropDownButton1.Text = item.Text
        Else
            ToolStripDropDownButton1.Image = parentItem.Image
            ToolStripDropDownButton1.Text = parentItem.Text + " " + item.Text
        End If
        ToolStripDropDownButton1.Tag = item.Tag
        RefreshFormats()
    End Sub

    Private Sub PannelliToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PannelliToolStripMenuItem.Click
        SetItem(PannelliToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub AsteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsteToolStripMenuItem.Click
        SetItem(AsteToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub PilastriToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PilastriToolStripMenuItem.Click
        SetItem(PilastriToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub SolaiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SolaiToolStripMenuItem.Click
        SetItem(SolaiToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub VincoliToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VincoliToolStripMenuItem.Click
        SetItem(VincoliToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub NLinkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NLinkToolStripMenuItem.Click
        SetItem(NLinkToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub ElasticolineareToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ElasticolineareToolStripMenuItem.Click
        SetItem(ElasticolineareToolStripMenuItem, MaterialiToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub AcciaioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AcciaioToolStripMenuItem.Click
        SetItem(AcciaioToolStripMenuItem, MaterialiToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub CalcestruzzoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CalcestruzzoToolStripMenuItem.Click
        SetItem(CalcestruzzoToolStripMenuItem, MaterialiToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub MuraturaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MuraturaToolStripMenuItem.Click
        SetItem(MuraturaToolStripMenuItem, MaterialiToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub PerAstaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PerAstaToolStripMenuItem.Click
        SetItem(PerAstaToolStripMenuItem, SezioniToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub PerSolaioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PerSolaioToolStripMenuItem.Click
        SetItem(PerSolaioToolStripMenuItem, SezioniToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub DiLineaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DiLineaToolStripMenuItem.Click
        SetItem(DiLineaToolStripMenuItem, CarichiDiLineaToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub DiAreaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DiAreaToolStripMenuItem.Click
        SetItem(DiAreaToolStripMenuItem, CarichiDiLineaToolStripMenuItem)
        ShowOnly()
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem1.Click
        SetItem(ToolStripMenuItem1)
        ShowOnly()
    End Sub

    ''' <summary>
    ''' RCWall templates open only when a fresh UserInfo, after CheckVersion, reports
    ''' MixedStructuresAddOn. Otherwise a message is shown and the current list and kind stay as
    ''' they were.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        Dim _myUserInfo As New UserInfo
        Call _myUserInfo.CheckVersion
        If _myUserInfo.MixedStructuresAddOn Then
            SetItem(ToolStripMenuItem2)
            ShowOnly()
        Else
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("FormatContainerControl_notdisponibrcwall", MsgBoxStyle.Exclamation, "3DMacro")
        End If
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox1.TextChanged
        RefreshFormats()
    End Sub

    ''' <summary>
    ''' Focus goes back to the filter box so the user can keep typing after changing the mode.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        RefreshFormats()
        ToolStripTextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Texts are localized before the theme is applied to the control. Images and Tags are set
    ''' later, in Prepare.
    ''' </summary>
    Sub New()
        InitializeComponent()
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    ''' <summary>
    ''' Texts come from the "FormatContainerControl" section, keyed by control name. Tooltips and
    ''' the three filter-mode items come from the "cFormatInput" section. The combo box is cleared
    ''' first, so calling this again does not duplicate its items.
    ''' </summary>
    Private Sub InitDictionary()
        AcciaioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "AcciaioToolStripMenuItem", "Text", "Controls")
        AsteToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "AsteToolStripMenuItem", "Text", "Controls")
        CalcestruzzoToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "CalcestruzzoToolStripMenuItem", "Text", "Controls")
        CarichiDiLineaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "CarichiDiLineaToolStripMenuItem", "Text", "Controls")
        DiAreaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "DiAreaToolStripMenuItem", "Text", "Controls")
        DiLineaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "DiLineaToolStripMenuItem", "Text", "Controls")
        ElasticolineareToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ElasticolineareToolStripMenuItem", "Text", "Controls")
        MaterialiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "MaterialiToolStripMenuItem", "Text", "Controls")
        MuraturaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "MuraturaToolStripMenuItem", "Text", "Controls")
        NLinkToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "NLinkToolStripMenuItem", "Text", "Controls")
        PannelliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "PannelliToolStripMenuItem", "Text", "Controls")
        PerAstaToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "PerAstaToolStripMenuItem", "Text", "Controls")
        PerSolaioToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "PerSolaioToolStripMenuItem", "Text", "Controls")
        PilastriToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "PilastriToolStripMenuItem", "Text", "Controls")
        SezioniToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "SezioniToolStripMenuItem", "Text", "Controls")
        SolaiToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "SolaiToolStripMenuItem", "Text", "Controls")
        ToolStrip1.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStrip1", "Text", "Controls")
        ToolStrip2.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStrip2", "Text", "Controls")
        ToolStrip3.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStrip3", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStripButton1", "Text", "Controls")
        ToolStripDropDownButton1.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStripLabel3", "Text", "Controls")
        ToolStripMenuItem1.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStripMenuItem1", "Text", "Controls")
        ToolStripMenuItem2.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "ToolStripMenuItem2", "Text", "Controls")
        VincoliToolStripMenuItem.Text = lang3dm.Language.GetFromDictionary("FormatContainerControl", "VincoliToolStripMenuItem", "Text", "Controls")
        ToolStripDropDownButton1.ToolTipText = lang3dm.Language.GetFromDictionary("cFormatInput", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripTextBox1.ToolTipText = lang3dm.Language.GetFromDictionary("cFormatInput", "ToolStripTextBox1", "TooltipText", "Controls")
        ToolStripComboBox1.Items.Clear()
        ToolStripComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1_Item1", "Text", "Controls"))
        ToolStripComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1_Item2", "Text", "Controls"))
        ToolStripComboBox1.Items.Add(lang3dm.Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1_Item3", "Text", "Controls"))
        ToolStripComboBox1.ToolTipText = lang3dm.Language.GetFromDictionary("cFormatInput", "ToolStripComboBox1", "TooltipText", "Controls")
    End Sub
End Class
