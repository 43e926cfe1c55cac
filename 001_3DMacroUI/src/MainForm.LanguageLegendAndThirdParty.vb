' Holds main-window routines for switching the interface language, filtering the model tree into a
' grouped list, toggling the damage-legend toolbars, and opening the check windows. It also builds
' menu entries from the model's third-party models and sends their clicks back to the matching
' handler. Most routines read or change the shared model field. Language changes flow from
' SetLanguageByUser into SetLanguageNow and then RelocToolbars. The tree filter runs
' ShowFilteredTree, which recurses through ProcessTreeNodeFilter. The third-party entries are
' rebuilt by AddThirdPartyControls, which tracks every inserted item in ThirdPartyMenuItems so a
' later call can take them out first.
Option Strict Off

Imports vb = Microsoft.VisualBasic
Imports Microsoft.Win32.Registry
Imports ThemeManagementUI
Imports _3DMCore.General
Imports LM = lang3dm.Language
Imports _3DMCore
Imports _3DMCore.Utility
Imports _3DMCore.UtilModel
Imports _3DMCore.Analysis
Imports _3DMCore.Regulation
Imports _3DMCore.Node
Imports _3DMCore.Normativa.EurocodeUtility
Imports _3DMGeoCore
Imports _3DMGeoCore.Geo
Imports ModelManagement.ModelMesher
Imports lang3dm.Language
Imports _3DMCore.Constants
Imports BaseLyr.CurrentVersion
Imports dxi
Imports mdlr3dm
Imports _3DMGeoCore.Rendering
Imports _3DMGeoCore.Shading
Imports _3DMGeoCore.MathConst
Imports System.Math
Imports System.IO
Imports TriTreeView

