' Prepares the plan editor form for a model and reports whether it can open. Prepare stores the
' model, sets menu and toolbar visibility from user flags, builds the units and template
' dropdowns, and creates the shared frmPlanBuilder2Utility through InitExPictureBox. It then picks
' the working level and copies the model's current selection into ElementsSelected. The model must
' be assigned before InitExPictureBox, and the utility must exist before any template handler is
' wired to it. updateComboBoxLevel and updateComboBoxWall rebind their combos while suspendEvent
' is held True, then clear it and redraw the picture box.
Imports System.IO
Imports _3DMacroUI.ToolStripRendererSirio
Imports ModelManagement
Imports SirioPlugin.LicenseManager
Imports _3DMCore
Imports ModelManagement.ModelSelector
Imports _3DMCore.Wall
Imports _3DMCore.GeomFrame
Imports ThemeManagementUI

Partial Public Class frmPlanBuilder2
    Inherits ThemeManagementUI.FormBase

    ''' <summary>
    ''' Returns False when the model has no levels, or when it opens in the wall builder with no
    ''' wall selected and the user declines to continue. Otherwise it returns True. levelIndex is
    ''' used directly as an index into the floor-level collection, after the empty-levels check.
    ''' </summary>
    Public Function Prepare(ByVal m As _3DMCore.Model, ByVal PreFilterContext As BaseLyr.BaseMain.PreFilterContextEnum, ByVal reps As _3DMCore.FormatRepositories, Optional levelIndex As Integer = 0) As Boolean


        ' Cleared at the start. updateComboBoxLevel later sets it True and back to False around
        ' its rebinding.
        suspendEvent = False
        InitDictionary()

        ' model is assigned first because the menu loops, the level lookup and InitExPictureBox
        ' all read it.
        model = m
        FormatRepositories = reps
        ShowReferenceSystem = True


        WB_Muro4ClickMenuItem.Visible = False
        model.ShowUpperLimit = True
        ' Or does not short-circuit, so m.UserInfo is read even in SIRIO_LABS mode. The two
        ' branches differ only in visibility. Cut, Copy, Paste and Cancella are hidden in both.
        If BaseLyr.BaseMain.ExecutionMode = BaseLyr.BaseMain.ExecutionModeType.SIRIO_LABS Or m.UserInfo.OneOfUs Then

            ToolStripMenuItem2.Visible = True
            ToolStripMenuItem13.Visible = True
            RedoToolStripMenuItem.Visible = True
            RedoToolStripSplitButton.Visible = True
            CutToolStripMenuItem.Visible = False
            CopyToolStripMenuItem.Visible = False
            PasteToolStripMenuItem.Visible = False
            CancellaToolStripMenuItem.Visible = False
            ContattoSolaioparetiToolStripMenuItem.Visible = True
            ElementiDellaMeshToolStripMenuItem.Visible = True
            NascondiLegendaMaschiToolStripMenuItem.Visible = True
            ModelloToolStripMenuItem.Visible = True
            SelectAllToolStripMenuItem.Visible = True
            LineeDiTaglio0ToolStripMenuItem.Visible = True
            ToolStripMenuItem53.Visible = True


        Else
            ToolStripMenuItem2.Visible = False
            ToolStripMenuItem13.Visible = False
            RedoToolStripMenuItem.Visible = False
            RedoToolStripSplitButton.Visible = False
            CutToolStripMenuItem.Visible = False
            CopyToolStripMenuItem.Visible = False
            PasteToolStripMenuItem.Visible = False
            CancellaToolStripMenuItem.Visible = False
            ContattoSolaioparetiToolStripMenuItem.Visible = False
            ElementiDellaMeshToolStripMenuItem.Visible = False
            NascondiLegendaMaschiToolStripMenuItem.Visible = False
            ModelloToolStripMenuItem.Visible = False
            SelectAllToolStripMenuItem.Visible = False
            LineeDiTaglio0ToolStripMenuItem.Visible = False

            ToolStripMenuItem53.Visible = False
        End If

        ' Uses the same image pattern as the unit items: no scaling, with magenta drawn as
        ' transparent.
        InPrimoPianoToolStripMenuItem.Image = LineReferenceOnTop_Icon

        InPrimoPianoToolStripMenuItem.ImageScaling = ToolStripItemImageScaling.None
        InPrimoPianoToolStripMenuItem.ImageTransparentColor = Color.Magenta
        ' Checked mirrors RefLinesOnTop.
        InPrimoPianoToolStripMenuItem.Checked = model.RefLinesOnTop


        UpdateViewFilterButtons()

        ' MixedStructuresAddOn shows or hides these four items and their separator together.
        If m.UserInfo.MixedStructuresAddOn Then
            PB_WB_PilastroToolStripMenuItem.Visible = True
            PilastroToolStripMenuItem1.Visible = True
            PB_WB_ToolStripMenuItem22.Visible = True
            ToolStripMenuItem29.Visible = True
            ToolStripSeparator32.Visible = True
        Else
            PB_WB_PilastroToolStripMenuItem.Visible = False
            PilastroToolStripMenuItem1.Visible = False
            PB_WB_ToolStripMenuItem22.Visible = False
            ToolStripSeparator32.Visible = False
            ToolStripMenuItem29.Visible = False

        End If
        PB_WB_AperturaMenuItem.Visible = True
        ShowColumnsAxes = False
        ShowColumnsInsertion = False
        ' A new renderer is created on each Prepare. It receives the utility later through SetTDB,
        ' once InitExPictureBox has created it.
        MainToolStripRenderer = New TDBToolStripRenderer2
        ExPictureBox1.SuspendEvents = False
        ' Keeps the form title as it stood when Prepare ran.
        Basetext = Me.Text

        ' The early return happens before the theme, units, utility and menus are set up. The
        ' assignments above it have already taken effect.
        If model.Levels.Count = 0 Then
            ShowMessage.CustomBoxMsgs("frmPlanBuilder_err1", MsgBoxStyle.Exclamation, "3DMacro")
            Return False
        End If


        If ColorManagement.ApplyCustomTheme Then ApplyTheme()


        ' Processes pending window messages before the units dropdown is rebuilt.
        Application.DoEvents()
        ' The dropdown is cleared first so entries are not duplicated. Each unit item carries its
        ' UnitSet in Tag, and all share the evtClickOnUnits handler.
        ToolStripDropDownButton2.DropDownItems.Clear()
        For Each unit As BaseLyr.UnitSet In model.UnitSets

            Dim nuovo As ToolStripDropDownItem
            nuovo = ToolStripDropDownButton2.DropDownItems.Add(unit.Name, Nothing, evtClickOnUnits)
            nuovo.ImageTransparentColor = Color.Magenta
            nuovo.Image = UnitsImage
            nuovo.Tag = unit
        Next
        ' The button caption shows the name of the model's current unit set.
        ToolStripDropDownButton2.Text = model.CurrentUnits.Name

        FormatContainerDocked = True
        CoordinateContainerDocked = True

        ShowFloorContact = False
        ShowMeshDown = False
        ShowMeshUp = False
        ShowPlanLineModelPlane = False
        ShowPlanLineThickness = True
        ShowPlanLineOpenings = True
        ShowTies = True

        SplitContainer1.Panel2Collapsed = True
        ' The split button copies the image, scaling and text of its default item, so it looks
        ' like that item.
        Me.ToolStripSplitButton1.DefaultItem = Me.PL_WB_LineaDiPiantaToolStripMenuItem
        Me.ToolStripSplitButton1.Image = Me.ToolStripSplitButton1.DefaultItem.Image
        Me.ToolStripSplitButton1.ImageScaling = Me.ToolStripSplitButton1.DefaultItem.ImageScaling
        Me.ToolStripSplitButton1.Text = Me.ToolStripSplitButton1.DefaultItem.Text

        RelocToolbars()

        UpdateDirectionLinesControls()
        ''''''''''''''' istanza della classe di utility associata alla toolbar  '''''''''''''''''''

        InitExPictureBox()

        ' A model with any block level enters block mode here. Otherwise the toggle button
        ' ToolStripButton51 is hidden.
        If model.BlockLevel <> _3DMCore.Model.BlockLevels.None Then
            SetModelBlockMode(False)
        Else
            ToolStripButton51.Visible = False
        End If

        ' These two separate checks each hide one item from users who are not OneOfUs.
        If model.UserInfo.OneOfUs = False Then
            ToolStripMenuItem37.Visible = False
        End If

        If model.UserInfo.OneOfUs = False Then
            VisualizzaLesposizioneAlVentoToolStripMenuItem.Visible = False
        End If
        ' Sets the utility's working level by position. For example, levelIndex 0 takes the first
        ' floor level, which updateComboBoxLevel then selects.
        utility._level = model.Levels.TDBFloorLevelCollection(levelIndex)

        updateComboBoxLevel()
        ''''''''''''''''''''''''''popolazione toolbar''''''''''''''''''''''''''
        Dim buttonItem As ToolStripMenuItem
        ' AddressOf utility.X binds each handler to the utility instance created by
        ' InitExPictureBox. Panel and RC wall templates share one submenu and one handler, and
        ' each item carries its template in Tag.
        For Each wallTemp As WallTemplate In model.Elements.PanelTemplates
            buttonItem = New ToolStripMenuItem(wallTemp.Name, Nothing)
            AddHandler buttonItem.Click, AddressOf utility.ApplyWallTemplate
            buttonItem.Tag = wallTemp
            FormatoToolStripMenuItem1.DropDownItems.Add(buttonItem)
        Next

        For Each wallTemp As RCWallTemplate In model.Elements.RCWallTemplates
            buttonItem = New ToolStripMenuItem(wallTemp.Name, Nothing)
            AddHandler buttonItem.Click, AddressOf utility.ApplyWallTemplate
            buttonItem.Tag = wallTemp
            FormatoToolStripMenuItem1.DropDownItems.Add(buttonItem)
        Next
        ' A Line-shaped template adds one item to the base-foundation menu. A Point-shaped
        ' template adds three: columns, beam node 1 and beam node 2. Other shapes add nothing. For
        ' example, two Line templates and one Point template give two items in the first menu and
        ' one in each of the other three.
        For Each wallTemp As FoundationTemplate In model.Elements.FoundationTemplates
            If wallTemp.FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
                buttonItem = New ToolStripMenuItem(wallTemp.Name, Nothing)
                AddHandler buttonItem.Click, AddressOf utility.ApplyLineFoundationTemplate
                buttonItem.Tag = wallTemp
                CreamodificaFondazioneAllaBaseToolStripMenuItem.DropDownItems.Add(buttonItem)
            ElseIf wallTemp.FoundationShape = FoundationTemplate.FoundationShapeEnum.Point Then
                buttonItem = New ToolStripMenuItem(wallTemp.Name, Nothing)
                AddHandler buttonItem.Click, AddressOf utility.ApplyPointFoundationTemplate
                buttonItem.Tag = wallTemp
                CreamodificaFondazioneAllaBasePilastriToolStripMenuItem.DropDownItems.Add(buttonItem)

                buttonItem = New ToolStripMenuItem(wallTemp.Name, Nothing)
                AddHandler buttonItem.Click, AddressOf utility.ApplyPointFoundationTemplateTraveNodo1
                buttonItem.Tag = wallTemp
                ToolStripMenuItemTraveVincolo1.DropDownItems.Add(buttonItem)

                buttonItem = New ToolStripMenuItem(wallTemp.Name, Nothing)
                AddHandler buttonItem.Click, AddressOf utility.ApplyPointFoundationTemplateTraveNodo2
                buttonItem.Tag = wallTemp
                ToolStripMenuItemTraveVincolo2.DropDownItems.Add(buttonItem)

            End If
        Next
        ' Appends a "Nessuno" item with Tag Nothing to both beam-node menus, after the templates,
        ' so each handler can be called with no template.
        buttonItem = New ToolStripMenuItem("Nessuno", Nothing)
        AddHandler buttonItem.Click, AddressOf utility.ApplyPointFoundationTemplateTraveNodo1
        buttonItem.Tag = Nothing
        ToolStripMenuItemTraveVincolo1.DropDownItems.Add(buttonItem)
        buttonItem = New ToolStripMenuItem("Nessuno", Nothing)
        AddHandler buttonItem.Click, AddressOf utility.ApplyPointFoundationTemplateTraveNodo2
        buttonItem.Tag = Nothing
        ToolStripMenuItemTraveVincolo2.DropDownItems.Add(buttonItem)


        ' Makes a second pass over the same foundation templates. Only Line shapes go to
        ' ToolStripDropDownButton4, with the apply-to-all handler.
        For Each wallTemp As FoundationTemplate In model.Elements.FoundationTemplates
            If wallTemp.FoundationShape = FoundationTemplate.FoundationShapeEnum.Line Then
                buttonItem = New ToolStripMenuItem(wallTemp.Name, Nothing)
                AddHandler buttonItem.Click, AddressOf utility.ApplyLineToAllFoundationTemplate
                buttonItem.Tag = wallTemp
                ToolStripDropDownButton4.DropDownItems.Add(buttonItem)
            End If
        Next
        For Each frameTemp As FrameTemplate In model.Elements.FrameTemplates
            ' Every frame template except Column type becomes a beam item.
            If frameTemp.FrameType <> FrameTemplate.FrameTypeEnum.Column Then
                buttonItem = New ToolStripMenuItem(frameTemp.Name, Nothing)
                AddHandler buttonItem.Click, AddressOf utility.ApplyFrameTemplate
                buttonItem.Tag = frameTemp
                CreamodificaTraveToolStripMenuItem.DropDownItems.Add(buttonItem)
            End If
        Next
        ' Each load point and load span is itself the Tag of its menu item.
        For Each loadPoint As LoadPoint In model.Elements.LoadPoints
            buttonItem = New ToolStripMenuItem(loadPoint.Name, Nothing)
            AddHandler buttonItem.Click, AddressOf utility.ApplyLoadPointTemplate
            buttonItem.Tag = loadPoint
            CarichiPuntualiFormatoToolStripMenuItem.DropDownItems.Add(buttonItem)
        Next

        For Each loadSpan As LoadSpan In model.Elements.LoadSpans
            buttonItem = New ToolStripMenuItem(loadSpan.Name, Nothing)
            AddHandler buttonItem.Click, AddressOf utility.ApplyLoadSpanTemplate
            buttonItem.Tag = loadSpan
            CarichiLineaFormatoToolStripMenuItem.DropDownItems.Add(buttonItem)
        Next

        ' Now that the utility exists, it is handed to the renderer, and the mode buttons are
        ' refreshed with no active mode.
        MainToolStripRenderer.SetTDB(True, utility)
        utility.UpdateModeOfUseButtons(Nothing)


        SetColorCriterion(ColorCriterion, False)
        ' Wall-builder context: a single wall is edited, and the selection maps to wall-builder
        ' objects.
        If PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallBuilder Then
            utility.PreFilterContext = PreFilterContext

            ' Seeded from the model's selected wall. The Nothing test after GetWallSelected reads
            ' utility.WallSelected as it stands after that call.
            utility.WallSelected = model.SelectedWall(False)
            ElementsSelected.Clear()
            ' Only a single selection is mirrored. In the computational view the element itself is
            ' added. Otherwise a panel or body maps to its Region, a foundation beam to its
            ' trace's foundation, and another frame to its geometry frame; each is marked
            ' Selected.
            If model.Selector.SelectionMode = _3DMCore.ModelSelector.SelectionModeType.SingleSelection Then
                If model.Selector.Selection IsNot Nothing Then
                    If model.ShowComputationalModel Then
                        ElementsSelected.Add(model.Selector.Selection)
                    Else
                        Select Case model.Selector.Selection.Type
                            Case ElementType.Panel
                                DirectCast(DirectCast(model.Selector.Selection, Panel).Region, TDBObject).Selected = True
                                ElementsSelected.Add(DirectCast(model.Selector.Selection, Panel).Region)
                            Case ElementType.Body
                                DirectCast(DirectCast(model.Selector.Selection, _3DMCore.Body).Region, TDBObject).Selected = True
                                ElementsSelected.Add(DirectCast(model.Selector.Selection, _3DMCore.Body).Region)
                            Case ElementType.Frame
                                If DirectCast(model.Selector.Selection, Frame).FoundationBeam Then
                                    DirectCast(DirectCast(model.Selector.Selection, Frame).Trace.Foundation, LineFoundation).Selected = True
                                    ElementsSelected.Add(DirectCast(model.Selector.Selection, Frame).Trace.Foundation)
                                Else
                                    DirectCast(DirectCast(model.Selector.Selection, Frame).GeometryFrame, TDBObject).Selected = True
                                    ElementsSelected.Add(DirectCast(model.Selector.Selection, Frame).GeometryFrame)
                                End If
                            Case Else
                                ElementsSelected.Add(model.Selector.Selection)
                        End Select
                    End If
                End If

            End If
            ModelManagement.ModelOperations.GetWallSelected(model, utility.WallSelected)
            If utility.WallSelected Is Nothing Then
                ' Yes switches this call to the plan builder context. No abandons Prepare with the
                ' steps above already applied.
                If ShowMessage.CustomBoxMsgs("MainForm_parete", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
                    PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.PlanBuilder
                Else
                    Return False
                End If
                utility.PreFilterContext = PreFilterContext
            Else
                '1)Utilizzata per aggiornare l'array WallIntersection della parete selezionata. C'è un bug da qualche parte, l'array non viene
                'inizializzato correttamente, non vengono inseriti i nodi in esso al momento del caricamento del modello. Verificare anche la 
                'corretta gestione dell'array in caso di cancellazione di pareti (dai modelli caricati da file, non provati la DrawFrom e la
                'Split dei muri)
                '2)Di conseguenza è implementato il metodo GetWallSelected che selezioni la parete e la restituisca ma senza aggiornare l'array
                'e con la 'ModelOperations.SelectWall che aggiorna WallIntersection
                ModelManagement.GuideLineOperations.UpdateIntersectingWalls(utility.WallSelected)
                ' Refreshes the wall's intersecting walls before it is prepared for drawing in the
                ' wall builder.
                GFrameOperations.ToDrawWB(utility.WallSelected)
            End If

            ' Tested again because the context may have just switched to PlanBuilder. Guidelines
            ' with no wall are attached to the selected wall only when still in the wall builder.
            If PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallBuilder Then
                For Each b As TDBGuideLine In model.Elements.WBGuidelines
                    If b.Wall Is Nothing Then b.Wall = utility.WallSelected
                Next
                utility.ShowPiersLegend(model)
            End If
            ' Runs on every path through this branch, including after a switch to PlanBuilder.
            model.DSA_autoattach = False
        Else
            ' The plan editor works in the context it was opened in (the utility starts in
            ' Background).
            utility.PreFilterContext = PreFilterContext
            ' Plan context: the same mapping as the wall builder, except that panels and bodies
            ' map to their Trace and the computational view is not tested.
            ModelManagement.ModelOperations.GetWallSelected(model, utility.WallSelected)
            ElementsSelected.Clear()
            If model.Selector.SelectionMode = _3DMCore.ModelSelector.SelectionModeType.SingleSelection Then
                If model.Selector.Selection IsNot Nothing Then

                    Select Case model.Selector.Selection.Type
                        Case ElementType.Panel
                            DirectCast(DirectCast(model.Selector.Selection, Panel).Trace, TDBObject).Selected = True
                            ElementsSelected.Add(DirectCast(model.Selector.Selection, Panel).Trace)
                        Case ElementType.Body
                            DirectCast(DirectCast(model.Selector.Selection, _3DMCore.Body).Trace, TDBObject).Selected = True
                            ElementsSelected.Add(DirectCast(model.Selector.Selection, _3DMCore.Body).Trace)
                        Case ElementType.Frame
                            If DirectCast(model.Selector.Selection, Frame).FoundationBeam Then
                                DirectCast(DirectCast(model.Selector.Selection, Frame).Trace.Foundation, LineFoundation).Selected = True
                                ElementsSelected.Add(DirectCast(model.Selector.Selection, Frame).Trace.Foundation)
                            Else
                                DirectCast(DirectCast(model.Selector.Selection, Frame).GeometryFrame, TDBObject).Selected = True
                                ElementsSelected.Add(DirectCast(model.Selector.Selection, Frame).GeometryFrame)
                            End If
                        Case Else
                            ElementsSelected.Add(model.Selector.Selection)
                    End Select
                End If
            End If
        End If
        ' Shows the draw level that updateComboBoxLevel set from the working level.
        ToolStripTextBoxDrawLevel.Text = model.DrawLevel

        UpdateVisibilityButtons()
        CheckIfPlanOrWallBuilder()

        ' Level display is turned on only when IsSomeTympanum reports true.
        ShowLevels = IsSomeTympanum()


        ' The snap menu checks mirror the global ModelDesigner.SnapSetting flags and the model's
        ' snap-point flag.
        ToolStripMenuItem3.Checked = model.ShowSnapPoint
        EstremitàToolStripMenuItem.Checked = ModelDesigner.SnapSetting.EndPoint
        CentraleToolStripMenuItem.Checked = ModelDesigner.SnapSetting.MidlePoint
        IncrocioToolStripMenuItem.Checked = ModelDesigner.SnapSetting.IntersectionPoint
        VicinoToolStripMenuItem.Checked = ModelDesigner.SnapSetting.NearPoint

        ' Visible only if the utility's context is still WallBuilder after the branch above.
        AssegnaToolStripMenuItem.Visible = utility._PreFilterContext = BaseLyr.BaseMain.PreFilterContextEnum.WallBuilder
        CaricoDiAreaToolStripMenuItem.Visible = False


        ' The beam-node menus filled earlier are shown only to OneOfUs users.
        ToolStripMenuItemTraveVincolo1.Visible = model.UserInfo.OneOfUs
        ToolStripMenuItemTraveVincolo2.Visible = model.UserInfo.OneOfUs
        ' The zoom runs after the level and selection are set, so the full drawing is framed for
        ' the chosen level.
        ZoomAll()
        updateCamRinforzoToolstrip()
        updateFibreRinforzoToolstrip()
        updateMuraturaArmataToolstrip()
        updateRinforzoArmoxToolstrip()


        LinearizzaQuoteDiSommitàToolStripMenuItem.Visible = False
        CoordinateRelativeToolStripMenuItem.Visible = False
        ToolStripMenuItem11.Visible = False

        ' The concentrated-action items follow the DispAddOn flag.
        AzioniConcentrateToolStripMenuItem.Visible = model.UserInfo.DispAddOn
        ToolStripMenuItemPointDisp.Visible = model.UserInfo.DispAddOn

        ToolStripStatusLabel7.Visible = model.UserInfo.OneOfUs
        ParallelaEPerpendicolareAlleLineeToolStripMenuItem1.Visible = model.UserInfo.OneOfUs
        ControlloDelModelloToolStripMenuItem.Visible = model.UserInfo.OneOfUs
        LineeDiPiantaToolStripMenuItem.Visible = model.UserInfo.OneOfUs
        PanelToolStripMenuItem.Visible = False

        Return True
    End Function

    ''' <summary>
    ''' Does nothing unless a wall is selected and the context is WallBuilder. A wall with Id -1
    ''' gets a dictionary caption and disables buttons 6 and 8. Any other wall shows its element
    ''' name and enables them.
    ''' </summary>
    Public Sub UpdateInterfaceWallBuilder()
        If utility.WallSelected IsNot Nothing Then
            If utility.PreFilterContext <> BaseLyr.BaseMain.PreFilterContextEnum.WallBuilder Then Exit Sub
            If utility.WallSelected.Id = -1 Then
                ToolStripButton19.Text = lang3dm.Language.GetFromDictionary("Element", "Element_Msg001")
                ToolStripButton6.Enabled = False
                ToolStripButton8.Enabled = False
            Else
                ToolStripButton19.Text = utility.WallSelected.ElementName(False)
                ToolStripButton6.Enabled = True
                ToolStripButton8.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebinds the level combo to model.Levels and selects the entry that is the same object as
    ''' utility._level. For example, if the working level is the third one, SelectedIndex becomes 2
    ''' and DrawLevel takes that level's Level.
    ''' </summary>
    Public Sub updateComboBoxLevel()

        ' Held True while the data source and index change, and cleared at the end.
        suspendEvent = True


        ' DataSource is cleared before DisplayMember and ValueMember are set, and then rebound, so
        ' the list reloads with those members.
        ToolStripComboBoxLevel.ComboBox.DataSource = Nothing
        ToolStripComboBoxLevel.ComboBox.DisplayMember = "ShortName"
        ToolStripComboBoxLevel.ComboBox.ValueMember = "Value"

        ' The combo sits in a tool strip panel, from which Mono passes no BindingContext down: the
        ' form's is given, or the list would not bind.
        ToolStripComboBoxLevel.ComboBox.BindingContext = Me.BindingContext
        ToolStripComboBoxLevel.ComboBox.DataSource = model.Levels
        ToolStripComboBoxLevel.Visible = True

        For k As Integer = 0 To model.Levels.Count - 1
            If utility IsNot Nothing Then
                ' Matching uses reference identity. If nothing matches, or utility is Nothing, no
                ' index is set and DrawLevel is left unchanged.
                If model.Levels.TDBFloorLevelCollection(k) Is utility._level Then
                    ToolStripComboBoxLevel.SelectedIndex = k

                    model.DrawLevel = utility._level.Level
                    ToolStripTextBoxDrawLevel.Text = utility._level.Level.ToString()
                End If
            End If
        Next

        suspendEvent = False
        ExPictureBox1.Refresh()
    End Sub
    ''' <summary>
    ''' Lists the walls from index 1 onward; index 0 is never copied. For example, four walls give
    ''' three entries, and zero or one wall gives an empty list.
    ''' </summary>
    Public Sub updateComboBoxWall()
        Dim walls As New WallCollection
        For k As Integer = 1 To model.Elements.Walls.Count - 1
            walls.Add(model.Elements.Walls.WallCollection(k))
        Next

        suspendEvent = True

        ' The combo is hidden here and nothing in this method shows it again.
        ComboBoxWall.Visible = False
        ComboBoxWall.ComboBox.DataSource = Nothing
        ComboBoxWall.ComboBox.DisplayMember = "ShortName"
        ComboBoxWall.ComboBox.ValueMember = "Value"

        ComboBoxWall.ComboBox.BindingContext = Me.BindingContext
        ComboBoxWall.ComboBox.DataSource = walls

        ' SelectedItem is set directly, then again in the loop when the wall is found by
        ' reference. A selected wall at index 0 is not in the list.
        If utility IsNot Nothing Then ComboBoxWall.SelectedItem = utility.WallSelected
        For k As Integer = 0 To walls.Count - 1
            If utility IsNot Nothing Then
                If walls.WallCollection(k) Is utility.WallSelected Then
                    ComboBoxWall.SelectedItem = utility.WallSelected
                End If
            End If
        Next


        suspendEvent = False
        ExPictureBox1.Refresh()

    End Sub

    ''' <summary>
    ''' Creates a new utility for the model, picture box, form and four toolbar controls. The
    ''' picture box gets the same reference, so both share one instance.
    ''' </summary>
    Public Sub InitExPictureBox()
        utility = New frmPlanBuilder2Utility(model, ExPictureBox1, Me, ToolStripButton1, ToolStripButton2, ToolStripButton9, ToolStripDropDownButton1)
        ExPictureBox1.utility = utility
    End Sub


End Class
