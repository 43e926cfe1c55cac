' Handles the main form's menu, toolbar, timer and list events, and most handlers pass straight on
' to the model, to a modal dialog or to another member of the form. Each language item hands a
' two-letter code to SetLanguageByUser, and the language drop-down rebuilds its check marks from
' Language.GetLanguage each time it opens. Two timers do background work: tmrAutoSave writes a
' backup to the path that AutoSavePath returns, and tmrAutoView moves the camera through saved
' views flagged for the animated sequence, with ViewCount holding its position between ticks. The
' element-template handlers share NewFrmEditTemplates, which builds the FormatRepositories
' repository before the dialog opens and clears it afterwards. Many handlers read Model without a
' null check.
Imports _3DMCore
Imports dxi
Imports ModelManagement
Imports ThemeManagementUI
Imports _3DMGeoCore
Imports BaseLyr
Imports lang3dm


Partial Public Class MainForm
    Inherits FormBase

#Region "Main Instruction Menu"

    ''' <summary>
    ''' Runs each time the submenu opens, so the check mark and icon of the startup-check item
    ''' always match MainUISettings.CheckUpdatesAtStartup at that moment, with the coloured image
    ''' when the setting is on and the plain one when it is off.
    ''' </summary>
    Private Sub ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles ControllaAggiornamentiAllavvioDi3DMacroToolStripMenuItem.DropDownOpening
        ControllaAutomaticamenteAllavvioToolStripMenuItem.Checked = MainUISettings.CheckUpdatesAtStartup
        If MainUISettings.CheckUpdatesAtStartup Then
            ControllaAutomaticamenteAllavvioToolStripMenuItem.Image = DownloadVersionColor
        Else
            ControllaAutomaticamenteAllavvioToolStripMenuItem.Image = DownloadVersion
        End If
    End Sub

    ''' <summary>
    ''' Wired to two menu items, so both start the same update check with False passed to
    ''' CheckUpdates.
    ''' </summary>
    Private Sub ControllaOraToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControllaOraToolStripMenuItem.Click, InstallaGliAggiornamentiDi3DMacroToolStripMenuItem.Click
        CheckUpdates(False)
    End Sub

    ''' <summary>
    ''' ToggleAutoUpdates runs first, so the test below reads the new value. Turning the option on
    ''' asks at once whether to check now. Turning it off asks nothing.
    ''' </summary>
    Private Sub ControllaAutomaticamenteAllavvioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ControllaAutomaticamenteAllavvioToolStripMenuItem.Click
        ToggleAutoUpdates()
        If MainUISettings.CheckUpdatesAtStartup Then
            AskForUpdatesNow()
        End If
    End Sub

    Private Sub Label2_Click(sender As Object, e As EventArgs) Handles Label2.Click
        StepSlider2.OpenAnalysisList()
    End Sub

    Private Sub ToolStripStatusLabel6_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel6.Click
        ModelSettings(True, False)
    End Sub

    Private Sub NastriCAMToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles NastriCAMToolStripMenuItem1.Click
        ' ctorRepCAM is called on FormatRepositories before that object is handed to PrepareCAM,
        ' so the dialog is prepared against a freshly built CAM repository.
        FormatRepositories.ctorRepCAM()
        Dim fET As New frmEditTemplates
        fET.PrepareCAM(Model, FormatRepositories, Model.UI.UISettings)
        fET.ShowDialog(Me)
    End Sub

    Private Sub FileDiTestodebugToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FileDiTestodebugToolStripMenuItem.Click
        ' The simple analyses are refreshed before the dump, so the written text reflects the
        ' model's current state. The output path is fixed, and the first and last arguments are
        ' Nothing.
        Model.UpdateSimpleAnalyses()
        CreateDataFile(Nothing, "c:\debug_3dmacro.txt", Model, Nothing)
    End Sub

    Private Sub RispristinaNormativaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RispristinaNormativaToolStripMenuItem.Click
        ' Does nothing when no model is loaded. Otherwise the regulation collection is rebuilt
        ' with the device of Model.UI.DXView and False.
        If Not Model Is Nothing Then
            Model.CreateRegulationCollection(Model.UI.DXView.device, False)
        End If
    End Sub

#End Region

#Region "Instruction"

    ''' <summary>
    ''' Wired to DefinisciToolStripMenuItem.DropDownOpening, and its body is empty, so opening that
    ''' menu runs nothing here.
    ''' </summary>
    Private Sub AnalisiToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles DefinisciToolStripMenuItem.DropDownOpening

    End Sub

    ''' <summary>
    ''' Visibility is recomputed on every opening, so both items appear only while
    ''' BaseMain.ExecutionMode is Developer. A change of mode shows up the next time the menu opens.
    ''' </summary>
    Private Sub CostruisciToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles CostruisciToolStripMenuItem.DropDownOpening
        RispristinaNormativaToolStripMenuItem.Visible = (BaseLyr.BaseMain.ExecutionMode = BaseLyr.BaseMain.ExecutionModeType.Developer)
        PersonalizzazioneDelPuntiModelloToolStripMenuItem.Visible = (BaseLyr.BaseMain.ExecutionMode = BaseLyr.BaseMain.ExecutionModeType.Developer)
    End Sub

#End Region

#Region "Output"

    Private Sub EventiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EventiToolStripMenuItem.Click
        ShowEventsLog()
    End Sub

    ''' <summary>
    ''' Public, so other code can pass an AUStatic. The menu item and ToolStripButton60 both call it
    ''' with none, which forwards Nothing. A new FormsVulnerability is built on each call from this
    ''' form, Model and FormatRepositories.
    ''' </summary>
    Public Overloads Sub ShowEventsLog(Optional aus As AUStatic = Nothing)
        Dim f As New PushsetUI.FormsVulnerability(Me, Model, FormatRepositories)
        f.ShowEventsLog(aus)
    End Sub

    Private Sub ToolStripMenuItem25_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem25.Click
        OpenModel(True)
    End Sub

