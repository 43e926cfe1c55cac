' Handles the main window's startup, shutdown and the refresh of the property box from the model
' tree. Form1_Load builds the settings object, the model and its UI helpers in a fixed order, with
' drawing suspended until the menus and theme are ready. Any failure during load hides the window
' and closes it with QuitNoAsk set. FormClosing reads that same QuitNoAsk flag to decide whether
' to run AskToSave before saving the settings. Tree selections flow through TreeView1_AfterSelect
' into UpdatePropertyBox, which unwraps the node's tag to find the element to show.
Imports TriStateTreeView
Imports TriStateTreeView.TriStateTreeView
Imports _3DMCore
Imports _3DMCore.Global
Imports ThemeManagementUI
Imports dxi
Imports BaseLyr
Imports VersionManagement
Imports Res3dm
Imports lang3dm
Imports Microsoft.Win32
Imports _3DMGeo
Imports _3DMGeoUI
Imports version3DMCode
Imports _3DMCore.Global.MainUISettings
Imports analysis3dm.section
Imports _3DMCore.ScopeArea

Partial Public Class MainForm
    Inherits FormBase

    Private Sub Form1_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Set once the window has actually closed; a cancelled close never reaches this handler.
        mQuit = True

    End Sub
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' QuitNoAsk is set by the load error paths and the serial check, so in those cases the
        ' window closes without prompting to save.
        If MainUISettings.QuitNoAsk = False Then

            If AskToSave() = True Then
                e.Cancel = False
            Else
                e.Cancel = True
                ' Leaving here skips SaveSettings, so settings are saved only when the close goes
                ' ahead.
                Exit Sub
            End If
        End If
        MainUISettings.SaveSettings(Model)
    End Sub

    ''' <summary>
    ''' Returns True when closing may proceed. It returns True with no prompt when there is no model
    ''' or nothing is modified, and False when the user cancels or the save does not finish.
    ''' </summary>
    Private Function AskToSave() As Boolean
        If Model Is Nothing Then Return True
        If Model.ModelModified_NeedToSave = False Then Return True
        ' In the standard MsgBoxStyle values, OkCancel (1) plus AbortRetryIgnore (2) add up to 3,
        ' the YesNoCancel button set, which matches the No and Cancel cases handled below.
        Dim ris As MsgBoxResult = ShowMessage.CustomBoxMsgs("MainForm_save", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, "3DMacro")

        Select Case ris
            Case MsgBoxResult.No
                Return True

            Case MsgBoxResult.Cancel
                Me.Enabled = True
                Return False

            ' Any other answer, such as Yes, saves the model. Or evaluates both sides, so the save
            ' always runs before the modified flag is checked. An empty returned path, or a flag
            ' still True after saving, keeps the window open.
            Case Else
                If Model.UI.xSaveModel(Me) = "" Or Model.ModelModified_NeedToSave = True Then Return False
                Return True

        End Select


    End Function


    Private Sub Form1_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        'Setta KeyPreview = true cosi catturo KeyDown prima dei miei figli (form figli o bottoni su Form1)
        'Ad esempio mi serve per far abortire con Ctrl-C una macro.
        Me.KeyPreview = True
        'imposta la dimensione massima del form al desktop
        Me.MaximumSize = Screen.FromRectangle(Me.Bounds).WorkingArea.Size

        MessagePictureBox.Image = My.Resources.Resources._3dm.ToBitmap()

        ' Every startup step below runs inside this Try; an exception at any point hides the form
        ' and closes it through one of the two Catch blocks.
        Try
            utility = New MainFormUtility()
            'Dichiarazione di variabili del modulo
            Logger.Log("Form1_Load_1", DebugLevel.NORMAL)
            ' The drag cursors are built for the two drag panels before those panels are moved
            ' onto the form itself just below.
            CustomCursors.CreateCursorLibrary(New Control() {PanelDragTree, PanelDragProps})
            Logger.Log("Form1_Load_2", DebugLevel.NORMAL)
            RelocToolbars()
            Logger.Log("Form1_Load_3", DebugLevel.NORMAL)
            SplitContainerTree.Panel2Collapsed = True
            ToolStripTextBox1.Text = ""
            Logger.Log("Form1_Load_4", DebugLevel.NORMAL)
            HideUpdateIcon()
            Logger.Log("Form1_Load_5", DebugLevel.NORMAL)
            ' Both drag panels become direct children of the form and stay hidden.
            PanelDragTree.Parent = Me
            PanelDragTree.Visible = False
            PanelDragProps.Parent = Me
            PanelDragProps.Visible = False

            Logger.Log("Form1_Load_6", DebugLevel.NORMAL)
            ' The two transparent panels are created in code, added hidden to the form's controls,
            ' and kept in fields for later use.
            TransparentPanelModelTree = New TransparentPanel()
            TransparentPanelModelTree.Visible = False
            Me.Controls.Add(TransparentPanelModelTree)
            Logger.Log("Form1_Load_7", DebugLevel.NORMAL)
            TransparentPanelPropertyBox = New TransparentPanel()
            TransparentPanelPropertyBox.Visible = False
            Me.Controls.Add(TransparentPanelPropertyBox)

            SplitContainerView.Dock = DockStyle.Fill

            Logger.Log("Form1_Load_8", DebugLevel.NORMAL)
            ' MainUISettings is created here, before anything reads its flags; FormClosing relies
            ' on it, and the flags set just after give a known starting state.
            MainUISettings = New MainUISettings(tmrOrder, ListView2, MaxWarningNumber)
            Logger.Log("Form1_Load_9", DebugLevel.NORMAL)
            MainUISettings.IgnoreResults = False
            MainUISettings.QuitNoAsk = False
            FormWait.IgnoreFrmWait = False

            ' Drawing stays suspended from here until the model, theme and unit menu are set up,
            ' and is re-enabled just before the Refresh further down.
            MainUISettings.SuspendDrawing = True

            'Questa sub cerca file su disco, e non tenendo conto delle variabili del registro può 
            'restituire mrChemin=mrAutoDetected
            'quando invece l'utente ha spostato 3dComponents
            Logger.Log("Form1_Load_10", DebugLevel.NORMAL)
            SystemInitialization()
            Logger.Log("Form1_Load_11", DebugLevel.NORMAL)
            LegendSetPanels()
            Logger.Log("Form1_Load_12", DebugLevel.NORMAL)
            HideLegend()
            Logger.Log("Form1_Load_13", DebugLevel.NORMAL)
            ClearWarnings()
            Logger.Log("Form1_Load_14", DebugLevel.NORMAL)
            UseImportGranularity = False
            ImportGranularity = 1
            ReadDoubleFile = False
            If ReadDoubleFile Then
                ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary(Name, "LoadMsg01"), vbOKOnly + vbInformation, "3DMacro", False)
            End If

            Logger.Log("Form1_Load_15", DebugLevel.NORMAL)
            Application.DoEvents()
            ' Settings are read first, then the language is loaded from the add-on flag and
            ' applied to the controls.
            ReadSettings()
            Language.GetLanguage(UserInfo.EUAddOn)
            SetLanguageNow()
            Logger.Log("Form1_Load_16", DebugLevel.NORMAL)
            UserInfo.CheckVersion()
            Logger.Log("Form1_Load_17", DebugLevel.NORMAL)
            ' NewModel creates Model; every later step that touches Model, including the
            ' FormsResponse built below, depends on this call coming first.
            NewModel()
            Logger.Log("Form1_Load_18", DebugLevel.NORMAL)
            ' This needs the model created by NewModel just above, and the detail-window
            ' repositories it is given.
            FormatRepositories = New FormatRepositories()
            FormsReponseUI = New FormsResponse(Me, Model, FormatRepositories)
            Logger.Log("Form1_Load_19", DebugLevel.NORMAL)
            Application.DoEvents()
            ' Loaded stays False during the steps that follow and becomes True once the image
            ' lists and the status bar version have been set.
            Loaded = False
            NameCounter = 0
            DefaultGUIPreferences = True
            Logger.Log("Form1_Load_20", DebugLevel.NORMAL)
            MainUISettings.SuspendTreeView1AfterSelectEvent = False
            MainUISettings.SuspendSelectionFeedbackToCombo1 = False
            MainUISettings.SuspendPropertyBoxUpdate = False
            Logger.Log("Form1_Load_21", DebugLevel.NORMAL)
            PrepareImageLists()
            Me.TabControl1.TabPages(0).ImageIndex = 1
            Me.TabControl1.TabPages(1).ImageIndex = 2

            Logger.Log("Form1_Load_22", DebugLevel.NORMAL)

            Logger.Log("Form1_Load_23", DebugLevel.NORMAL)
            Application.DoEvents()

            UpdateStatusBarVersionInfo()
            Logger.Log("Form1_Load_24", DebugLevel.NORMAL)

            Loaded = True

            ' The same default scale of 50 is stored both in the form field and in the model's
            ' view options.
            DefScale = 50
            Model.ViewOptions.DefScaleTotal = DefScale
            DefPulseAmplitude = 4
            DefPulseFrequency = Math.PI * 2
            DefPulseTimeScale = 0.05

            Application.DoEvents()
            Logger.Log("Form1_Load_25", DebugLevel.NORMAL)
            FilterInKeys = True
            UpdateFilterInKeysControl()
            Logger.Log("Form1_Load_26", DebugLevel.NORMAL)
            MainUISettings.CreateElementStatusVDLibrary()
            Logger.Log("Form1_Load_27", DebugLevel.NORMAL)
            Logger.Log("Form1_Load_28", DebugLevel.NORMAL)

            ' Each menu item gets its image plus the colour treated as transparent in that bitmap,
            ' White or Magenta depending on the image. Scaling is turned off so the icons keep
            ' their native size.
            ToolStripMenuItem21.Image = ToolStripMenuItem21Image
            ToolStripMenuItem21.ImageTransparentColor = Color.White
            ToolStripMenuItem21.ImageScaling = ToolStripItemImageScaling.None

            CondizioniDiCaricoToolStripMenuItem2.Image = CondizioniDiCaricoToolStripMenuItem2Image
            CondizioniDiCaricoToolStripMenuItem2.ImageTransparentColor = Color.White
            CondizioniDiCaricoToolStripMenuItem2.ImageScaling = ToolStripItemImageScaling.None

            CarichiDiAreaToolStripMenuItem.Image = CarichiDiAreaToolStripMenuItemImage
            CarichiDiAreaToolStripMenuItem.ImageTransparentColor = Color.White
            CarichiDiAreaToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None
            CarichidiAreaMenuItemDrop.Image = CarichiDiAreaToolStripMenuItemImage
            CarichidiAreaMenuItemDrop.ImageTransparentColor = Color.White

            CarichiDiLineaToolStripMenuItem.Image = CarichiDiLineaToolStripMenuItemImage
            CarichiDiLineaToolStripMenuItem.ImageTransparentColor = Color.White
            CarichiDiLineaToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None
            CarichidiLineaMenuItemDrop.ImageTransparentColor = Color.White
            CarichidiLineaMenuItemDrop.Image = CarichiDiLineaToolStripMenuItemImage

            CarichiDiPuntoToolStripMenuItem.Image = CarichiDiPuntoToolStripMenuItemImage
            CarichiDiPuntoToolStripMenuItem.ImageTransparentColor = Color.White
            CarichiDiPuntoToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None
            CarichidiPuntoMenuItemDrop.ImageTransparentColor = Color.White
            CarichidiPuntoMenuItemDrop.Image = CarichiDiPuntoToolStripMenuItemImage

            CaricoDaVentoToolStripMenuItem.Image = CaricoDaVentoToolStripMenuItemImage
            CaricoDaVentoToolStripMenuItem.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            CaricoDaVentoToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None
            CaricodaVentoMenuItemDrop.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            CaricodaVentoMenuItemDrop.Image = CaricoDaVentoToolStripMenuItemImage

            SpinteDelleTerreToolStripMenuItem.Image = SpinteDelleTerreToolStripMenuItemImage
            SpinteDelleTerreToolStripMenuItem.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            SpinteDelleTerreToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None
            SpintadelleTerreMenuItemDrop.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            SpintadelleTerreMenuItemDrop.Image = SpinteDelleTerreToolStripMenuItemImage

            FibreToolStripMenuItem.Image = FibreToolStripMenuItemImage
            FibreToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
            FibreToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
            ' The fibre menu entry is shown only when the CAM add-on flag is set.
            FibreToolStripMenuItem.Visible = UserInfo.CAMAddOn

            ToolStripButton9.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            ToolStripButton9.ImageScaling = ToolStripItemImageScaling.None
            RispostaElementoToolStripMenuItem.Image = RispostaElementoToolStripMenuItemImage
            RispostaElementoToolStripMenuItem.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            RispostaElementoToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None

            ToolStripButton63.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            ToolStripButton63.ImageScaling = ToolStripItemImageScaling.None
            ToolStripButton62.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            ToolStripButton62.ImageScaling = ToolStripItemImageScaling.None

            VerificheATaglioToolStripMenuItem.Image = VerificheATaglioToolStripMenuItemImage
            VerificheATaglioToolStripMenuItem.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            VerificheATaglioToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None

            ToolStripDropDownButton3.Image = ToolStripDropDownButton3Image
            ToolStripDropDownButton3.ImageTransparentColor = Color.White
            ToolStripDropDownButton3.ImageScaling = ToolStripItemImageScaling.None

            CondizioniDiCaricoToolStripMenuItem1.ImageTransparentColor = Global.System.Drawing.Color.White
            CondizioniDiCaricoToolStripMenuItem1.Image = CondizioniDiCaricoToolStripMenuItem1Image
            CondizioniDiCaricoToolStripMenuItem1.ImageScaling = ToolStripItemImageScaling.None
            CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.ImageTransparentColor = Global.System.Drawing.Color.White
            CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.Image = CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItemImage
            CurvePushoverEStimaDellaVulnerabilitàToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None

            VerificheFuoriPianoToolStripMenuItem.ImageTransparentColor = Global.System.Drawing.Color.Magenta
            VerificheFuoriPianoToolStripMenuItem.Image = VerificheFuoriPianoToolStripMenuItemImage
            VerificheFuoriPianoToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None

            Application.DoEvents()
            Logger.Log("Form1_Load_29", DebugLevel.NORMAL)

            Model.UI.MouseMgr.OnFlyNone()
            Logger.Log("Form1_Load_30", DebugLevel.NORMAL)

            Model.UI.ShowProps()
            Logger.Log("Form1_Load_31", DebugLevel.NORMAL)
            ' The light theme is checked by default. If GetTheme turns on ApplyCustomTheme, the
            ' checks swap to the dark entry and ApplyTheme restyles the form.
            TemaScuroToolStripMenuItem.Checked = False
            TemaChiaroToolStripMenuItem.Checked = True
            Logger.Log("Form1_Load_32", DebugLevel.NORMAL)
            GetTheme()
            Logger.Log("Form1_Load_33", DebugLevel.NORMAL)
            If ColorManagement.ApplyCustomTheme = True Then
                TemaScuroToolStripMenuItem.Checked = True
                TemaChiaroToolStripMenuItem.Checked = False
                Logger.Log("Form1_Load_34", DebugLevel.NORMAL)
                ApplyTheme()
                Logger.Log("Form1_Load_35", DebugLevel.NORMAL)
            End If
            Logger.Log("Form1_Load_36", DebugLevel.NORMAL)
            ' The unit menu is rebuilt from scratch: one item per UnitSet, tagged with that set
            ' for the click handler, then a separator and an options entry. With three unit sets,
            ' for example, the menu ends up with five items.
            ToolStripDropDownButton1.DropDownItems.Clear()
            Logger.Log("Form1_Load_37", DebugLevel.NORMAL)
            Dim us As UnitSet
            For Each us In Model.UnitSets
                Dim unitItem As ToolStripDropDownItem = ToolStripDropDownButton1.DropDownItems.Add(us.Name, Nothing, evtClickOnUnits)
                unitItem.Image = unita
                unitItem.ImageScaling = ToolStripItemImageScaling.None
                unitItem.ImageTransparentColor = Color.Magenta
                unitItem.Tag = us
            Next
            ToolStripDropDownButton1.DropDownItems.Add(New ToolStripSeparator())
            Dim optionsItem As ToolStripDropDownItem = ToolStripDropDownButton1.DropDownItems.Add(lang3dm.Language.GetFromDictionary(Name, "LoadMsg02"), Nothing, evtClickOnUnitsOptions)
            ' The button caption shows the model's current unit set, not the first one in the
            ' list.
            ToolStripDropDownButton1.Text = Model.CurrentUnits.Name
            Logger.Log("Form1_Load_38", DebugLevel.NORMAL)

            FrameDiagramsAreShown = False
            DiagramScale = 50
            SplitContainerMain.Panel1Collapsed = True

            Application.DoEvents()
            Logger.Log("Form1_Load_39", DebugLevel.NORMAL)

            ' Drawing is released here, and the Refresh right after paints everything that was
            ' configured while it was suspended.
            MainUISettings.SuspendDrawing = False
            Refresh()
            Logger.Log("Form1_Load_40", DebugLevel.NORMAL)

            ' The status label shows the short name of the regulation selected by the model's
            ' CurrentRegulation index.
            ToolStripStatusLabel6.Text = Language.GetFromDictionary(Name, "LoadMsg03") & " " & Model.Regulations.RegulationCollection(Model.CurrentRegulation).GetShortName

            Logger.Log("Form1_Load_41", DebugLevel.NORMAL)
            Me.WindowState = FormWindowState.Maximized
            Model.UI.ZoomAll()
            Logger.Log("Form1_Load_42", DebugLevel.NORMAL)
            utility.ActivateRotateViewFreeOrElementSelection(ToolStripButton37, ToolStripButton38, False)
            Logger.Log("Form1_Load_43", DebugLevel.NORMAL)
            PictureBox2.EventsModel = Model
            Logger.Log("Form1_Load_44", DebugLevel.NORMAL)
            ' Called with Nothing and 0 to set the initial analysis selection.
            AnalysisSelected(Nothing, 0)
            Logger.Log("Form1_Load_45", DebugLevel.NORMAL)

            ' The demo build shows its status label and purchase menu and a notice. The full build
            ' hides those, and runs the dongle check only when NoDongle is False, with
            ' StartDongleCheck mirroring that same condition.
            If BaseMain.Demo Then
                ToolStripStatusLabel7.Text = Language.GetFromDictionary(Name, "LoadMsg04")
                ToolStripStatusLabel7.Visible = True
                InformazioniSullacquistToolStripMenuItem.Visible = True
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_demo1", MsgBoxStyle.Information, Language.GetString("MainForm_demo1Titolo"))
            Else
                ToolStripStatusLabel7.Visible = False
                InformazioniSullacquistToolStripMenuItem.Visible = False
                BaseMain.StartDongleCheck = Not BaseMain.NoDongle
                If Not BaseMain.NoDongle Then DoDongleCheck()
                ' Both startup version codes get the same informational message after the dongle
                ' check.
                If UserInfo.VersionCode = VersionManagement.VersionCodeEnum.StartUp Or UserInfo.VersionCode = VersionManagement.VersionCodeEnum.StartUpNoReport Then
                    ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary(Name, "LoadMsg05") & vbNewLine _
                        & Language.GetFromDictionary(Name, "LoadMsg06") & vbNewLine _
                        & Language.GetFromDictionary(Name, "LoadMsg07"), vbOKOnly + vbInformation, Language.GetFromDictionary(Name, "LoadMsg08"), False)
                End If


            End If
            Logger.Log("Form1_Load_46", DebugLevel.NORMAL)

            ' The installed-version query and the update check run only while no quit has been
            ' requested, and the update check runs only outside the demo. It either checks for
            ' updates immediately or shows a balloon saying checking is disabled.
            If MainUISettings.QuitNoAsk = False Then

                Model.UI.GetInstalledVersion() 'Verifica quale versione è installata.
                If Not BaseMain.Demo Then
                    If MainUISettings.CheckUpdatesAtStartup Then
                        AttivaLaRicercaAutomaticaDegliAggiornamentiAllavvioDi3DMacroToolStripMenuItem.Visible = False
                        CheckUpdates(True)
                    Else
                        ShowUpdateDisabledBalloon()
                    End If
                End If

            End If
            ' The update timer is enabled on every successful pass through the Try, whichever
            ' branch was taken above.
            TimerUpdates.Enabled = True
            Logger.Log("Form1_Load_47", DebugLevel.NORMAL)
        Catch ex As System.IO.FileNotFoundException
            tr.Abort()
            Me.WindowState = FormWindowState.Normal
            Me.Hide()
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_openprogramerr1", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "3DMacro", ex.ToString)
            ' QuitNoAsk makes FormClosing skip the save prompt, so Close ends the program straight
            ' away.
            MainUISettings.QuitNoAsk = True
            Me.Close()
        Catch ex As Exception
            Logger.Log(ex.ToString(), DebugLevel.Errors, False)
            tr.Abort()
            Me.WindowState = FormWindowState.Normal
            Me.Hide()
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("MainForm_openprogramerr2", MsgBoxStyle.Critical + MsgBoxStyle.SystemModal, "3DMacro", ex.Message)
            MainUISettings.QuitNoAsk = True
            Me.Close()
        End Try

        Logger.Log("Form1_Load_48", DebugLevel.NORMAL)
        ' The toolbar icon follows whether the computational or the geometric model view is
        ' active.
        If ShowComputationalModel = True Then
            ToolStripButton55.Image = ComputationalIconMAXI
        Else
            ToolStripButton55.Image = GeometricIconMAXI
        End If

        ' These two serial numbers close the program the same way as a load failure: the window is
        ' hidden, a message is shown, and Close runs with QuitNoAsk set.
        If UserInfo.SerialNo = "100-20" Or UserInfo.SerialNo = "100-29" Then
            tr.Abort()
            Me.WindowState = FormWindowState.Normal
            Me.Hide()
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary(Name, "LoadMsg09"), vbExclamation, "3DMacro", False)
            MainUISettings.QuitNoAsk = True
            Me.Close()
        End If
        Logger.Log("Form1_Load_End", DebugLevel.NORMAL)
        ' Handed off as the last step of loading, with the File and CloseAndRestart values.
        Main.RunIdle(File, CloseAndRestart)

    End Sub
    Private Sub WriteNotInstalledDX9OnReg()
        ' The key is opened with write access, which SetValue needs, and the value is stored as
        ' the string "0".
        Dim objRegKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\soldaVo\3DMacroManager", True)
        objRegKey.SetValue("DirectX9 Istalled", "0")
        objRegKey.Close()
    End Sub

    ''' <summary>
    ''' Redraws through the model only when one exists; with no model this does nothing.
    ''' </summary>
    Public Sub RidisegnaTutto()
        If Model Is Nothing = False Then
            Model.RidisegnaTutto()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the model's polygons, then redraws and updates the legend. When UpdateControl is
    ''' True it also syncs the view toggle buttons and the label text.
    ''' </summary>
    Public Sub RigeneraTutto(Optional ByVal showfrmwait As Boolean = False, Optional ByVal UpdateControl As Boolean = True)
        ' Nothing is regenerated without a model, with a view that has no parent control, or with
        ' a model that has no elements.
        If Model Is Nothing OrElse Model.UI.DXView.Parent Is Nothing Then Exit Sub
        If Model.IsThereAnElement() = False Then Exit Sub
        'Non posso trazzare gli elementi pannello, le sezioni subiscono una trasformazione rispetto al loro sistema base e vengono andate a salvare
        'su un mesh di triangoli, ma resta valido per i pannelli solo il sistema locale 'Base" e di conoseguenza non poso calcolare uno jacobiano e quindi
        'seguendo il metodo agli elementi finiti non posso trazzarli.


        If ShowComputationalModel = False And Model.BlockLevel = Model.BlockLevels.None Then
            ' Frame section vertices are recomputed only in the geometric view with no block level
            ' set.
            For Each s As Section In Model.Elements.FrameSections
                s.UpdateVertices()
            Next


        End If

        Model.UpdatePolygons(showfrmwait)
        RidisegnaTutto()
        UpdateLegend()

        If UpdateControl Then
            ' The computational view checks buttons 55 and 59 and unchecks 58, and the geometric
            ' view does the reverse. Each view takes its label text from a different Model_Msg
            ' index.
            If ShowComputationalModel Then
                ToolStripButton55.Checked = True
                ToolStripButton59.Checked = True
                ToolStripButton58.Checked = False
                ' Index 58 needs at least 59 entries; otherwise a dictionary text is used. With
                ' exactly 59 messages, for example, the computational view reads entry 58, while
                ' the geometric view falls back because 59 is less than 60.
                If Model.Model_Msg.Count < 59 Then 'Standard e cru
                    ToolStripLabel7.Text = Language.GetFromDictionary("MainForm", "RigeneraTuttoMsg01")
                    Return
                End If
                ToolStripLabel7.Text = Model.Model_Msg(58)
                Return
            End If
            ToolStripButton55.Checked = False
            ToolStripButton59.Checked = False
            ToolStripButton58.Checked = True
            If Model.Model_Msg.Count < 60 Then 'Standard e cru
                ToolStripLabel7.Text = Language.GetFromDictionary("MainForm", "RigeneraTuttoMsg02")
                Return
            End If
            ToolStripLabel7.Text = Model.Model_Msg(59)

        End If

    End Sub
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        ' The suspend flag skips only one event: it is cleared here, so the next selection is
        ' handled normally.
        If MainUISettings.SuspendTreeView1AfterSelectEvent Then
            MainUISettings.SuspendTreeView1AfterSelectEvent = False
            Exit Sub
        End If

        ' The property box refresh and redraw can be held back on their own, while label IDs are
        ' still updated below.
        If MainUISettings.SuspendPropertyBoxUpdate = False Then
            UpdatePropertyBox(e.Node)
            DrawDX()

        End If

        Model.Drawer.UpdateLabelIDs()

    End Sub

    ''' <summary>
    ''' An empty tree selection clears the property box instead of passing a node on.
    ''' </summary>
    Public Sub UpdatePropertyBoxForTreeView()
        If TreeView1.SelectedNode Is Nothing Then
            UpdatePropertyBox(Nothing)
            Exit Sub
        End If

        UpdatePropertyBox(TreeView1.SelectedNode)

    End Sub

    ''' <summary>
    ''' An element is shown only when the node's Tag is a TreeNodeTag whose own Tag is an Element. A
    ''' null node, a null Tag, or a wrapper holding something else clears the box.
    ''' </summary>
    Public Sub UpdatePropertyBox(ByVal tn As TreeNode)
        Dim el As Element = Nothing
        If tn Is Nothing Then
            UpdatePropertyBoxForElement(Nothing)
        Else
            If tn.Tag IsNot Nothing Then
                ' A non-null Tag of any other type calls nothing, so the property box keeps
                ' whatever it showed before.
                If TypeOf tn.Tag Is TreeNodeTag Then

                    Dim X As TreeNodeTag = tn.Tag
                    If TypeOf X.Tag Is Element Then
                        el = X.Tag
                        UpdatePropertyBoxForElement(el)
                    Else
                        UpdatePropertyBoxForElement(Nothing)
                    End If

                End If
            Else
                UpdatePropertyBoxForElement(Nothing)
            End If

        End If

    End Sub

End Class
