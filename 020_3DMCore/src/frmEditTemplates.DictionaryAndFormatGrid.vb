' Localizes the template editor's captions, prepares the form for one kind of template, and fills
' and edits the grid that lists the templates (formats). PostPrepare stores the model and applies
' theme icons. It then resets the form's state and hands preparation to the repository that
' matches CaseToPrepare, and finally selects the first enabled entry of the starting drop-down
' through SetMenu. ShowFormats rebuilds DataGridView2 from Formats, one row per format, with each
' row's Tag holding the format object. DataGridView2_CellValueChanged turns a name typed on the
' new-entry row into a format through CreateNewFormat, or renames the format behind an existing
' row. The shared Suspend* flags let the grid handlers ignore events raised while the code itself
' changes cells, rows or selection.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Runtime.ExceptionServices
Imports System.Security
Imports System.Windows.Forms
Imports lang3dm
Imports ThemeManagementUI

Partial Public Class frmEditTemplates
    Inherits ThemeManagementUI.FormBase


    ''' <summary>
    ''' Looks up each caption or tooltip in the language dictionary by form name, control name,
    ''' property name and the "Controls" section, and assigns it to the control. Call it after
    ''' FiberType holds its final value, because the fiber menu caption depends on it.
    ''' </summary>
    Public Sub InitDictionary()


        AccioToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "AccioToolStripMenuItem", "Text", "Controls")
        AssegnaIColoriAutomaticamenteToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "AssegnaIColoriAutomaticamenteToolStripMenuItem", "Text", "Controls")
        AsteToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "AsteToolStripMenuItem", "Text", "Controls")
        CalcestruzzoToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "CalcestruzzoToolStripMenuItem", "Text", "Controls")
        DataGridViewTextBoxColumn1.HeaderText = Language.GetFromDictionary("frmEditTemplates", "DataGridViewTextBoxColumn1", "Text", "Controls")
        ' Unlike the other entries, the control key here includes ".HeaderText", so the dictionary
        ' entry must use that exact key.
        Colore.HeaderText = Language.GetFromDictionary("frmEditTemplates", "Colore.HeaderText", "Text", "Controls")

        ElasticolineareToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "ElasticolineareToolStripMenuItem", "Text", "Controls")
        FRPToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "FRPToolStripMenuItem", "Text", "Controls")
        GestisciIColoriAutomaticamenteToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "GestisciIColoriAutomaticamenteToolStripMenuItem", "Text", "Controls")
        ImpostaDaToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "ImpostaDaToolStripMenuItem", "Text", "Controls")
        MomentoRotazioneElasticoToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "MomentoRotazioneElasticoToolStripMenuItem", "Text", "Controls")
        MomentoRotazioneElastoplasticheToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "MomentoRotazioneElastoplasticheToolStripMenuItem", "Text", "Controls")
        MuraturaToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "MuraturaToolStripMenuItem", "Text", "Controls")
        NastriCAMToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "NastriCAMToolStripMenuItem", "Text", "Controls")
        NLinksToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "NLinksToolStripMenuItem", "Text", "Controls")
        PannelliToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "PannelliToolStripMenuItem", "Text", "Controls")
        PerAstaToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "PerAstaToolStripMenuItem", "Text", "Controls")
        ' Only the FRP caption comes from a control key. SteelMasonry uses a message key, and
        ' Armox gets a fixed literal that is never translated. Any other FiberType value leaves
        ' the designer's caption in place.
        Select Case FiberType
            Case FiberTypeEnum.FRP
                RinforziAFibreToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "RinforziAFibreToolStripMenuItem", "Text", "Controls")
            Case FiberTypeEnum.SteelMasonry
                RinforziAFibreToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg042_b")
            Case FiberTypeEnum.Armox
                RinforziAFibreToolStripMenuItem.Text = "Armox"
        End Select

        SettiInCAToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "SettiInCAToolStripMenuItem", "Text", "Controls")
        SolaioToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "SolaioToolStripMenuItem", "Text", "Controls")
        SpinteDelleTerreToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "SpinteDelleTerreToolStripMenuItem", "Text", "Controls")

        ' The key "this" holds the form's own title.
        Text = Language.GetFromDictionary("frmEditTemplates", "this", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton1", "Text", "Controls")
        ToolStripButton11.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton11", "Text", "Controls")
        ToolStripButton12.ToolTipText = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton12", "ToolTipText", "Controls")
        ToolStripButton13.ToolTipText = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton13", "ToolTipText", "Controls")
        ToolStripButton14.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton14", "Text", "Controls")
        ToolStripButton2.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton2", "Text", "Controls")
        ToolStripButton3.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton3", "Text", "Controls")
        ToolStripButton4.ToolTipText = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton4", "ToolTipText", "Controls")
        ToolStripButton5.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton5", "Text", "Controls")
        ToolStripButton6.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton6", "Text", "Controls")
        ToolStripButton6.ToolTipText = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton6", "ToolTipText", "Controls")
        ToolStripButton7.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton7", "Text", "Controls")
        ToolStripButton8.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton8", "Text", "Controls")
        ToolStripButton9.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripButton9", "Text", "Controls")
        ToolStripDropDownButton1.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton1", "Text", "Controls")
        ToolStripDropDownButton10.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton10", "Text", "Controls")
        ToolStripDropDownButton2.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton2", "Text", "Controls")
        ToolStripDropDownButton3.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton3", "Text", "Controls")
        ToolStripDropDownButton4.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton4", "Text", "Controls")
        ToolStripDropDownButton5.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton5", "Text", "Controls")
        ToolStripDropDownButton7.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton7", "Text", "Controls")
        ToolStripDropDownButton8.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton8", "Text", "Controls")
        ToolStripDropDownButton9.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripDropDownButton9", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel5.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripLabel5", "Text", "Controls")
        ToolStripLabel6.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripLabel6", "Text", "Controls")
        ToolStripLabel7.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripLabel7", "Text", "Controls")
        ToolStripLabel8.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripLabel8", "Text", "Controls")
        ToolStripMenuItem1.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripMenuItem1", "Text", "Controls")
        ToolStripMenuItem2.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripMenuItem2", "Text", "Controls")
        ToolStripMenuItem3.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripMenuItem3", "Text", "Controls")
        ToolStripMenuItem4.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripMenuItem4", "Text", "Controls")
        ToolStripMenuItem8.Text = Language.GetFromDictionary("frmEditTemplates", "ToolStripMenuItem8", "Text", "Controls")
        ToolStripTextBox1.ToolTipText = Language.GetFromDictionary("frmEditTemplates", "ToolStripTextBox1", "ToolTipText", "Controls")
        VincoliToolStripMenuItem.Text = Language.GetFromDictionary("frmEditTemplates", "VincoliToolStripMenuItem", "Text", "Controls")


    End Sub

    ''' <summary>
    ''' Returns True unless RepSections.Prepare fails. In that case it returns False straight away,
    ''' which skips the grid setup, the flag resets, the initial selection and the Modified reset
    ''' below. The other repositories' Prepare calls are not checked. The FiberType parameter
    ''' shadows the class member of the same name, so it reaches only the fiber repository and does
    ''' not change what InitDictionary reads.
    ''' </summary>
    Private Function PostPrepare(ByVal m As Model, ByVal InitialSelection As ToolStripDropDownButton, ByVal CaseToPrepare As frmDetailsOnElementTemplates.CaseToPrepareType, Optional ByVal FiberType As FiberTypeEnum = FiberTypeEnum.FRP) As Boolean

        Dim ThemeForm As Control
        Dim NodeSelection As Integer
        Dim CurrentTheme As Theme


        ' Stored first because the regulation label and every repository Prepare call below read
        ' the model field.
        model = m

        ' Icons are swapped only when a custom theme is active; otherwise the designer images
        ' stay. Setting ImageTransparentColor to Nothing gives Color.Empty. This stops the
        ' designer's transparent key colour from punching holes in the theme icon that replaces
        ' the original image.
        If ColorManagement.ApplyCustomTheme Then
            ThemeForm = Me
            ColorManagement.ApplyThemeToControl(ThemeForm, False, False)
            CurrentTheme = ColorManagement.Theme
            Me.ElasticolineareToolStripMenuItem.ImageTransparentColor = Nothing
            Me.ElasticolineareToolStripMenuItem.Image = CurrentTheme.Theme_HLE_Material_Icon
            Me.AccioToolStripMenuItem.ImageTransparentColor = Nothing
            Me.AccioToolStripMenuItem.Image = CurrentTheme.Theme_Steel_rc_Icon
            Me.CalcestruzzoToolStripMenuItem.ImageTransparentColor = Nothing
            Me.CalcestruzzoToolStripMenuItem.Image = CurrentTheme.Theme_Concrete_Icon
            Me.MuraturaToolStripMenuItem.ImageTransparentColor = Nothing
            Me.MuraturaToolStripMenuItem.Image = CurrentTheme.Theme_Materials_Icon
            Me.PerAstaToolStripMenuItem.ImageTransparentColor = Nothing
            Me.PerAstaToolStripMenuItem.Image = CurrentTheme.Theme_Sections_Icon
            Me.ToolStripDropDownButton8.ImageTransparentColor = Nothing
            Me.ToolStripDropDownButton8.Image = CurrentTheme.Theme_SectionsFloor_Icon
            Me.PannelliToolStripMenuItem.ImageTransparentColor = Nothing
            Me.PannelliToolStripMenuItem.Image = CurrentTheme.Theme_Region_Icon
            Me.SettiInCAToolStripMenuItem.ImageTransparentColor = Nothing
            Me.SettiInCAToolStripMenuItem.Image = CurrentTheme.Theme_RCWall_Icon
            Me.AsteToolStripMenuItem.ImageTransparentColor = Nothing
            Me.AsteToolStripMenuItem.Image = CurrentTheme.Theme_Frame_Icon
            Me.SolaioToolStripMenuItem.ImageTransparentColor = Nothing
            Me.SolaioToolStripMenuItem.Image = CurrentTheme.Theme_DrawFloors_Icon
            Me.VincoliToolStripMenuItem.ImageTransparentColor = Nothing
            Me.VincoliToolStripMenuItem.Image = CurrentTheme.Theme_Fondazioni_Icon
            Me.NLinksToolStripMenuItem.ImageTransparentColor = Nothing
            Me.NLinksToolStripMenuItem.Image = CurrentTheme.Theme_NLink_Icon
            Me.NastriCAMToolStripMenuItem.ImageTransparentColor = Nothing
            Me.NastriCAMToolStripMenuItem.Image = CurrentTheme.Theme_Cam_Icon
            Me.ToolStripMenuItem3.ImageTransparentColor = Nothing
            Me.ToolStripMenuItem3.Image = CurrentTheme.Theme_FU_Linear_Icon
            Me.ToolStripMenuItem4.ImageTransparentColor = Nothing
            Me.ToolStripMenuItem4.Image = CurrentTheme.theme_FU_NNLineare_Icon
            Me.MomentoRotazioneElasticoToolStripMenuItem.ImageTransparentColor = Nothing
            Me.MomentoRotazioneElasticoToolStripMenuItem.Image = CurrentTheme.Theme_MR_Linear_Icon
            Me.MomentoRotazioneElastoplasticheToolStripMenuItem.ImageTransparentColor = Nothing
            Me.MomentoRotazioneElastoplasticheToolStripMenuItem.Image = CurrentTheme.Theme_MR_ElastoPlastic_Icon
            Me.ToolStripLabel7.ImageTransparentColor = Nothing
            Me.ToolStripLabel7.Image = CurrentTheme.img19_Icon_16
            Me.ToolStripLabel5.ImageTransparentColor = Nothing
            Me.ToolStripLabel5.Image = CurrentTheme.Binocolo_Icon_16
            Me.ToolStripButton8.ImageTransparentColor = Nothing
            Me.ToolStripButton8.Image = CurrentTheme.Close_Icon_16
            Me.ToolStripButton6.ImageTransparentColor = Nothing
            Me.ToolStripButton6.Image = CurrentTheme.Accept_Icon_16
            Me.AssegnaIColoriAutomaticamenteToolStripMenuItem.ImageTransparentColor = Nothing
            Me.AssegnaIColoriAutomaticamenteToolStripMenuItem.Image = CurrentTheme.Bacchetta_icon
            Me.ToolStripLabel2.ImageTransparentColor = Nothing
            Me.ToolStripLabel2.Image = CurrentTheme.FillColor_Icon
            Me.ToolStripButton5.ImageTransparentColor = Nothing
            Me.ToolStripButton5.Image = CurrentTheme.FillColor_Icon
            Me.ToolStripButton9.ImageTransparentColor = Nothing
            Me.ToolStripButton9.Image = CurrentTheme.Delete_Icon
            Me.ToolStripButton11.ImageTransparentColor = Nothing
            Me.ToolStripButton11.Image = CurrentTheme.Copy_Icon
            Me.ToolStripDropDownButton7.ImageTransparentColor = Nothing
            Me.ToolStripDropDownButton7.Image = CurrentTheme.ImpostaDa_Icon
            Me.ToolStripButton3.ImageTransparentColor = Nothing
            Me.ToolStripButton3.Image = CurrentTheme.Help_Icon_16
            Me.ToolStripButton2.ImageTransparentColor = Nothing
            Me.ToolStripButton2.Image = CurrentTheme.ArrowLeft_Icon
            Me.ToolStripButton7.ImageTransparentColor = Nothing
            Me.ToolStripButton7.Image = CurrentTheme.ArrowRight_Icon
            Me.ToolStripLabel6.ImageTransparentColor = Nothing
            Me.ToolStripLabel6.Image = CurrentTheme.ID_Icon
            Me.ToolStripButton12.ImageTransparentColor = Nothing
            Me.ToolStripButton12.Image = CurrentTheme.Filter_Icon
            Me.ToolStripButton13.ImageTransparentColor = Nothing
            Me.ToolStripButton13.Image = CurrentTheme.FilterClear_Icon
            Me.btnImportCSV.ImageTransparentColor = Nothing
            Me.btnImportCSV.Image = CurrentTheme.CSV_import_Icon
            Me.btnExportCSV.ImageTransparentColor = Nothing
            Me.btnExportCSV.Image = CurrentTheme.CSV_export_Icon

            ' The window buttons and Grid get theme images without a reset of their transparent
            ' colour.
            Me.MinimizeButton.Image = CurrentTheme.Minimize_Icon_16
            Me.MaximizeButton.Image = CurrentTheme.Maximize_Icon_16
            Me.CloseButton.Image = CurrentTheme.Close_Icon_16
            Me.Grid.Image = CurrentTheme.Scale_Icon_16
            Me.ToolStripLabel1.ImageTransparentColor = Nothing
            Me.ToolStripLabel1.Image = CurrentTheme.Code_Icon_16


            Me.ToolStripMenuItem2.ImageTransparentColor = Nothing
            Me.ToolStripMenuItem2.Image = CurrentTheme.Sol_Icon_16
            Me.ToolStripButton1.ImageTransparentColor = Nothing
            Me.ToolStripButton1.Image = CurrentTheme.ImportaSezione
            Me.ToolStripButton14.ImageTransparentColor = Nothing
            Me.ToolStripButton14.Image = CurrentTheme.ImportaMuratura
        End If


        ToolStrip3.Visible = True
        ' Requires model.CurrentRegulation to select a valid entry in RegulationCollection; the
        ' label shows that regulation's name.
        ToolStripLabel4.Text = model.Regulations.RegulationCollection(model.CurrentRegulation).GetName()
        ' Cleared before dispatch, so each repository below receives Nothing as its current format
        ' and starts with no format selected.
        CurrentFormat = Nothing
        DetailsPanel = Nothing
        '=======================================================================
        NewFormat = False
        ' Automatic tooltips are turned off and the text blanked, so these buttons show no tooltip
        ' at all.
        ToolStripButton8.AutoToolTip = False
        ToolStripButton8.ToolTipText = ""
        ToolStripButton6.AutoToolTip = False
        ToolStripButton6.ToolTipText = ""
        PostPrepare = True


        ' Each case takes the shared repository for that kind from FormatRepositories and keeps it
        ' in a form field. It gives the repository the current format and calls its Prepare with
        ' the model and this form. MaterialsMasonry and MaterialsOthers share RepMaterials. Every
        ' case not listed goes to the general Repository, which also receives FormatRepositories.
        Select Case CaseToPrepare
            Case frmDetailsOnElementTemplates.CaseToPrepareType.Sections
                RepSections = FormatRepositories.RepSections
                RepSections.CurrentFormat = CurrentFormat
                If Not RepSections.Prepare(model, CaseToPrepare, Me) Then Return False
            Case frmDetailsOnElementTemplates.CaseToPrepareType.CAM
                RepCAM = FormatRepositories.RepCAM
                RepCAM.CurrentFormat = CurrentFormat
                RepCAM.Prepare(model, CaseToPrepare, Me)
            Case frmDetailsOnElementTemplates.CaseToPrepareType.Fiber
                RepFiber = FormatRepositories.RepFiber
                RepFiber.CurrentFormat = CurrentFormat
                ' Only the fiber repository receives the FiberType, which defaults to FRP when the
                ' caller omits it.
                RepFiber.Prepare(model, CaseToPrepare, Me, FiberType)
            Case frmDetailsOnElementTemplates.CaseToPrepareType.MaterialsMasonry, frmDetailsOnElementTemplates.CaseToPrepareType.MaterialsOthers
                RepMaterials = FormatRepositories.RepMaterials
                RepMaterials.CurrentFormat = CurrentFormat
                RepMaterials.Prepare(model, CaseToPrepare, Me)
            Case frmDetailsOnElementTemplates.CaseToPrepareType.TerrainThrust
                RepTerrainThrust = FormatRepositories.RepTerreinThrust
                RepTerrainThrust.CurrentFormat = CurrentFormat
                RepTerrainThrust.Prepare(model, Me)

            Case frmDetailsOnElementTemplates.CaseToPrepareType.ThirdParty
                ' Third-party templates set up their own panel and set no repository field here.
                Call PrepareThirdPartyPanel()

            ' SectionsFRP deliberately prepares nothing and falls through to the common grid
            ' setup.
            Case frmDetailsOnElementTemplates.CaseToPrepareType.SectionsFRP
            Case Else
                Repository = FormatRepositories.Repository
                Repository.CurrentFormat = CurrentFormat

                Repository.Prepare(model, FormatRepositories, CaseToPrepare, Me)
        End Select

        ' Column 0 holds the name and column 1 the colour swatch. Both are unsortable, so rows
        ' stay in the order ShowFormats adds them. The name column takes the spare width and the
        ' colour column is only as wide as its header.
        DataGridView2.Columns.Item(0).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView2.Columns.Item(1).SortMode = DataGridViewColumnSortMode.NotSortable
        DataGridView2.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        DataGridView2.Columns.Item(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        DataGridView2.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ToolStripTextBox2.AutoSize = True

        ' The suppression flags are cleared only after the repository is prepared, so from here on
        ' the grid and detail handlers react normally.
        SuspendRowsRemovedEvents = False
        SuspendFormatCellEdit = False
        SuspendDetailsNameEvent = False
        SuspendFormatChanged = False
        SuspendSelectionChanged = False

        ' Picks the first enabled item of the starting drop-down. For example, with items
        ' disabled, disabled and enabled, NodeSelection ends at 2. At least one item must be
        ' enabled, or the loop indexes past the end of DropDownItems.
        If InitialSelection IsNot Nothing Then

            NodeSelection = 0
            Do While Not InitialSelection.DropDownItems.Item(NodeSelection).Enabled
                NodeSelection = NodeSelection + 1
            Loop
            ' SuspendSetNeedUpdate is raised only around the SetMenu call and lowered right after,
            ' and only when a sections repository has been set.
            If RepSections IsNot Nothing Then RepSections.SuspendSetNeedUpdate = True
            SetMenu(InitialSelection, InitialSelection.DropDownItems.Item(NodeSelection), 0)
            If RepSections IsNot Nothing Then RepSections.SuspendSetNeedUpdate = False
        End If

        UserCancel = True

        UpdateColorControls()
        UpdateBlockLevelControls()


        WaitLabel.Visible = False
        WaitProgress.Visible = False


        ' Reset last, so any Modified flag set by the setup calls above (SetMenu and the colour
        ' and block-level updates) does not count as a user change.
        Modified = False



    End Function

    ''' <summary>
    ''' With OnlyOne given, the grid shows just that format and ignores the filter. Otherwise it
    ''' shows each format whose name passes the ToolStripTextBox1 filter, plus the current format
    ''' even when the filter would hide it. The row index j counts only the rows added, and each
    ''' row's Tag links back to its format object.
    ''' </summary>
    Public Sub ShowFormats(Optional ByVal OnlyOne As PastableFormat = Nothing)

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim nformats As Integer
        Dim oldformat As PastableFormat

        ' SuspendRowsRemovedEvents also makes DataGridView2_SelectionChanged return early, so
        ' clearing the rows does not trigger a selection update.
        SuspendRowsRemovedEvents = True
        DataGridView2.Rows.Clear()
        SuspendRowsRemovedEvents = False

        ' When Formats is Nothing, the grid stays empty after the warning and the details and
        ' cell-edit flags are left untouched.
        If Formats Is Nothing Then
            ShowMessage.CustomBoxMsgs("frmEditTemplates_noobject", MsgBoxStyle.Exclamation, "3DMacro")

            Exit Sub
        End If

        ' Captured before the loop so the current format keeps its row even when the filter does
        ' not match its name.
        oldformat = CurrentFormat

        ' Writing the name cells below raises CellValueChanged. With SuspendFormatCellEdit set,
        ' that handler returns at once instead of treating the writes as user renames.
        SuspendDetailsNameEvent = True
        SuspendFormatCellEdit = True
        nformats = Formats.Count
        j = 0

        If OnlyOne Is Nothing Then
            For i = 0 To nformats - 1
                ' Or evaluates both sides. The second test compares object references with Is, not
                ' names.
                If Formats.PastableFormatCollection(i).SatisfyNameFilter(ToolStripTextBox1.Text, PastableFormat.FilterOnEnum.OnlyName) Or oldformat Is Formats.PastableFormatCollection(i) Then
                    DataGridView2.Rows.Add()
                    DataGridView2.Item(0, j).Value = Formats.PastableFormatCollection(i).Name
                    DataGridView2.Rows.Item(j).Tag = Formats.PastableFormatCollection(i)
                    DataGridView2.Item(0, j).ReadOnly = False
                    DataGridView2.Item(0, j).ToolTipText = ""
                    DataGridView2.Item(1, j).Style.BackColor = Formats.PastableFormatCollection(i).my_color
                    ' The selection colour is set to the same colour as the background, so a
                    ' selected row still shows its colour swatch.
                    DataGridView2.Item(1, j).Style.SelectionBackColor = Formats.PastableFormatCollection(i).my_color
                    DataGridView2.Item(1, j).ReadOnly = True

                    j = j + 1
                End If
            Next
        Else
            DataGridView2.Rows.Add()
            DataGridView2.Item(0, j).Value = OnlyOne.Name
            DataGridView2.Rows.Item(j).Tag = OnlyOne
            DataGridView2.Item(0, j).ReadOnly = False
            DataGridView2.Item(0, j).ToolTipText = ""
            DataGridView2.Item(1, j).Style.BackColor = OnlyOne.my_color
            DataGridView2.Item(1, j).Style.SelectionBackColor = OnlyOne.my_color
            DataGridView2.Item(1, j).ReadOnly = True

            j = j + 1
        End If

        ' After the loop, j equals the number of rows added. An extra row exists only when the
        ' grid supplies its new-entry row. For example, with 5 formats of which 2 are shown,
        ' RowCount is 3 and row 2 becomes the blank white entry row with the hint tooltip.
        If j < DataGridView2.RowCount Then
            DataGridView2.Item(0, j).ReadOnly = False
            DataGridView2.Item(1, j).ReadOnly = True
            DataGridView2.Item(1, j).Style.BackColor = Color.White
            DataGridView2.Item(0, j).ToolTipText = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg045")

        End If

        SuspendDetailsNameEvent = False
        SuspendFormatCellEdit = False

    End Sub


    ''' <summary>
    ''' Rebuilds the whole grid through ShowFormats without a single-format restriction, so the name
    ''' filter and the current-format rule both apply.
    ''' </summary>
    Public Sub RefreshFormats()

        Dim oldr As Integer
        Dim oldc As Integer
        Dim cell As DataGridViewCell

        cell = DataGridView2.CurrentCell
        If cell IsNot Nothing Then
            oldr = cell.RowIndex
            oldc = cell.ColumnIndex
        End If

        ShowFormats()
    End Sub

    ''' <summary>
    ''' Ignores changes while SuspendFormatCellEdit is set and changes on the header row (index -1),
    ''' and handles only the name column. CStr of an empty cell gives "", so an untouched cell
    ''' counts as a blank name.
    ''' </summary>
    Private Sub DataGridView2_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellValueChanged

        Dim actrow As Integer
        Dim actcol As Integer
        Dim str As String
        Dim olderror As Boolean
        Dim createdFormat As PastableFormat

        If SuspendFormatCellEdit Then Exit Sub

        actrow = e.RowIndex
        actcol = e.ColumnIndex

        If actrow < 0 Then
            Exit Sub
        End If

        str = Trim(CStr(DataGridView2.Item(actcol, actrow).Value))

        If actcol = 0 Then 'Name column
            ' A blank name on the new row goes to the Else below, which writes the default name
            ' and so creates the template under that name.
            If NewFormat And str <> "" Then
                ' CreateNewFormat adds the format to Formats and sets CurrentFormat. olderror
                ' keeps the NewFormat value, True on this path, for ShowDetails. createdFormat is
                ' saved so CurrentFormat can be put back after the grid rebuild, because selection
                ' events raised while rows are added may change it.
                CurrentFormat = CreateNewFormat(str) : olderror = NewFormat : createdFormat = CurrentFormat
                ' Because the new format is now CurrentFormat, ShowFormats keeps its row even if
                ' the filter text does not match the new name.
                NewFormat = False : ShowFormats() : CurrentFormat = createdFormat

                ' Only the first repository field that is set gets the new format, checked in the
                ' order Repository, RepSections, RepCAM, RepFiber, RepMaterials. RepTerrainThrust
                ' is not part of this chain.
                If Repository IsNot Nothing Then
                    Repository.CurrentFormat = CurrentFormat
                ElseIf RepSections IsNot Nothing Then
                    RepSections.CurrentFormat = CurrentFormat
                ElseIf RepCAM IsNot Nothing Then
                    RepCAM.CurrentFormat = CurrentFormat
                ElseIf RepFiber IsNot Nothing Then
                    RepFiber.CurrentFormat = CurrentFormat

                ElseIf RepMaterials IsNot Nothing Then
                    RepMaterials.CurrentFormat = CurrentFormat
                End If

                ' The selection moves back to the edited cell with SelectionChanged suppressed, so
                ' GridSelectionChanged does not run for this move. BeginEdit(False) then reopens
                ' the name cell without selecting its text.
                SuspendSelectionChanged = True
                DataGridView2.CurrentCell = DataGridView2.Item(actcol, actrow)
                SuspendSelectionChanged = False
                ShowDetails(olderror)
                DataGridView2.BeginEdit(False)

            Else
                If str <> "" Then
                    ' Renames the format held in the row's Tag. The details name box is updated
                    ' with its change event suppressed, so the box does not write the name back
                    ' again.
                    CType(DataGridView2.Rows.Item(actrow).Tag, PastableFormat).Name = str
                    SuspendDetailsNameEvent = True
                    ToolStripTextBox2.Text = str
                    SuspendDetailsNameEvent = False
                Else
                    ' Writing the default name into Value raises this handler again, this time
                    ' with a non-blank name. That nested call takes the create or rename path
                    ' above before this line goes on. BeginEdit(True) reopens the cell with the
                    ' default text selected so the user can type over it.
                    DataGridView2.EndEdit() : str = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg046") : DataGridView2.Item(actcol, actrow).Value = str : DataGridView2.BeginEdit(True) : CType(DataGridView2.Rows.Item(actrow).Tag, PastableFormat).Name = str
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Chooses the concrete template class from GetCurrentFormatType and builds it with the given
    ''' name and the model. It then appends the template to Formats, sets the CurrentFormat field as
    ''' a side effect and returns the template. A type that matches no case leaves CurrentFormat as
    ''' it was, and that object is what gets added and returned.
    ''' </summary>
    Public Function CreateNewFormat(ByVal Str As String) As PastableFormat


        Select Case GetCurrentFormatType()
            Case formatType.MasonryPanel
                CurrentFormat = New MasonryWallTemplate(Str, model, "", "", 0, False, False, False)
            Case formatType.RCWall
                CurrentFormat = New RCWallTemplate(Str, model, "", "")
            Case formatType.Frame
                CurrentFormat = New FrameTemplate(Str, model, "", "", False)
            Case formatType.Foundation
                CurrentFormat = New FoundationTemplate(Str, model, "", "", False, FoundationTemplate.FoundationShapeEnum.Line)
            Case formatType.NLink

                CurrentFormat = New NLinkTemplate(Str, model, "", "")
            Case formatType.MasonryMaterial
                CurrentFormat = New MasonryMaterial(Str, model, False)
            Case formatType.HLEMaterial
                CurrentFormat = New HLEMaterial(Str, model, "", "")
            Case formatType.SteelMaterial
                ' Steel and concrete materials also receive the model's current regulation, so
                ' CurrentRegulation must be valid here as well.
                CurrentFormat = New SteelMaterial(Str, model, model.Regulations.RegulationCollection(model.CurrentRegulation), "", "", SteelMaterial.SteelPurpose.ReinforcedConcrete)
            Case formatType.ConcreteMaterial
                CurrentFormat = New ConcreteMaterial(Str, model, model.Regulations.RegulationCollection(model.CurrentRegulation), "", "")
            Case formatType.FrameSection
                ' The third argument is the string form of False, "False", not a Boolean.
                CurrentFormat = New Section(Str, model, CStr(False), "", False)
            Case formatType.FloorSection
                CurrentFormat = New FloorSection(Str, model, CStr(False), "")
            Case formatType.Floor
                CurrentFormat = New FloorTemplate(Str, model, "", "")
            Case formatType.FULinear
                CurrentFormat = New FULinear(Str, model, False, "", "")
            Case formatType.FUElastoPlastic
                CurrentFormat = New FUElastoPlastic(Str, model, False, "", "")
            Case formatType.MRLinear
                ' The moment-rotation kinds reuse the FULinear and FUElastoPlastic classes, and
                ' the True flag sets them apart from the plain FU kinds.
                CurrentFormat = New FULinear(Str, model, True, "", "")
            Case formatType.MRElastoPlastic
                CurrentFormat = New FUElastoPlastic(Str, model, True, "", "")
            Case formatType.GroundMotions
                ' GroundMotion takes the model first and the name second, unlike the other
                ' constructors.
                CurrentFormat = New GroundMotion(model, Str)
            Case formatType.CAMStripes
                CurrentFormat = New CAMStripesTemplate(Str, model, "", "", False)
            Case formatType.FiberReinforce
                ' The fibre reinforcement, masonry steel and Armox kinds all build a
                ' FibersTemplate and differ only in ReinforceTypeEnum.
                CurrentFormat = New FibersTemplate(Str, model, "", "", False, FibersTemplate.ReinforceTypeEnum.Drape)
            Case formatType.MasonrySteel
                CurrentFormat = New FibersTemplate(Str, model, "", "", False, FibersTemplate.ReinforceTypeEnum.MuraturaArmata)
            Case formatType.Armox
                CurrentFormat = New FibersTemplate(Str, model, "", "", False, FibersTemplate.ReinforceTypeEnum.Armox)
            Case formatType.TerrainThrust
                CurrentFormat = New TerrainThrustTemplate(Str, model, "", "")
            Case formatType.ThirdParty
                CurrentFormat = CreateThirdPartyTemplate(Str, model)
        End Select

        ' The template is added to the collection here, so callers such as the cell-edit handler
        ' must not add it again.
        Formats.Add(CurrentFormat)

        Return CurrentFormat

    End Function

    ''' <summary>
    ''' The two import buttons stay disabled while a grid cell is being edited and are enabled again
    ''' in CellEndEdit, so no import can start in the middle of an edit.
    ''' </summary>
    Private Sub DataGridView2_CellBeginEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridView2.CellBeginEdit

        ToolStripButton1.Enabled = False
        ToolStripButton14.Enabled = False
    End Sub

    Private Sub DataGridView2_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellEndEdit

        ToolStripButton1.Enabled = True
        ToolStripButton14.Enabled = True
    End Sub

    ''' <summary>
    ''' Forwards to GridSelectionChanged, except while the cell-edit handler moves the selection
    ''' itself or while ShowFormats clears the rows.
    ''' </summary>
    Private Sub DataGridView2_SelectionChanged(sender As Object, e As EventArgs) Handles DataGridView2.SelectionChanged

        If SuspendSelectionChanged Then Exit Sub
        If SuspendRowsRemovedEvents Then Exit Sub
        GridSelectionChanged()
    End Sub
End Class