#End Region

#Region "Execute"

    ''' <summary>
    ''' After the modal dialog closes, the status-bar version info is rebuilt and the form is
    ''' repainted, so any option the dialog changed is shown at once.
    ''' </summary>
    Private Sub OpzioniAvanzateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpzioniAvanzateToolStripMenuItem.Click
        Dim frmAo As New frmAdvancedOptions
        frmAo.Prepare(Model, Me)
        frmAo.ShowDialog(Me)
        UpdateStatusBarVersionInfo()
        Refresh()
    End Sub

    Private Sub OutputToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles OutputToolStripMenuItem.DropDownOpening
        ' Hidden on every opening of the Output menu, whatever its Visible value was before.
        StimaDiVulnerabilitàToolStripMenuItem.Visible = False
    End Sub

#End Region


#Region "Menù Configurazione Modello"

#End Region

#Region "Popola barra strumenti"

    Private Sub GenerateMaterialsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenerateMaterialsToolStripMenuItem.Click
        Model.Elements.GenerateReinforcesMaterials()
    End Sub

#End Region

    ''' <summary>
    ''' SetAutoSaveTimer runs only after the modal dialog has closed, so the auto-save timer is set
    ''' up again from whatever the file options now hold.
    ''' </summary>
    Private Sub ToolStripMenuItem26_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem26.Click
        Dim frm_f As New frmFileOpt
        frm_f.Prepare(Me)
        frm_f.ShowDialog(Me)
        SetAutoSaveTimer()
    End Sub

#Region "Salvataggio automatico"

    ''' <summary>
    ''' Models with a file of their own (a data file or a native .tdm file) are auto-saved, to
    ''' autosave.3bk in the source folder. For any other source, the timer is paused while the
    ''' message box is open, so ticks cannot stack up further boxes. It is then re-enabled, so the
    ''' message returns on the next tick.
    ''' </summary>
    Private Sub tmrAutoSave_Tick(sender As Object, e As EventArgs) Handles tmrAutoSave.Tick
        ' With no model loaded, the tick does nothing and the timer keeps running. Model must be
        ' set before AutoSavePath is called, because that function reads it without a check.
        If Not Model Is Nothing Then
            Dim Path = AutoSavePath()
            If Path IsNot Nothing Then
                DataFile.xSaveToFile(Model, Path, True, True)
            Else
                tmrAutoSave.Enabled = False
                CustomBoxMsgs("MainForm_autosave", MsgBoxStyle.Information, "3DMacro")
                tmrAutoSave.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The autosave file of a model with a file of its own (a data file or a native .tdm file);
    ''' Nothing for any other source.
    ''' </summary>
    Private Function AutoSavePath() As String
        ' Plain concatenation: a SourcePath of D:\Work\House gives D:\Work\House\autosave.3bk.
        ' Every other source type falls through to Nothing.
        If Model.ModelSource.SourceType = ModelSourceInfo.ModelSourceType.DataFile OrElse Model.ModelSource.SourceType = ModelSourceInfo.ModelSourceType.NativeFile Then Return Model.ModelSource.SourcePath + "\autosave.3bk"
        Return Nothing
    End Function