Partial Public Class MainForm
    Inherits FormBase

    ''' <summary>
    ''' Only the first two characters of CultureName are compared and applied, so CultureName must
    ''' have at least two characters or Substring throws. The language is switched only when that
    ''' code differs from the current one. The message and name refreshes below run on every call,
    ''' whether or not the language changed.
    ''' </summary>
    Private Sub SetLanguageByUser(ByVal CultureName As String)

        If lang3dm.Language.GetLanguage(UserInfo.EUAddOn) <> CultureName.Substring(0, 2) Then
            'se l'utente cambia linguaggio
            lang3dm.Language.SetLanguage(CultureName.Substring(0, 2))
            ' Passing True makes SetLanguageNow skip InitDizionario, because SetLanguage has just
            ' selected the new dictionary.
            SetLanguageNow(True)
        End If
        model.InitMsgFromDictionary()
        model.Regulations.RegulationCollection(model.CurrentRegulation).SetLoadTypes()
        model.Regulations.RegulationCollection(model.CurrentRegulation).SetName()

        'IMPOSTA CONTROLLI DI ANALISI A LIVELLO DI CATALOGO ELEMENTI
        For Each als As AUStatic In model.Elements.AUStatics
            If als.AUAnalysisType = AUAnalysisTypeEnum.bar Or als.AUAnalysisType = AUAnalysisTypeEnum.cable Then
                als.SetType(als.AUAnalysisType)
                als.SetShape(als.Shape, als.ShapeDetails)
            End If
        Next
        model.InfoProvider.InitDictionary()
        ' Only frames of the first wall in WallCollection are refreshed, so the collection must
        ' hold at least one wall.
        For Each f As Frame In model.Elements.Walls.WallCollection(0).Elements.Frames
            f.InitMsgFromDictionary()
        Next
    End Sub

    ''' <summary>
    ''' When called without byUser, the dictionary is initialised before the form's texts are
    ''' reloaded. Toolbars are then restacked and, if a model is loaded, the title is rebuilt.
    ''' </summary>
    Private Sub SetLanguageNow(Optional ByVal byUser As Boolean = False)

        If Not byUser Then
            lang3dm.Language.InitDizionario()
        End If

        InitDictionary()
        RelocToolbars()
        If Not model Is Nothing Then
            TitleBox.Text = model.UI.UpdateFormTitle(Me)
        End If

    End Sub

    ''' <summary>
    ''' Stacks the menu and three tool strips from y = 0 downwards, each placed at the bottom edge
    ''' of the one above. For example, a 24-pixel menu and a 25-pixel ToolStrip1 put ToolStrip8 at y
    ''' = 49.
    ''' </summary>
    Sub RelocToolbars()
        MenuStrip1.Location = New Point(0, 0)
        ToolStrip1.Location = New Point(0, MenuStrip1.Height)
        ToolStrip8.Location = New Point(0, ToolStrip1.Location.Y + ToolStrip1.Height)
        ToolStrip13.Location = New Point(0, ToolStrip8.Location.Y + ToolStrip8.Height)
    End Sub


    Private Sub ShowFilteredTree()
        'Mostra l'albero filtrato in base agli elementi richiesti dall'utente
        Dim node As TreeNode

        ' Text that is empty or only spaces cancels the filter: the box is emptied, the results
        ' panel is collapsed and no search runs.
        If Trim(ToolStripTextBox1.Text) = "" Then
            ToolStripTextBox1.Text = ""
            SplitContainerTree.Panel2Collapsed = True
            Exit Sub
        End If

        ToolStripLabel6.Text = LM.GetFromDictionary("MainForm", "MainForm_Msg075") 'MODELLO FILTRATO IN CORSO - Attendere...
        ' While a filter is active the tree panel is hidden and the results list takes its place.
        SplitContainerTree.Panel1Collapsed = True

        'popola la ListView1
        ListView1.BeginUpdate()
        ListView1.Items.Clear()

        For Each node In TreeView1.Nodes
            ProcessTreeNodeFilter(node)
        Next

        ListView1.ShowGroups = True
        ' A width of -2 makes the WinForms column size itself to fit its header.
        ListView1.Columns(0).Width = -2
        ListView1.Sorting = Windows.Forms.SortOrder.Ascending
        ListView1.Sort()
        ListView1.EndUpdate()

        Select Case ListView1.Items.Count
            Case 0
                If ToolStripTextBox1.Text = "" Then
                    ToolStripLabel6.Text = LM.GetFromDictionary("MainForm", "MainForm_Msg076") 'SELEZIONARE NOME O SIGLA DA CERCARE
                Else
                    ToolStripLabel6.Text = LM.GetFromDictionary("MainForm", "MainForm_Msg077") 'NESSUN OGGETTO TROVATO
                End If
            Case 1
                ToolStripLabel6.Text = LM.GetFromDictionary("MainForm", "MainForm_Msg078") 'OGGETTO TROVATO
            Case Else
                ' Str puts a leading space before positive numbers, which Trim removes, so 12
                ' matches show as "12" followed by the message.
                ToolStripLabel6.Text = Trim(Str(ListView1.Items.Count)) + LM.GetFromDictionary("MainForm", "MainForm_Msg079") 'OGGETTI TROVATI
        End Select
    End Sub

    ''' <summary>
    ''' Walks the node and all its descendants depth-first. A child is visited even when its parent
    ''' does not match. A match needs a TreeNodeTag in Tag and must pass SatisfyFilter with the
    ''' search text and the FilterInKeys mode.
    ''' </summary>
    Private Sub ProcessTreeNodeFilter(ByVal n As TreeNode)
        ' aggiunge alla lista le sotto parti del modello che soddisfano i criteri
        Dim g As ListViewGroup
        Dim ttag As TreeNodeTag
        Dim key As String
        If (Not n.Tag Is Nothing) AndAlso SatisfyFilter(n, ToolStripTextBox1.Text, FilterInKeys) AndAlso TypeOf n.Tag Is TreeNodeTag Then
            ttag = CType(n.Tag, TreeNodeTag)
            ' Wall elements are grouped by their wall's Id. Wall ModelIndex 0 gets the
            ' current-model caption, and any other wall is captioned with its element name.
            ' Everything else goes into one shared group keyed by a dictionary string.
            If TypeOf ttag.Tag Is WallElement Then
                key = Trim(Str(CType(ttag.Tag, WallElement).Wall.Id))
                ' The group indexer returns Nothing when no group has this key, so each group is
                ' created once, on its first match.
                g = ListView1.Groups(key)
                If g Is Nothing Then
                    If CType(ttag.Tag, WallElement).Wall.ModelIndex = 0 Then
                        g = ListView1.Groups.Add(key, LM.GetFromDictionary("MainForm", "MainForm_Msg080")) 'MODELLO CORRENTE
                    Else
                        g = ListView1.Groups.Add(key, CType(ttag.Tag, WallElement).Wall.ElementName(False))
                    End If
                End If
            Else
                key = LM.GetFromDictionary("MainForm", "MainForm_Msg081") ' GRUPPO
                g = ListView1.Groups(key)
                If g Is Nothing Then
                    g = ListView1.Groups.Add(key, LM.GetFromDictionary("MainForm", "MainForm_Msg082")) 'ALTRO
                End If
            End If

            Dim it As ListViewItem = ListView1.Items.Add(n.Text)
            it.Group = g
            ' The item carries the element from the tag, not the tree node itself.
            it.Tag = ttag.Tag
            it.ImageIndex = n.ImageIndex
        End If

        For Each nn As TreeNode In n.Nodes
            ProcessTreeNodeFilter(nn)
        Next

    End Sub

    Sub ResetCursor()
        model.UI.MouseMgr.SetCursor()
    End Sub

    Private Sub OutOfPlaneChecks()
        ' The checks need the model saved as a native file. For any other source the user is
        ' offered Save repeatedly until it returns a non-empty result. Cancel at the prompt
        ' regenerates the view and abandons the checks.
        If model.ModelSource.SourceType <> ModelSourceInfo.ModelSourceType.NativeFile Then
            'l'utente non ha salvato il modello: gli propongo :
            'operazione non consentita se il modello non è stato precedentemente salvato
            Do
                If model.UI.xSaveModel(Me, False, "") <> "" Then Exit Do
                If ShowMessage.CustomBoxMsgs("frmRun_torunsavemodel", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Cancel Then
                    RigeneraTutto(False, True)
                    Exit Sub
                End If
            Loop
        Else
            Dim str As String = model.ModelSource.SourcePath + "\" + model.ModelSource.FileName
            ' A native model is saved in place first, and a failed save ends the routine without
            ' opening the checks.
            If Not DataFile.xSaveToFile(model, str, True, False) Then
                RigeneraTutto(False, True)
                Exit Sub
            End If
        End If
        Dim chk As New FormsCheckers(Me, model, FormatRepositories)
        chk.ShowOutOfPlaneCheckers()
        ' After the checks window the geometric model is updated and the view regenerated.
        model.UpdateGeometricModel(False, False, "", False)
        RigeneraTutto(False, True)

    End Sub

    ''' <summary>
    ''' Reuses the modeller already stored on the model or creates one bound to its DX view. It is
    ''' handed to the mouse manager before Start, so the same instance serves both.
    ''' </summary>
    Sub StartModeller()
        'questa routine attiva il modellatore e lo aggancia
        If model.Modeller Is Nothing Then
            Modeller = New Modeller3DM(model, CType(model.UI.DXView, dxi.DXiView))
            model.Modeller = Modeller
        Else
            Modeller = CType(model.Modeller, Modeller3DM)
        End If
        model.UI.MouseMgr.SetModeller(Modeller)
        Modeller.Start(CType(model.UI.MouseMgr, dxi.MouseModeManager))
    End Sub

    Private Sub UpdateFilterInKeysControl()
        ' The icon and tooltip show which mode FilterInKeys selects; ProcessTreeNodeFilter passes
        ' this flag to SatisfyFilter.
        If FilterInKeys Then
            ToolStripLabel5.Image = FindKey
            ToolStripLabel5.ToolTipText = LM.GetFromDictionary("MainForm", "MainForm_Msg110") 'indica se ricerca per (chiave) o (nome). Clic per modificare
        Else
            ToolStripLabel5.Image = FindNoKey
            ToolStripLabel5.ToolTipText = LM.GetFromDictionary("MainForm", "MainForm_Msg111") 'indica se ricerca per (chiave) o (nome). Clic per modificare
        End If
    End Sub

    ''' <summary>
    ''' Mirror of LegendSetFrames: the drop-down button copies the panel item's look, the two menu
    ''' checks are set opposite, and the frame-legend labels are hidden while the panel-legend
    ''' labels and buttons are shown. A label added to either legend must be toggled in both
    ''' routines.
    ''' </summary>
    Private Sub LegendSetPanels()

        ToolStripDropDownButton5.Image = IndicatoriDiDannoSuiPannelliToolStripMenuItem.Image
        ToolStripDropDownButton5.ImageScaling = IndicatoriDiDannoSuiPannelliToolStripMenuItem.ImageScaling
        ToolStripDropDownButton5.ImageTransparentColor = IndicatoriDiDannoSuiPannelliToolStripMenuItem.ImageTransparentColor
        ToolStripDropDownButton5.Text = IndicatoriDiDannoSuiPannelliToolStripMenuItem.Text

        IndicatoriDiDannoSuiPannelliToolStripMenuItem.Checked = True
        IndicatoriDiDannoSulleAsteToolStripMenuItem.Checked = False
        ToolStripLabel17.Visible = False
        ToolStripLabel15.Visible = False
        ToolStripLabel16.Visible = False
        ToolStripLabel20.Visible = False
        ToolStripLabel10.Visible = False
        ToolStripLabel21.Visible = False

        ToolStripLabel12.Visible = True
        ToolStripLabel13.Visible = True
        ToolStripLabel14.Visible = True
        ToolStripLabelMaschiFless.Visible = True
        ToolStripLabelMaschiTaglio.Visible = True
        ToolStripButton64.Visible = True
        ToolStripButton65.Visible = True

        ToolStripLabel23.Visible = True

    End Sub

    ''' <summary>
    ''' Opposite of LegendSetPanels, showing the frame-level legend labels and hiding every
    ''' panel-level one.
    ''' </summary>
    Private Sub LegendSetFrames()
        'leggenda a livello di asta

        ToolStripDropDownButton5.Image = IndicatoriDiDannoSulleAsteToolStripMenuItem.Image
        ToolStripDropDownButton5.ImageScaling = IndicatoriDiDannoSulleAsteToolStripMenuItem.ImageScaling
        ToolStripDropDownButton5.ImageTransparentColor = IndicatoriDiDannoSulleAsteToolStripMenuItem.ImageTransparentColor
        ToolStripDropDownButton5.Text = IndicatoriDiDannoSulleAsteToolStripMenuItem.Text

        IndicatoriDiDannoSulleAsteToolStripMenuItem.Checked = True
        IndicatoriDiDannoSuiPannelliToolStripMenuItem.Checked = False
        ToolStripLabel17.Visible = True
        ToolStripLabel15.Visible = True
        ToolStripLabel16.Visible = True
        ToolStripLabel20.Visible = True
        ToolStripLabel10.Visible = True
        ToolStripLabel21.Visible = True
        ToolStripLabel12.Visible = False
        ToolStripLabel13.Visible = False
        ToolStripLabel14.Visible = False
        ToolStripLabelMaschiFless.Visible = False
        ToolStripLabelMaschiTaglio.Visible = False
        ToolStripButton64.Visible = False
        ToolStripButton65.Visible = False
        ToolStripLabel23.Visible = False
    End Sub


    ''' <summary>
    ''' ShowLegend and HideLegend set the same controls to opposite states, with Button2 and the
    ''' status label drawn as pressed while the legend is visible.
    ''' </summary>
    Private Sub ShowLegend()
        ToolStrip15.Visible = True
        ToolStrip14.Visible = True
        ToolStripMenuItem14.Checked = True
        Button2.BackColor = Color.DarkGray

        ToolStripStatusLabel9.BorderStyle = Border3DStyle.Sunken
        ToolStripStatusLabel9.BackColor = Color.DarkGray
    End Sub
    Private Sub HideLegend()
        ToolStrip15.Visible = False
        ToolStrip14.Visible = False
        ToolStripMenuItem14.Checked = False
        Button2.BackColor = Color.LightGray

        ToolStripStatusLabel9.BorderStyle = Border3DStyle.Raised
        ToolStripStatusLabel9.BackColor = Color.FromKnownColor(KnownColor.Control)
    End Sub

    Private Sub OpenShearChecks()
        ' An undisposed checks window is reused and maximised. Otherwise a new one is built and
        ' prepared.
        If Not frmChecks Is Nothing AndAlso frmChecks.IsDisposed = False Then
            If frmChecks.Visible Then
                frmChecks.WindowState = FormWindowState.Maximized
            Else
                frmChecks.Visible = True
                frmChecks.WindowState = FormWindowState.Maximized
            End If
        Else
            frmChecks = New _3DMCore.frmChecks

            Dim sp As Frame = Nothing
            If Not IsNothing(model.Selector.Selection) Then
                ' Only a frame selection is cast to Frame and passed to Prepare. Anything else
                ' passes Nothing.
                If model.Selector.Selection.Type = ElementTypeCode.Frame Then
                    sp = CType(model.Selector.Selection, Frame)
                End If
            End If

            ' sp may be Nothing, meaning no frame is preselected.
            frmChecks.Prepare(model, Me, sp)
            frmChecks.Show(Me)
        End If
    End Sub

    Private Sub ToolStripMenuItemFrmNodiChecks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItemFrmNodiChecks.Click, ToolStripButton_NodeChecks.Click
        OpenNodiChecks()
    End Sub


    Private Sub OpenNodiChecks()

        ' With no block level set, the model is updated before the window opens. IsToUpdate is
        ' raised only for the duration of UpdateModel.
        If model.BlockLevel = Model.BlockLevels.None Then
            model.IsToUpdate = True
            UpdateModel()
            model.IsToUpdate = False
        End If

        If Not frmNodiChecks Is Nothing AndAlso frmNodiChecks.IsDisposed = False Then
            If frmNodiChecks.Visible Then
                frmNodiChecks.WindowState = FormWindowState.Maximized
            Else
                frmNodiChecks.Visible = True
                frmNodiChecks.WindowState = FormWindowState.Maximized
            End If
        Else
            frmNodiChecks = New frmNodiChecks2
            ' If Prepare returns False the new window is disposed unshown. The field still holds
            ' it, and its IsDisposed state makes the next call build a fresh one.
            If frmNodiChecks.Prepare(model, Me) Then
                frmNodiChecks.Show(Me)
            Else
                frmNodiChecks.Dispose()
            End If
        End If
    End Sub


    Public Property ShowComputationalModel() As Boolean
        Get
            ' Reads False with no model loaded, and a set without a model is ignored.
            If model Is Nothing Then
                Return False
            End If
            Return model.ShowComputationalModel
        End Get
        Set(ByVal value As Boolean)
            If Not model Is Nothing Then
                model.ShowComputationalModel = value
            End If
        End Set
    End Property

    Sub RemoveLevelByPlanBuilder(ByVal ii As Integer)
    End Sub

    Sub ReadSettings()
        MainUISettings.ReadSettings()
        ' The auto-save timer is set after the settings have been read.
        SetAutoSaveTimer()
    End Sub

    Sub AddThirdPartyControls()
        ' Nothing is added unless GeoAddOn is enabled.
        If UserInfo.GeoAddOn = False Then Exit Sub

        If Not ThirdPartyMenuItems Is Nothing Then
            ' Each reference recorded by an earlier call gets RemoveItem, walking from the last
            ' index down, before the collection is replaced with a new one.
            For ii As Integer = ThirdPartyMenuItems.Count - 1 To 0 Step -1
                ThirdPartyMenuItems.ThirdPartyMenuItemRefCollection(ii).RemoveItem()
            Next
        End If

        ThirdPartyMenuItems = New ThirdPartyMenuItemRefCollection
        ' cerchiamo l'inizio
        Dim p As Integer
        ' Format entries go just after ElementiTipoToolStripMenuItem. If it is absent, p keeps its
        ' default 0 and they start at the top. Each insert advances p, so entries keep their
        ' listed order.
        For ii As Integer = 0 To DefinisciToolStripMenuItem.DropDownItems.Count - 1
            If DefinisciToolStripMenuItem.DropDownItems(ii) Is ElementiTipoToolStripMenuItem Then
                p = ii + 1
                Exit For
            End If
        Next

        For Each ttpm As ThirdPartyModel In model.ThirdPartyModels
            Dim tMenuItems() As ThirdPartyFormatInfo = ttpm.GetFormatInfo()
            If Not tMenuItems Is Nothing Then
                Dim tmi As ToolStripMenuItem
                For Each tFormat As ThirdPartyFormatInfo In tMenuItems
                    tmi = New ToolStripMenuItem(tFormat.Text, tFormat.Image, evtClickOnThirdPartyFormat)
                    tmi.ImageScaling = ToolStripItemImageScaling.None
                    tmi.ImageTransparentColor = Color.Magenta
                    tmi.Tag = tFormat
                    DefinisciToolStripMenuItem.DropDownItems.Insert(p, tmi)
                    ThirdPartyMenuItems.Add(New ThirdPartyMenuItemRef(tmi, DefinisciToolStripMenuItem))
                    p += 1
                Next
            End If
        Next

        ' Each third-party model with non-empty options text adds one entry at the end of
        ' CostruisciToolStripMenuItem.
        For Each ttpm As ThirdPartyModel In model.ThirdPartyModels
            If ttpm.GetOptionsMenuText <> "" Then
                Dim tmi = New ToolStripMenuItem(ttpm.GetOptionsMenuText, ttpm.GetImage, evtClickOnThirdPartyOptions)
                tmi.ImageScaling = ToolStripItemImageScaling.None
                tmi.ImageTransparentColor = Color.Magenta
                tmi.Tag = ttpm
                CostruisciToolStripMenuItem.DropDownItems.Add(tmi)
                ThirdPartyMenuItems.Add(New ThirdPartyMenuItemRef(tmi, CostruisciToolStripMenuItem))
            End If
        Next

        For Each ttpm As ThirdPartyModel In model.ThirdPartyModels
            Dim tMenuItem As ThirdPartyMenuItem
            For Each tMenuItem In ttpm.MenuItems
                If tMenuItem.Context = ThirdPartyMenuItem.ContextEnum.MainForm Then
                    Dim tmi As ToolStripMenuItem
                    Dim root As ToolStripMenuItem
                    Dim rootFound As Boolean
                    Dim menuRoot As MenuStrip = MenuStrip1

                    root = Nothing
                    Dim target As String = ""
                    ' PutInMenu is a "|"-separated menu path, and a trailing "|" is appended so
                    ' the loop also handles the last segment. For example, "FILE|EXPORT" first
                    ' matches a top-level item whose uppercased text starts with "FILE", then an
                    ' entry under it starting with "EXPORT". Segments are compared with uppercased
                    ' text, so they match only when written in capitals.
                    Dim putIn As String = tMenuItem.PutInMenu & "|"

                    Dim x As Integer = InStr(putIn, "|")
                    While x > 0
                        target = Strings.Left(putIn, x - 1)
                        putIn = Mid(putIn, x + 1)

                        If Not menuRoot Is Nothing Then
                            rootFound = False
                            For j As Integer = 0 To menuRoot.Items.Count - 1
                                If Strings.Left(UCase(menuRoot.Items(j).Text), Len(target)) = target Then
                                    root = CType(menuRoot.Items(j), ToolStripMenuItem)
                                    ' Clearing menuRoot marks the top level as done, so later
                                    ' segments search the drop-down of root.
                                    menuRoot = Nothing
                                    rootFound = True
                                    Exit For
                                End If
                            Next
                            If Not rootFound Then
                                ShowMessage.ShowMsg(LM.GetFromDictionary("MainForm", "MainForm_Msg158"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro")
                                ' An unmatched top-level segment shows a warning, and this
                                ' Continue For skips to the next menu item. A later segment that
                                ' matches nothing leaves root at the level already reached.
                                Continue For
                            End If
                        Else
                            For j As Integer = 0 To root.DropDownItems.Count - 1
                                If Strings.Left(UCase(root.DropDownItems(j).Text), Len(target)) = target Then
                                    root = CType(root.DropDownItems(j), ToolStripMenuItem)
                                    Exit For
                                End If
                            Next
                        End If

                        x = InStr(putIn, "|")
                    End While

                    If root Is Nothing Then
                        ShowMessage.ShowMsg(LM.GetFromDictionary("MainForm", "MainForm_Msg159"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro")
                        Continue For
                    End If

                    ' PutAfter chooses the slot. Empty means the end. "<" means just before the
                    ' first separator and ">" just after it. Any other text means after the first
                    ' entry whose uppercased text starts with it. When no separator or entry is
                    ' found, p stays 0 and the item goes first.
                    p = 0
                    If tMenuItem.PutAfter = "" Then
                        p = root.DropDownItems.Count
                    ElseIf tMenuItem.PutAfter = "<" Then
                        For j As Integer = 0 To root.DropDownItems.Count - 1
                            If TypeOf root.DropDownItems(j) Is ToolStripSeparator Then
                                p = j
                                Exit For
                            End If
                        Next
                    ElseIf tMenuItem.PutAfter = ">" Then
                        For j As Integer = 0 To root.DropDownItems.Count - 1
                            If TypeOf root.DropDownItems(j) Is ToolStripSeparator Then
                                p = j + 1
                                Exit For
                            End If
                        Next
                    Else
                        For j As Integer = 0 To root.DropDownItems.Count - 1
                            If Strings.Left(UCase(root.DropDownItems(j).Text), Len(tMenuItem.PutAfter)) = tMenuItem.PutAfter Then
                                p = j + 1
                                Exit For
                            End If
                        Next
                    End If

                    tmi = New ToolStripMenuItem(tMenuItem.Text, tMenuItem.Image, evtClickThirdParty)
                    tmi.Tag = tMenuItem
                    tmi.ImageScaling = tMenuItem.ImageScaling
                    tmi.ImageTransparentColor = tMenuItem.ImageTransparentColor
                    root.DropDownItems.Insert(p, tmi)
                    ThirdPartyMenuItems.Add(New ThirdPartyMenuItemRef(tmi, root))
                End If
            Next
        Next
    End Sub

    Private Sub ClickOnThirdPartyFormat(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag is read late-bound and must hold the ThirdPartyFormatInfo set when the entry was
        ' created.
        Dim tFormatInfo As ThirdPartyFormatInfo = sender.tag
        Select Case tFormatInfo.tpModel.GetID
            Case Model.ThirdPartyID.Base
                ShowMessage.ShowMsg(LM.GetFromDictionary("MainForm", "MainForm_Msg160"), MsgBoxStyle.OkOnly, "3DMacro")

            ' The formats dialog opens only under EU or ITA08 regulations. Otherwise a warning is
            ' shown and the routine returns without the foundation update below.
            Case Model.ThirdPartyID.Geo
                If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = RegulationType.EU _
                    Or model.Regulations.RegulationCollection(model.CurrentRegulation).Type = RegulationType.ITA08 Then
                    _3DMGeoUI.Main.OpenFormats(model, tFormatInfo.tpModel, tFormatInfo.LocalID).ShowDialog(Me)
                Else
                    ShowMessage.ShowMsg(LM.GetFromDictionary("MainForm", "MainForm_Msg168"), MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If
        End Select

        ' Line foundations are updated only if the model was flagged for update, for example by
        ' the dialog.
        If model.IsToUpdate Then UpdateLineFoundations(model)

    End Sub

    Private Sub ClickOnThirdPartyOptions(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Tag holds the ThirdPartyModel stored by AddThirdPartyControls. The regulation gate and
        ' the foundation update follow the same rules as ClickOnThirdPartyFormat.
        Dim tm As ThirdPartyModel = sender.tag
        Select Case tm.GetID
            Case Model.ThirdPartyID.Base
                ShowMessage.ShowMsg(LM.GetFromDictionary("MainForm", "MainForm_Msg161"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "3DMacro")

            Case Model.ThirdPartyID.Geo
                If model.Regulations.RegulationCollection(model.CurrentRegulation).Type = RegulationType.EU _
                    Or model.Regulations.RegulationCollection(model.CurrentRegulation).Type = RegulationType.ITA08 Then
                    _3DMGeoUI.Main.OpenOptions(tm).ShowDialog(Me)
                Else
                    ShowMessage.ShowMsg(LM.GetFromDictionary("MainForm", "MainForm_Msg168"), MsgBoxStyle.Exclamation, "3DMacro")
                    Exit Sub
                End If
        End Select
        If model.IsToUpdate Then UpdateLineFoundations(model)
    End Sub

    Sub ProcessThirdPartyMenuItem(ByVal tpm As ThirdPartyModel, ByVal tpmi As ThirdPartyMenuItem, ByVal data() As ThirdPartyData, ByVal obj() As Object)
        ' Dispatch uses the model attached to the menu item, not the tpm argument, which is only
        ' passed on to the handler.
        Select Case tpmi.tpModel.GetID()
            Case Model.ThirdPartyID.Base
                ShowMessage.ShowMsg(LM.GetFromDictionary("MainForm", "MainForm_Msg162"), MsgBoxStyle.OkOnly, "3DMacro")

            Case Model.ThirdPartyID.Geo
                _3DMGeoUI.Main.ProcessMenuItem(model, tpm, tpmi, data, obj)
        End Select
    End Sub

    Public Sub WriteVersionStory(ByVal vers As Collection)
        ' With no source folder nothing is written. Otherwise VersionStory.txt in that folder is
        ' overwritten.
        If model.ModelSource.SourcePath Is Nothing Then Exit Sub
        Dim p As String = model.ModelSource.SourcePath + "\" + "VersionStory.txt"
        Dim StringOfDate As String = ""
        Using sw As New IO.StreamWriter(p)
            ' Indexes are 1-based, matching the Visual Basic Collection. One line is written per
            ' index up to vers.Count, read from model.CurrentVersList as "version - release -
            ' solver". A Nothing release reuses the text from the previous line.
            For i As Integer = 1 To vers.Count Step 1
                If CType(model.CurrentVersList.Item(i), BaseLyr.CurrentVersion).CurrentRelease IsNot Nothing Then
                    StringOfDate = CType(model.CurrentVersList.Item(i), BaseLyr.CurrentVersion).CurrentRelease
                End If
                sw.WriteLine(CType(model.CurrentVersList.Item(i), BaseLyr.CurrentVersion).CurrentVersion + " - " + StringOfDate + " - " + CType(model.CurrentVersList.Item(i), BaseLyr.CurrentVersion).CurrentSolver)
                sw.Flush()
            Next
        End Using

        ' The file is opened with the application associated with .txt files.
        System.Diagnostics.Process.Start(p)

    End Sub

    Public Sub Prepare3DControl(ByVal mTool As mdlr3dm.mToolCreateFrame)

        CFormatInput1.Only3DFrameFormat = True
        ' The tool's current format is the default, but a selected frame's format takes its place.
        Dim frTemp As FrameTemplate = mTool.CurrentFormat
        If Not model.Selector.Selection Is Nothing AndAlso model.Selector.Selection.Type = ElementTypeCode.Frame Then
            frTemp = model.Selector.Selection.GetAsFrame.Format
        End If
        CFormatInput1.PrepareFIL(Modeller.model, formatType.eTFrame, frTemp, "")
        CFormatInput1.SetAllowNothing(False)
        ' CDec converts the angle. A value outside the control's Minimum and Maximum makes the
        ' assignment throw.
        NumericUpDown2.Value = CDec(mTool.CurrentAngle)
        GroupBox1.Visible = False
        Label9.Visible = True
        Label10.Visible = True
        Label11.Visible = True
        TextBox4.Clear()
        TextBox5.Clear()
        TextBox6.Clear()

    End Sub

End Class
