' Configures one shared template editor form for a single kind of template: frame materials,
' masonry materials, sections, terrain thrusts, floor sections, FU laws, functions, CAM, fibre
' reinforcements or third-party items. Each Prepare method stores the format repositories and UI
' settings, shows only the drop-down button for its kind, sets Purpose, and calls prepare_tags to
' attach a formatType to every menu item and then InitDictionary. It then sets the localized
' captions, shows or hides the menu items, and calls PostPrepare with the visible button and a
' matching CaseToPrepareType. Last, it sets UserCancel to True, hides the wait indicators and
' clears Modified, so the form opens with no pending edits.
Partial Public Class frmEditTemplates
    Inherits ThemeManagementUI.FormBase

    'forms of the list component


    'for third party items

    'to set the user press a "Cancel" button

    Public Sub PrepareMaterialsFrame(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings)
        ' Entry point for frame materials. It shows ToolStripDropDownButton2, the same button
        ' PrepareMaterialsMasonry uses; the two differ in which material menu items they expose.
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        ' Every Prepare method hides the left tool panel, and each one shows exactly one of the
        ' drop-down buttons listed below.
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = True
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = False
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False
        Me.ToolStripButton1.Visible = False
        Me.ToolStripButton14.Visible = False


        ' The three captions come from the language dictionary under the frmEditTemplates section,
        ' so their text follows the current language.
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg005")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg006")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg007")
        ' Purpose is set here, before prepare_tags. Some other Prepare methods set it after
        ' prepare_tags.
        Me.Purpose = PurposeType.FrameMaterials

        'prepare tags
        prepare_tags()
        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg008")
        ' Exposes only the linear-elastic, steel and concrete material items, which prepare_tags
        ' tags HLEMaterial, SteelMaterial and ConcreteMaterial. The masonry item is both hidden
        ' and disabled, because PrepareMaterialsMasonry owns it.
        Me.ElasticolineareToolStripMenuItem.Visible = True
        Me.AccioToolStripMenuItem.Visible = True
        Me.CalcestruzzoToolStripMenuItem.Visible = True
        Me.MuraturaToolStripMenuItem.Visible = False
        Me.ElasticolineareToolStripMenuItem.Enabled = True
        Me.AccioToolStripMenuItem.Enabled = True
        Me.CalcestruzzoToolStripMenuItem.Enabled = True
        Me.MuraturaToolStripMenuItem.Enabled = False

        ' Passes MaterialsOthers as the case and FRP as the fibre type. FRP is the value every
        ' non-fibre Prepare method passes.
        PostPrepare(m, Me.ToolStripDropDownButton2, frmDetailsOnElementTemplates.CaseToPrepareType.MaterialsOthers, FiberTypeEnum.FRP)

        ' prepare_tags already set UserCancel and Modified. They are set again after PostPrepare
        ' so that the final state holds whatever that call did.
        UserCancel = True
        Me.ToolStrip3.Visible = True

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        Modified = False
    End Sub

    ''' <summary>
    ''' Entry point for masonry materials. It shows the same drop-down button as frame materials,
    ''' but with the opposite set of material menu items.
    ''' </summary>
    Public Sub PrepareMaterialsMasonry(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings)
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripDropDownButton2.Visible = True
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = False
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False

        Me.Purpose = PurposeType.MasonryMaterials

        prepare_tags()
        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg009")
        ' Among the Prepare methods here, only this one makes ToolStripButton14 visible. The
        ' others hide it or leave it untouched.
        Me.ToolStripButton14.Visible = True
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg010")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg011")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg012")

        ' This is the mirror image of the frame-material setup: only the masonry item, tagged
        ' MasonryMaterial, is visible and enabled.
        Me.ElasticolineareToolStripMenuItem.Visible = False
        Me.AccioToolStripMenuItem.Visible = False
        Me.CalcestruzzoToolStripMenuItem.Visible = False
        Me.MuraturaToolStripMenuItem.Visible = True
        Me.ElasticolineareToolStripMenuItem.Enabled = False
        Me.AccioToolStripMenuItem.Enabled = False
        Me.CalcestruzzoToolStripMenuItem.Enabled = False
        Me.MuraturaToolStripMenuItem.Enabled = True

        ' Unlike PrepareSections, this method ignores PostPrepare's result and always continues to
        ' the repository update.
        PostPrepare(m, Me.ToolStripDropDownButton2, frmDetailsOnElementTemplates.CaseToPrepareType.MaterialsMasonry, FiberTypeEnum.FRP)

        UserCancel = True
        ' Passes the form's model field rather than the m parameter. It runs only after
        ' PostPrepare, which is the call that received m.
        Me.RepMaterials.UpdateModelBlockForMasonryMaterials(Me.model)

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        Modified = False
    End Sub


    ''' <summary>
    ''' Returns False as soon as PostPrepare fails, so the caller can abandon the form. It returns
    ''' True only after the full setup has run.
    ''' </summary>
    Public Function PrepareSections(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings) As Boolean
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = False

        Me.ToolStripDropDownButton3.Visible = True

        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = False
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False

        ' Only this method shows the CSV import and export buttons. No other Prepare method here
        ' changes them.
        Me.btnImportCSV.Visible = True
        Me.btnExportCSV.Visible = True

        prepare_tags()
        ' Purpose is set after prepare_tags here, which is the reverse of the material methods.
        Me.Purpose = PurposeType.Sections

        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg013")
        Me.ToolStripButton1.Visible = True
        Me.ToolStripButton14.Visible = False
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg014")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg015")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg016")
        ' On failure this returns early. The repository update, the ToolStrip3 display, the hiding
        ' of the wait indicators and the Modified reset are then all skipped, so the indicators
        ' keep their previous state.
        If PostPrepare(m, Me.ToolStripDropDownButton3, frmDetailsOnElementTemplates.CaseToPrepareType.Sections, FiberTypeEnum.FRP) = False Then
            Return False
        End If

        UserCancel = True
        ' Runs only after PostPrepare succeeded, and it reads the form's model field rather than
        ' the parameter m.
        Me.RepSections.UpdateModelBlockForSections(Me.model)
        Me.ToolStrip3.Visible = True

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        Modified = False

        Return True
    End Function

    ''' <summary>
    ''' Follows the same success and failure pattern as PrepareSections: it returns False if
    ''' PostPrepare fails, and True once setup is complete.
    ''' </summary>
    Public Function PrepareTerrainThrusts(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings) As Boolean
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = False

        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = False
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        ' ToolStripDropDownButton10 is the only drop-down shown for terrain thrusts. prepare_tags
        ' tags its SpinteDelleTerreToolStripMenuItem with formatType.TerrainThrust.
        Me.ToolStripDropDownButton10.Visible = True

        prepare_tags()
        Me.Purpose = PurposeType.TerrainThrusts

        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg021")
        Me.ToolStripButton1.Visible = True
        Me.ToolStripButton14.Visible = False
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg022")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg023")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg024")
        ' A False result skips the RepTerrainThrust update and leaves the wait indicators and
        ' Modified as they were.
        If PostPrepare(m, Me.ToolStripDropDownButton10, frmDetailsOnElementTemplates.CaseToPrepareType.TerrainThrust, FiberTypeEnum.FRP) = False Then
            Return False
        End If

        UserCancel = True
        ' Uses the RepTerrainThrust repository, just as sections use RepSections and floor
        ' sections use Repository.
        Me.RepTerrainThrust.UpdateModelBlockForTerrainThrusts(Me.model)
        Me.ToolStrip3.Visible = True

        WaitLabel.Visible = False

        WaitProgress.Visible = False

        Modified = False

        Return True
    End Function


    ''' <summary>
    ''' Entry point for floor sections. Unlike the Boolean functions, it continues to the repository
    ''' update whatever PostPrepare returns.
    ''' </summary>
    Public Sub PrepareFloorSections(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings)
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripDropDownButton2.Visible = False

        Me.ToolStripDropDownButton3.Visible = False
        ' ToolStripDropDownButton8 holds ToolStripMenuItem2, which prepare_tags tags with
        ' formatType.FloorSection.
        Me.ToolStripDropDownButton8.Visible = True
        Me.ToolStripDropDownButton1.Visible = False
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False

        prepare_tags()
        Me.Purpose = PurposeType.FloorSections

        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg025")
        Me.ToolStripButton1.Visible = True
        Me.ToolStripButton14.Visible = False
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg026")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg027")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg028")
        PostPrepare(m, Me.ToolStripDropDownButton8, frmDetailsOnElementTemplates.CaseToPrepareType.FloorSections, FiberTypeEnum.FRP)
        UserCancel = True
        ' This update goes through the Repository field, not a purpose-specific repository, and
        ' reads Me.model after PostPrepare.
        Me.Repository.UpdateModelBlockForFloorSections(Me.model)
        Me.ToolStrip3.Visible = True

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        Modified = False
    End Sub

    ''' <summary>
    ''' Entry point for FU laws. It touches no repository, and it leaves ToolStrip3 and the material
    ''' and element menu items unchanged.
    ''' </summary>
    Public Sub PrepareFULaws(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings)
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = False
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = False
        ' ToolStripDropDownButton4 is the only drop-down shown. The FU law menu items inside it
        ' are tagged FULinear and FUElastoPlastic by prepare_tags.
        Me.ToolStripDropDownButton4.Visible = True
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False

        prepare_tags()
        Me.Purpose = PurposeType.FULaws

        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg029")
        Me.ToolStripButton1.Visible = False
        Me.ToolStripButton14.Visible = False
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg030")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg031")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg032")

        ' Here the wait indicators are hidden before PostPrepare rather than after it.
        ' PrepareFunctions uses the same order.
        WaitLabel.Visible = False
        WaitProgress.Visible = False

        PostPrepare(m, Me.ToolStripDropDownButton4, frmDetailsOnElementTemplates.CaseToPrepareType.FULaws, FiberTypeEnum.FRP)
        UserCancel = True
        ' HelpTopic is cleared after PostPrepare, so this assignment overrides any value set
        ' during preparation. PrepareFunctions does the same.
        HelpTopic = ""

        Modified = False
    End Sub

    ''' <summary>
    ''' Entry point for functions. Its structure matches PrepareFUlaws, but it shows
    ''' ToolStripDropDownButton5 and passes the Functions case.
    ''' </summary>
    Public Sub PrepareFunctions(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings)
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = False
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = False
        Me.ToolStripDropDownButton4.Visible = False
        ' ToolStripDropDownButton5 is the only drop-down shown for this purpose.
        Me.ToolStripDropDownButton5.Visible = True
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False
        prepare_tags()
        Me.Purpose = PurposeType.Functions

        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg033")
        Me.ToolStripButton1.Visible = False
        Me.ToolStripButton14.Visible = False
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg034")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg035")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg036")

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        PostPrepare(m, Me.ToolStripDropDownButton5, frmDetailsOnElementTemplates.CaseToPrepareType.Functions, FiberTypeEnum.FRP)
        UserCancel = True
        HelpTopic = ""

        Modified = False
    End Sub


    ''' <summary>
    ''' Entry point for CAM items. It shares ToolStripDropDownButton1 with PrepareFiber and
    ''' separates the two by which element menu item stays visible.
    ''' </summary>
    Public Sub PrepareCAM(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings)
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = False
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = True
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False

        ' Purpose is set before prepare_tags, as in the material methods.
        Me.Purpose = PurposeType.CAM


        prepare_tags()

        Me.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg037")
        Me.ToolStripButton1.Visible = False
        Me.ToolStripButton14.Visible = False
        Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg038")
        Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg039")
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg040")
        ' NastriCAMToolStripMenuItem, tagged CAMStripes, is the only element menu item left
        ' visible and enabled. The others below are hidden and disabled.
        Me.NastriCAMToolStripMenuItem.Visible = True


        Me.PannelliToolStripMenuItem.Visible = False
        Me.SettiInCAToolStripMenuItem.Visible = False
        Me.AsteToolStripMenuItem.Visible = False
        Me.SolaioToolStripMenuItem.Visible = False
        Me.VincoliToolStripMenuItem.Visible = False
        Me.NLinksToolStripMenuItem.Visible = False
        Me.RinforziAFibreToolStripMenuItem.Visible = False
        Me.NastriCAMToolStripMenuItem.Enabled = True
        Me.PannelliToolStripMenuItem.Enabled = False
        Me.SettiInCAToolStripMenuItem.Enabled = False
        Me.AsteToolStripMenuItem.Enabled = False
        Me.SolaioToolStripMenuItem.Enabled = False
        Me.VincoliToolStripMenuItem.Enabled = False
        Me.NLinksToolStripMenuItem.Enabled = False
        Me.RinforziAFibreToolStripMenuItem.Enabled = False

        ' Passes ToolStripDropDownButton1 and the CAM case. PrepareFiber passes the same button
        ' with the Fiber case.
        PostPrepare(m, Me.ToolStripDropDownButton1, frmDetailsOnElementTemplates.CaseToPrepareType.CAM, FiberTypeEnum.FRP)
        UserCancel = True

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        Modified = False
    End Sub


    ''' <summary>
    ''' Entry point for the fibre-reinforcement family. _FiberType chooses the menu tag, the
    ''' captions and the fibre type passed to PostPrepare.
    ''' </summary>
    Public Sub PrepareFiber(ByVal m As Model, format_reps As FormatRepositories, ui_settings As ModelUISettings, _FiberType As FiberTypeEnum)
        'FIBRE

        Me.FiberType = _FiberType
        Me.FormatRepositories = format_reps
        Me.UISettings = ui_settings
        Me.ToolStripContainer1.LeftToolStripPanelVisible = False
        Me.ToolStripDropDownButton2.Visible = False
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        ' Same drop-down as CAM. What distinguishes the two is the visible element item,
        ' RinforziAFibreToolStripMenuItem here.
        Me.ToolStripDropDownButton1.Visible = True
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        Me.ToolStripDropDownButton9.Visible = False
        Me.ToolStripDropDownButton10.Visible = False

        Me.Purpose = PurposeType.Fiber


        ' Passing _FiberType makes prepare_tags tag RinforziAFibreToolStripMenuItem with the
        ' format for that fibre type. For example, SteelMasonry gives formatType.MasonrySteel.
        prepare_tags(_FiberType)
        ' Branches on the stored FiberType field, which was just copied from _FiberType. If the
        ' value matches none of the three cases, the title and both captions are left unchanged.
        Select Case FiberType
            Case FiberTypeEnum.FRP
                ' FRP and SteelMasonry take the form title from the MainForm section of the
                ' dictionary. Each uses a single key for both the label and the button.
                Me.Text = lang3dm.Language.GetFromDictionary("MainForm", "FibreToolStripMenuItem", "Text", "Controls")
                Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg042")
                Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg042")
            Case FiberTypeEnum.SteelMasonry
                Me.Text = lang3dm.Language.GetFromDictionary("MainForm", "MuraturaArmataToolStripMenuItem", "Text", "Controls")
                Me.ToolStripLabel6.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg042_b")
                Me.ToolStripButton7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg042_b")
            ' Armox uses a fixed literal for the title, label and button instead of a dictionary
            ' lookup.
            Case FiberTypeEnum.Armox
                Me.Text = "Armox"
                Me.ToolStripLabel6.Text = "Armox"
                'NOT Translate
                Me.ToolStripButton7.Text = "Armox"
        End Select

        Me.ToolStripButton1.Visible = False
        Me.ToolStripButton14.Visible = False
        ' The selected-element caption uses one dictionary key for every fibre type.
        Me.ToolStripLabel7.Text = lang3dm.Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg044")

        ' Only the fibre item is visible and enabled. Its Tag was chosen by prepare_tags according
        ' to the fibre type.
        Me.RinforziAFibreToolStripMenuItem.Visible = True
        Me.NastriCAMToolStripMenuItem.Visible = False
        Me.PannelliToolStripMenuItem.Visible = False
        Me.SettiInCAToolStripMenuItem.Visible = False
        Me.AsteToolStripMenuItem.Visible = False
        Me.SolaioToolStripMenuItem.Visible = False
        Me.VincoliToolStripMenuItem.Visible = False
        Me.NLinksToolStripMenuItem.Visible = False
        Me.RinforziAFibreToolStripMenuItem.Enabled = True
        Me.NastriCAMToolStripMenuItem.Enabled = False
        Me.PannelliToolStripMenuItem.Enabled = False
        Me.SettiInCAToolStripMenuItem.Enabled = False
        Me.AsteToolStripMenuItem.Enabled = False
        Me.SolaioToolStripMenuItem.Enabled = False
        Me.VincoliToolStripMenuItem.Enabled = False
        Me.NLinksToolStripMenuItem.Enabled = False


        ' Unlike the other Prepare methods, this forwards the actual FiberType instead of FRP.
        PostPrepare(m, Me.ToolStripDropDownButton1, frmDetailsOnElementTemplates.CaseToPrepareType.Fiber, FiberType)

        UserCancel = True

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        Modified = False
    End Sub

    ''' <summary>
    ''' Entry point for items supplied by an external model. The titles come from the caller's
    ''' strings, and the panel, form and model are kept on the form for later use.
    ''' </summary>
    Public Sub PrepareThirdParty(ByVal m As Model, thirdpartyModel_ As Object, pan As System.Windows.Forms.Panel, frm As Form, ui_settings As ModelUISettings, TitleFrm As String, TitleList As String, TitleElementSelected As String)

        ' FormatRepositories is set to Nothing here, whereas every other Prepare method assigns
        ' the caller's repositories.
        Me.FormatRepositories = Nothing
        Me.ThirdPartyPanel = pan
        Me.ThirdPartyForm = frm
        Me.ThirdPartyModel = thirdpartyModel_
        Me.UISettings = ui_settings

        Me.ToolStripContainer1.LeftToolStripPanelVisible = False

        Me.ToolStripDropDownButton2.Visible = False
        Me.ToolStripDropDownButton3.Visible = False
        Me.ToolStripDropDownButton8.Visible = False
        Me.ToolStripDropDownButton1.Visible = False
        Me.ToolStripDropDownButton4.Visible = False
        Me.ToolStripDropDownButton5.Visible = False
        ' ToolStripDropDownButton9 holds ToolStripMenuItem1, which is tagged formatType.ThirdParty
        ' and made visible further down.
        Me.ToolStripDropDownButton9.Visible = True
        Me.ToolStripDropDownButton10.Visible = False

        Me.Purpose = PurposeType.ThirdParty


        prepare_tags()

        ' The title and both captions use the caller's strings as given, with no dictionary
        ' lookup.
        Me.Text = TitleFrm

        Me.ToolStripButton1.Visible = False
        Me.ToolStripButton14.Visible = False
        Me.ToolStripLabel6.Text = TitleList
        Me.ToolStripButton7.Text = TitleList
        Me.ToolStripLabel7.Text = TitleElementSelected
        ' ToolStripMenuItem1 is the only element item shown. The fibre item below is hidden even
        ' though it is left enabled.
        Me.ToolStripMenuItem1.Visible = True

        Me.RinforziAFibreToolStripMenuItem.Visible = False
        Me.NastriCAMToolStripMenuItem.Visible = False
        Me.PannelliToolStripMenuItem.Visible = False
        Me.SettiInCAToolStripMenuItem.Visible = False
        Me.AsteToolStripMenuItem.Visible = False
        Me.SolaioToolStripMenuItem.Visible = False
        Me.VincoliToolStripMenuItem.Visible = False
        Me.NLinksToolStripMenuItem.Visible = False


        Me.RinforziAFibreToolStripMenuItem.Enabled = True
        Me.NastriCAMToolStripMenuItem.Enabled = False
        Me.PannelliToolStripMenuItem.Enabled = False
        Me.SettiInCAToolStripMenuItem.Enabled = False
        Me.AsteToolStripMenuItem.Enabled = False
        Me.SolaioToolStripMenuItem.Enabled = False
        Me.VincoliToolStripMenuItem.Enabled = False
        Me.NLinksToolStripMenuItem.Enabled = False

        ' The format list is read before the backups, so both backup steps see the list as it
        ' stood when the form opened.
        Me.ThirdPartyFormats = GetThirdPartyFormats()

        ' Both backups are taken before PostPrepare and before the user can edit anything.
        DoThirdPartyBackup()
        Me.bkThirdPartyFormats = Me.BackupThirdPartyFormats()

        ' Called only after ThirdPartyFormats and its backup are in place.
        PostPrepare(m, Me.ToolStripDropDownButton9, frmDetailsOnElementTemplates.CaseToPrepareType.ThirdParty, FiberTypeEnum.FRP)

        UserCancel = True

        WaitLabel.Visible = False
        WaitProgress.Visible = False

        Modified = False
    End Sub

    ''' <summary>
    ''' Attaches a formatType to each menu item's Tag on every call, whatever the purpose.
    ''' Visibility, set by the callers, decides which items the user can actually reach.
    ''' </summary>
    Private Sub prepare_tags(Optional _FiberType As FiberTypeEnum = FiberTypeEnum.FRP)
        ' Each Tag is overwritten on every call, so calling this more than once gives the same
        ' mapping for a given fibre type.
        Me.ElasticolineareToolStripMenuItem.Tag = formatType.HLEMaterial
        Me.AccioToolStripMenuItem.Tag = formatType.SteelMaterial
        Me.CalcestruzzoToolStripMenuItem.Tag = formatType.ConcreteMaterial
        Me.MuraturaToolStripMenuItem.Tag = formatType.MasonryMaterial
        Me.PerAstaToolStripMenuItem.Tag = formatType.FrameSection
        Me.ToolStripMenuItem2.Tag = formatType.FloorSection
        Me.PannelliToolStripMenuItem.Tag = formatType.MasonryPanel
        Me.SettiInCAToolStripMenuItem.Tag = formatType.RCWall
        Me.AsteToolStripMenuItem.Tag = formatType.Frame
        Me.SolaioToolStripMenuItem.Tag = formatType.Floor
        Me.VincoliToolStripMenuItem.Tag = formatType.Foundation
        Me.NLinksToolStripMenuItem.Tag = formatType.NLink
        Me.ToolStripMenuItem3.Tag = formatType.FULinear
        Me.ToolStripMenuItem4.Tag = formatType.FUElastoPlastic
        Me.MomentoRotazioneElasticoToolStripMenuItem.Tag = formatType.MRLinear
        Me.MomentoRotazioneElastoplasticheToolStripMenuItem.Tag = formatType.MRElastoPlastic
        Me.ToolStripMenuItem8.Tag = formatType.GroundMotions
        Me.NastriCAMToolStripMenuItem.Tag = formatType.CAMStripes
        ' Only RinforziAFibreToolStripMenuItem depends on the parameter. With the FRP default it
        ' gets FiberReinforce, and a value matching no case leaves its previous Tag in place.
        Select Case _FiberType
            Case FiberTypeEnum.FRP
                Me.RinforziAFibreToolStripMenuItem.Tag = formatType.FiberReinforce
            Case FiberTypeEnum.SteelMasonry
                Me.RinforziAFibreToolStripMenuItem.Tag = formatType.MasonrySteel
            Case FiberTypeEnum.Armox
                Me.RinforziAFibreToolStripMenuItem.Tag = formatType.Armox
        End Select


        ' TerrainThrust and ThirdParty items are tagged after the fibre selection. Their values do
        ' not depend on _FiberType.
        Me.SpinteDelleTerreToolStripMenuItem.Tag = formatType.TerrainThrust
        Me.ToolStripMenuItem1.Tag = formatType.ThirdParty
        ' These values are set again by each caller after PostPrepare, so here they apply only
        ' until that call.
        UserCancel = True

        Modified = False

        ' InitDictionary runs last, after every Tag has been assigned.
        InitDictionary()
    End Sub

End Class