#End Region

    ''' <summary>
    ''' Despite the item's name, this runs PrepareModelForExecution with Nothing. GenerateRestraints
    ''' itself is reached from GeneraIVincoliToolStripMenuItem.
    ''' </summary>
    Private Sub GenerateRestraintsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenerateRestraintsToolStripMenuItem.Click
        Model.Elements.PrepareModelForExecution(Nothing)
    End Sub

    Private Sub ToolStripMenuItem27_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem27.Click
        ' The new table is stored on Model.UI before it is shown and before ShowSelectionInfo
        ' runs. Show is modeless, so the main form stays usable while the table is open.
        Dim rt As New frmResponseTable
        Model.UI.frmResponseTable = rt
        rt.Show(Me)
        Model.UI.ShowSelectionInfo()
    End Sub

#Region "Language"

    ''' <summary>
    ''' Each language item passes a two-letter code. The same codes are matched in
    ''' LinguaToolStripMenuItem_DropDownOpening, so adding a language needs a menu item, a handler
    ''' like this one and a new Case there.
    ''' </summary>
    Private Sub EnglishToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnglishToolStripMenuItem.Click
        SetLanguageByUser("en")
    End Sub

    Private Sub ItalianoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ItalianoToolStripMenuItem.Click
        SetLanguageByUser("it")
    End Sub

    Private Sub FrenchToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FrenchToolStripMenuItem.Click
        SetLanguageByUser("fr")
    End Sub

    Private Sub GermanToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GermanToolStripMenuItem.Click
        SetLanguageByUser("de")
    End Sub

    Private Sub SpanishToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpanishToolStripMenuItem.Click
        SetLanguageByUser("es")
    End Sub

    Private Sub PortugueseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PortugueseToolStripMenuItem.Click
        SetLanguageByUser("pt")
    End Sub

    Private Sub TurkishToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TurkishToolStripMenuItem.Click
        SetLanguageByUser("tr")
    End Sub

    Private Sub GreekToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GreekToolStripMenuItem.Click
        SetLanguageByUser("el")
    End Sub

    Private Sub PersianToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PersianToolStripMenuItem.Click
        SetLanguageByUser("fa")
    End Sub

    Private Sub ChineseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChineseToolStripMenuItem.Click
        SetLanguageByUser("zh")
    End Sub

    Private Sub JapaneseToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles JapaneseToolStripMenuItem.Click
        SetLanguageByUser("ja")
    End Sub

    ''' <summary>
    ''' All items are unchecked first, then at most one is checked again, so a stale mark never
    ''' survives. The English item is enabled only when UserInfo.EUAddOn is set, and that same flag
    ''' is passed to Language.GetLanguage.
    ''' </summary>
    Private Sub LinguaToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs) Handles LinguaToolStripMenuItem.DropDownOpening
        ItalianoToolStripMenuItem.Checked = False
        EnglishToolStripMenuItem.Checked = False
        EnglishToolStripMenuItem.Enabled = UserInfo.EUAddOn
        FrenchToolStripMenuItem.Checked = False
        GermanToolStripMenuItem.Checked = False
        ChineseToolStripMenuItem.Checked = False
        SpanishToolStripMenuItem.Checked = False
        PortugueseToolStripMenuItem.Checked = False
        TurkishToolStripMenuItem.Checked = False
        PersianToolStripMenuItem.Checked = False
        GreekToolStripMenuItem.Checked = False
        JapaneseToolStripMenuItem.Checked = False

        ' A code that matches no Case leaves every language item unchecked.
        Select Case Language.GetLanguage(UserInfo.EUAddOn)

            Case "it"
                ItalianoToolStripMenuItem.Checked = True

            Case "en"
                EnglishToolStripMenuItem.Checked = True

            Case "fr"
                FrenchToolStripMenuItem.Checked = True

            Case "de"
                GermanToolStripMenuItem.Checked = True

            Case "es"
                SpanishToolStripMenuItem.Checked = True

            Case "pt"
                PortugueseToolStripMenuItem.Checked = True

            Case "tr"
                TurkishToolStripMenuItem.Checked = True

            Case "el"
                GreekToolStripMenuItem.Checked = True

            Case "fa"
                PersianToolStripMenuItem.Checked = True

            Case "zh"
                ChineseToolStripMenuItem.Checked = True

            Case "ja"
                JapaneseToolStripMenuItem.Checked = True

        End Select

    End Sub

    Private Sub LinguaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LinguaToolStripMenuItem.Click

    End Sub

#End Region

    Private Sub RispostaDellaTraveDiFondazioneToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RispostaDellaTraveDiFondazioneToolStripMenuItem.Click
        ShowElementResponse()
    End Sub

    Private Sub EseguiTestFramesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EseguiTestFramesToolStripMenuItem.Click
        ' bUpd becomes True only on a Yes answer. Answering No still runs FramesTest, passing
        ' False.
        Dim bUpd As Boolean = False
        If ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg073"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, Language.GetFromDictionary("MainForm", "MainForm_Msg074")) = MsgBoxResult.Yes Then
            bUpd = True
        End If
        Model.FramesTest(bUpd)
    End Sub

    Private Sub RiposizionaBarreDegliStrumentiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RiposizionaBarreDegliStrumentiToolStripMenuItem.Click
        RelocToolbars()
    End Sub

    Private Sub ToolStripButton56_Click(sender As Object, e As EventArgs) Handles ToolStripButton56.Click
        ShowFilteredTree()
    End Sub

    Private Sub ToolStripButton57_Click(sender As Object, e As EventArgs) Handles ToolStripButton57.Click
        ' Clearing the filter text and collapsing Panel2 of SplitContainerTree hides the filtered
        ' view. ShowFilteredTree is the path that fills it again.
        ToolStripTextBox1.Text = ""
        SplitContainerTree.Panel2Collapsed = True
    End Sub

    Private Sub ToolStripTextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        ' Keys.Enter and Keys.Return are the same enumeration value, so both tests match the same
        ' key press.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            ShowFilteredTree()
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' Skipped while SuspendPropertyBoxUpdate is set. Only a single selected item updates the
        ' property box; an empty or multiple selection leaves it as it was. CType gives Nothing
        ' for an empty Tag, and that case is skipped.
        If Not MainUISettings.SuspendPropertyBoxUpdate Then
            If ListView1.SelectedItems.Count = 1 Then
                Dim selectedElement = CType(ListView1.SelectedItems(0).Tag, Element)
                If selectedElement IsNot Nothing Then
                    UpdatePropertyBoxForElement(selectedElement)
                End If
            End If
        End If
    End Sub


    Private Sub RemoveCustomeReinforceGFrames_Click(sender As Object, e As EventArgs) Handles RemoveCustomeReinforceGFrames.Click
        ' The first confirmation is always asked. The second is asked only when a wall is
        ' selected. A No at either one exits before anything changes.
        Dim wall As Surface = Model.SelectedWall(False)
        Dim ShowMessage = ShowMsg("Elimanare la personalizzazione delle armature da tutte le aste?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro")
        If ShowMessage = MsgBoxResult.No Then Exit Sub
        If wall IsNot Nothing Then
            ShowMessage = ShowMsg("Elimanare la personalizzazione delle armature da tutte le aste della parete " & wall.Id.ToString & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro")
            If ShowMessage = MsgBoxResult.No Then Exit Sub
        End If
        ' Only GFrames of the first trace of the first wall in WallCollection are walked, and
        ' Nothing entries are skipped. With no selected wall, every such GFrame loses both custom
        ' reinforcements. With a wall selected, only those whose AfferenceWalls contain it lose
        ' them.
        For Each gFrame As TDBGeometryFrame In Model.Elements.Walls.WallCollection(0).Traces.TraceCollection(0).GFrames
            If gFrame IsNot Nothing Then
                If wall Is Nothing OrElse gFrame.AfferenceWalls.Contains(wall) Then
                    gFrame.StirrupCustomReinforcement = Nothing
                    gFrame.LongitudinalCustomReinforcement = Nothing
                End If

            End If
        Next

    End Sub

    Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Reached after the startup check is switched on. A Yes runs the same CheckUpdates(False) as
    ''' the check-now item.
    ''' </summary>
    Private Sub AskForUpdatesNow()
        If CustomBoxMsgs("MainForm_updateprogram10", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then
            CheckUpdates(False)
        End If

    End Sub

    Private Sub ToolStripButton58_Click(sender As Object, e As EventArgs) Handles ToolStripButton58.Click
        ' Toggles only while the computational model is shown, so this button can only hide it and
        ' repeated clicks change nothing. ToolStripButton59 is the mirror and can only show it.
        If ShowComputationalModel Then ToggleShowComputationalModel()
    End Sub

    Private Sub ToolStripButton59_Click(sender As Object, e As EventArgs) Handles ToolStripButton59.Click
        If Not ShowComputationalModel Then ToggleShowComputationalModel()
    End Sub

    Private Sub ToolStripLabel7_Click(sender As Object, e As EventArgs) Handles ToolStripLabel7.Click

    End Sub

    ''' <summary>
    ''' Unlike the two buttons, a double-click always flips the current state.
    ''' </summary>
    Private Sub ToolStripLabel7_DoubleClick(sender As Object, e As EventArgs) Handles ToolStripLabel7.DoubleClick
        ToggleShowComputationalModel()
    End Sub

    Private Sub AvviaSequenzaVisteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AvviaSequenzaVisteToolStripMenuItem.Click
        ' The same item starts and stops the sequence. Starting needs CountAnimatedSequence to be
        ' at least 2; with fewer, a warning is shown and the timer stays off.
        If tmrAutoView.Enabled = False Then
            If Model.SavedViews.CountAnimatedSequence < 2 Then
                CustomBoxMsgs("MainForm_transview", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If
            tmrAutoView.Start()
        Else
            tmrAutoView.[Stop]()
        End If
    End Sub

    Private Sub tmrAutoView_Tick(sender As Object, e As EventArgs) Handles tmrAutoView.Tick
        ' With no model, no saved views or an empty collection, the tick does nothing but the
        ' timer keeps running.
        If Not Model Is Nothing AndAlso Not Model.SavedViews Is Nothing AndAlso Model.SavedViews.Count <> 0 Then

            ' Step one position forward, wrapping past the last index to 0. With Count 4 and
            ' ViewCount 3, it becomes 4, which exceeds 3, so it resets to 0.
            ViewCount += 1

            If ViewCount > Model.SavedViews.Count - 1 Then ViewCount = 0
            Dim cnt As Integer = 0
            ' Skips views not flagged IncludeInAnimatedSequence, wrapping as above. cnt counts the
            ' skips, so when no view is flagged the loop cannot run forever. With Count 4, the
            ' fifth skip makes cnt 5, which exceeds 4, and the timer stops.
            Do While Model.SavedViews.ViewSettingsCollection(ViewCount).IncludeInAnimatedSequence = False


                ViewCount += 1
                cnt += 1
                If ViewCount > Model.SavedViews.Count - 1 Then ViewCount = 0
                If cnt > Model.SavedViews.Count Then
                    tmrAutoView.Stop()
                    Exit Sub
                End If
            Loop

            ' ViewCount keeps this index, so the next tick continues from the view shown here.
            Dim sV As Camera = Model.SavedViews.ViewSettingsCollection(ViewCount)


            Model.UI.SetView(sV)


        End If


    End Sub

    ''' <summary>
    ''' After confirmation, every frame of WallCollection(0) is removed first. Then every trace of
    ''' every wall is scanned for GFrames left with no mesh, with no Frame on their first mesh
    ''' frame, or with that Frame in the wall whose ModelIndex is 0. Each removal is logged at
    ''' Developer level.
    ''' </summary>
    Private Sub EliminaFramesEGFramesDelWall0ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaFramesEGFramesDelWall0ToolStripMenuItem.Click
        Dim ShowMessage = ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg090"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, Language.GetFromDictionary("MainForm", "MainForm_Msg091"))
        If ShowMessage = MsgBoxResult.No Then Exit Sub
        ' Iterating from the last index down means each RemoveFrame call shifts only entries that
        ' have already been visited.
        For f = Model.Elements.Walls.WallCollection(0).Elements.Frames.Count - 1 To 0 Step -1
            Model.Elements.Walls.WallCollection(0).RemoveFrame(Model.Elements.Walls.WallCollection(0).Elements.Frames.FrameCollection(f), True, False, False)
        Next

        'Delete all GFrames relarive to the wall 0
        For Each w As Surface In Model.Elements.Walls
            For Each t As Trace In w.Traces
                ' Walks downward for the same reason. RemoveAt(x) moves only the higher, already
                ' visited entries.
                For x As Integer = t.GFrames.Count - 1 To 0 Step -1
                    If t.GFrames.TDBGeometryFrameCollection(x).Mesh.Count = 0 Then
                        Logger.Log("MainForm>EliminaFramesEGFramesDelWall0ToolStripMenuItem_Click>Case1: remove GFrame (" & x.ToString & ", " & t.GFrames.TDBGeometryFrameCollection(x).ToString & ") in wall(" & w.Id.ToString & ") trace (" & t.Index.ToString & ")", DebugLevel.Developer, True)
                        t.GFrames.RemoveAt(x)
                        ' Needed after RemoveAt: the following tests would index x again, which
                        ' then holds an already visited GFrame or is past the end.
                        Continue For
                    End If
                    ' Reached only when Mesh has at least one entry, so index 0 exists here.
                    If t.GFrames.TDBGeometryFrameCollection(x).Mesh.TDBMeshFrameCollection(0).Frame Is Nothing Then
                        Logger.Log("MainForm>EliminaFramesEGFramesDelWall0ToolStripMenuItem_Click>Case2: remove GFrame (" & x.ToString & ", " & t.GFrames.TDBGeometryFrameCollection(x).ToString & ") in wall(" & w.Id.ToString & ") trace (" & t.Index.ToString & ")", DebugLevel.Developer, True)
                        t.GFrames.RemoveAt(x)
                        Continue For
                    End If
                    ' The last test needs no Continue For, because nothing after it reads index x.
                    If t.GFrames.TDBGeometryFrameCollection(x).Mesh.TDBMeshFrameCollection(0).Frame.Wall.ModelIndex = 0 Then
                        Logger.Log("MainForm>EliminaFramesEGFramesDelWall0ToolStripMenuItem_Click>Case3: remove GFrame (" & x.ToString & ", " & t.GFrames.TDBGeometryFrameCollection(x).ToString & ") in wall(" & w.Id.ToString & ") trace (" & t.Index.ToString & ")", DebugLevel.Developer, True)
                        t.GFrames.RemoveAt(x)
                    End If
                Next
            Next
        Next
    End Sub

    Private Sub ToolStripButton60_Click(sender As Object, e As EventArgs) Handles ToolStripButton60.Click
        ShowEventsLog()
    End Sub


    Private Sub EliminaFramesConNodiCoincidentiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaFramesConNodiCoincidentiToolStripMenuItem.Click
        Model.Elements.RemoveNullFrames(False)
    End Sub

    ''' <summary>
    ''' Works only with MixedStructuresAddOn; without it, only an information message appears. A
    ''' selection that is missing or is not a Frame does nothing and shows no message.
    ''' </summary>
    Private Sub ModificaArmaturaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ModificaArmaturaToolStripMenuItem.Click
        If UserInfo.MixedStructuresAddOn Then
            If Model.Selector.Selection IsNot Nothing Then
                If Model.Selector.Selection.Type = ElementType.Frame Then
                    ' The cast relies on the ElementType.Frame check just above.
                    Dim gF As TDBGeometryFrame = CType(Model.Selector.Selection, Frame).GeometryFrame
                    If gF Is Nothing Then
                        ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg092"), MsgBoxStyle.Exclamation, "3DMacro")
                        Exit Sub
                    End If
                    ' Each check below refuses the edit with its own message: a section shape
                    ' other than SectionShapeRectangularSolid, a section that is not composite, or
                    ' any mesh frame whose Frame has a section node.
                    If TypeOf gF.GetSection.Shape IsNot SectionShapeRectangularSolid Then
                        ShowMsg(Language.GetFromDictionary("MainForm", "NoCustomizedSteelreinforcement1"), MsgBoxStyle.Exclamation, "3DMacro")
                        Exit Sub
                    End If
                    If Not gF.GetSection.Composite Then
                        ShowMsg(Language.GetFromDictionary("MainForm", "NoCustomizedSteelreinforcement2"), MsgBoxStyle.Exclamation, "3DMacro")
                        Exit Sub
                    End If
                    For Each mF As TDBMeshFrame In gF.Mesh
                        If mF.Frame.GetSectionNode IsNot Nothing Then
                            ShowMsg(Language.GetFromDictionary("MainForm", "NoCustomizedSteelreinforcement3"), MsgBoxStyle.Exclamation, "3DMacro")
                            Exit Sub
                        End If
                    Next

                    ' Opened maximised and modal only after all checks pass.
                    Dim frmEF As New frmEditFrame
                    frmEF.Prepare(gF, Model)
                    frmEF.WindowState = FormWindowState.Maximized

                    frmEF.ShowDialog(Me)
                    ' After the dialog closes, BaseMain's pre-filter context is set to
                    ' UpdateMainFormCommandsWithoutPreFilter and this form is recorded as the
                    ' pre-filtering form.
                    BaseLyr.BaseMain.PreFilteringContext = BaseLyr.BaseMain.PreFilterContextEnum.UpdateMainFormCommandsWithoutPreFilter
                    BaseLyr.BaseMain.PreFilteringForm = Me
                End If
            End If
        Else
            ShowMsg(Language.GetFromDictionary("MainForm", "MainForm_Msg093"), MsgBoxStyle.Information, "3DMacro")
        End If

    End Sub

    Private Sub ToolStripTextBox1_Click(sender As Object, e As EventArgs) Handles ToolStripTextBox1.Click

    End Sub

    Private Sub PersonalizzazioneDelPuntiModelloToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PersonalizzazioneDelPuntiModelloToolStripMenuItem.Click
        ' Reachable only in Developer mode, because CostruisciToolStripMenuItem_DropDownOpening
        ' hides the item otherwise.
        Dim t As New frmModelJoints
        t.Prepare(Model)
        t.ShowDialog(Me)
    End Sub

    Private Sub CostruisciToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CostruisciToolStripMenuItem.Click

    End Sub

    Private Sub EliminaTutteLeVisteSalvateToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EliminaTutteLeVisteSalvateToolStripMenuItem.Click
        ' A Nothing collection and an empty one both give the same no-views message and exit.
        If Model.SavedViews Is Nothing Then
            CustomBoxMsgs("MainForm_nosavedview", MsgBoxStyle.Information, "3DMacro")
            Exit Sub
        Else
            If Model.SavedViews.Count = 0 Then
                CustomBoxMsgs("MainForm_nosavedview", MsgBoxStyle.Information, "3DMacro")
                Exit Sub
            End If
        End If
        ' One view asks a single-view question; more than one passes Count as the third argument
        ' to CustomBoxMsgs. Only a Yes clears the views.
        If Model.SavedViews.Count = 1 Then
            If CustomBoxMsgs("MainForm_eraseview1", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.Yes Then Model.SavedViews.Clear()
            Exit Sub
        End If
        If CustomBoxMsgs("MainForm_eraseview2", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Model.SavedViews.Count) = MsgBoxResult.Yes Then Model.SavedViews.Clear()
    End Sub

    ''' <summary>
    ''' Pressing the tree's label or ToolStrip3 hides the model tree and sets the tree-drag cursor
    ''' on PictureBox2. Pressing the property label or ToolStrip2 does the same for the property
    ''' box. All four act only while ToolStripButton69 is hidden.
    ''' </summary>
    Private Sub ToolStripLabel2_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripLabel2.MouseDown
        If ToolStripButton69.Visible = False Then
            HideModelTree()
            PictureBox2.Cursor = CustomCursors.CursorDragTree
        End If
    End Sub

    Private Sub ToolStripLabel1_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStripLabel1.MouseDown
        If ToolStripButton69.Visible = False Then
            HidePropertyBox()
            PictureBox2.Cursor = CustomCursors.CursorDragProps
        End If
    End Sub

    Private Sub ToolStrip3_MouseDown(sender As Object, e As MouseEventArgs) Handles ToolStrip3.MouseDown
        If ToolStripButton69.Visible = False Then
            HideModelTree()
            PictureBox2.Cursor = CustomCursors.CursorDragTree
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this handler is wired to ToolStrip2.MouseDown and receives MouseEventArgs.
    ''' </summary>
    Private Sub ToolStrip2_ItemClicked(sender As Object, e As MouseEventArgs) Handles ToolStrip2.MouseDown
        If ToolStripButton69.Visible = False Then
            HidePropertyBox()
            PictureBox2.Cursor = CustomCursors.CursorDragProps
        End If
    End Sub

    Private Sub VisteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VisteToolStripMenuItem.Click
        Dim SView As New frmSavedViews
        SView.Prepare(Model)
        SView.ShowDialog(Me)

    End Sub

#Region "Modelli elementi"
    ''' <summary>
    ''' Builds the repository, opens the editor on the page given by CurrentIndex, then runs
    ''' UpdateModel once the dialog closes. The form is disposed and Repository set to Nothing
    ''' afterwards, so each opening builds a new repository. Callers pass 0 to 4, and the toolbar
    ''' button passes UISettings.LastElementTemplate.
    ''' </summary>
    Private Sub NewFrmEditTemplates(Optional CurrentIndex As Integer = 0)
        FormatRepositories.ctorRepository()
        Dim fEditTemplates As New frmEditTemplates
        fEditTemplates.PrepareElements(Model, FormatRepositories, Model.UI.UISettings, CurrentIndex)
        fEditTemplates.ShowDialog(Me)
        UpdateModel()
        fEditTemplates.Dispose()
        FormatRepositories.Repository = Nothing
    End Sub

    Private Sub ToolStripButton52_ButtonClick(sender As Object, e As EventArgs) Handles ToolStripButton52.ButtonClick
        NewFrmEditTemplates(Model.UI.UISettings.LastElementTemplate)
    End Sub

    Private Sub MuratureToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MuratureToolStripMenuItem.Click, MuratureToolStripMenuItem1.Click
        NewFrmEditTemplates(0)
    End Sub

    Private Sub SettiInCaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SettiInCaToolStripMenuItem.Click, SettiInCaToolStripMenuItem1.Click
        NewFrmEditTemplates(1)
    End Sub

    Private Sub AsteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AsteToolStripMenuItem.Click, AsteToolStripMenuItem1.Click
        ' The section repository is built here only for index 2, before NewFrmEditTemplates builds
        ' its own repository.
        FormatRepositories.ctorRepSections()
        NewFrmEditTemplates(2)
    End Sub

    Private Sub SolaiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SolaiToolStripMenuItem.Click, SolaiToolStripMenuItem1.Click
        NewFrmEditTemplates(3)
    End Sub

    Private Sub FondazioniToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FondazioniToolStripMenuItem.Click, FondazioniToolStripMenuItem1.Click
        NewFrmEditTemplates(4)
    End Sub

    Private Sub SezioniPerAstaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SezioniPerAstaToolStripMenuItem.Click
        FormatRepositories.ctorRepSections()
        Dim fET As New frmEditTemplates

        ' The dialog is shown only when PrepareSections returns True. DoEvents lets pending window
        ' messages run before the modal loop starts.
        If fET.PrepareSections(Model, FormatRepositories, Model.UI.UISettings) Then
            Application.DoEvents()
            fET.ShowDialog(Me)
        End If
    End Sub

    Private Sub SezioniPerSolaioToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SezioniPerSolaioToolStripMenuItem.Click
        FormatRepositories.ctorRepository()
        Dim fET As New frmEditTemplates

        ' PrepareFloorSections has no return value checked here, so the dialog always opens.
        fET.PrepareFloorSections(Model, FormatRepositories, Model.UI.UISettings)
        Application.DoEvents()
        fET.ShowDialog(Me)
    End Sub
#End Region

    Private Sub GeneraIVincoliToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GeneraIVincoliToolStripMenuItem.Click
        Model.Elements.GenerateRestraints()
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        OutOfPlaneChecks()
    End Sub

    Private Sub CondizioniDiCaricoToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles CondizioniDiCaricoToolStripMenuItem1.Click
        Dim f As New frmLoadConditions
        f.Prepare(Model)
        f.ShowDialog(Me)
    End Sub

    Private Sub CarichiToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        Dim form_Carichi As New frmLoadType
        form_Carichi.Prepare(Model, 0)
        form_Carichi.ShowDialog(Me)
    End Sub
End Class
