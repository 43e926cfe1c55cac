' Drives the template editor's move from the format grid to the detail panel. A selection change
' in the grid first validates the detail panel of the outgoing format. Only if that passes does it
' load the newly selected row's format into CurrentFormat and rebuild the detail panel and the
' name, colour and text toolbar through ShowDetails. The category menu handlers validate the open
' panel before switching, and SetMenu puts the chosen formatType's collection into Formats,
' rebuilds the grid and selects a starting row. The repository objects' SuspendValuesReading flags
' are lifted while a selection is resolved and set again once the new details are shown. Closing
' asks for confirmation on a modified cancel, or on OK updates flagged sections before closing,
' and disposal releases the repository objects.
#Region " Imports "

Imports ThemeManagementUI
Imports lang3dm
Imports BaseLyr

#End Region

Partial Public Class frmEditTemplates
    Inherits FormBase

#Region " Private Methods "

    ''' <summary>
    ''' Works in two halves. First the outgoing format's panel is validated while the grid briefly
    ''' points back at that format's row. Only if validation passes is the new selection resolved. A
    ''' failed validation leaves CurrentFormat unchanged and the grid on the old format's row.
    ''' </summary>
    Private Sub GridSelectionChanged()

        ' Under Mono a grid being disposed clears its rows and raises selection change: the form
        ' being disposed has no format to leave.
        If SuspendFormatChanged OrElse Disposing Then Exit Sub
        ' The flags are lifted here and set again only at the end of a switch that reaches
        ' ShowDetails with a format row. An exit on failed validation, empty selection or a
        ' multi-row selection leaves them lifted.
        If Repository IsNot Nothing Then Repository.SuspendValuesReading = False
        If RepSections IsNot Nothing Then RepSections.SuspendValuesReading = False
        If RepCAM IsNot Nothing Then RepCAM.SuspendValuesReading = False
        If RepFiber IsNot Nothing Then RepFiber.SuspendValuesReading = False
        If RepMaterials IsNot Nothing Then RepMaterials.SuspendValuesReading = False

        Dim result As Boolean = True
        If CurrentFormat IsNot Nothing Then
            ' Moving CurrentCell below changes the grid selection again. While this flag is set,
            ' those nested calls return at the first check.
            SuspendFormatChanged = True
            Dim tmp As PastableFormat = CurrentFormat
            ' Remembers the row the user moved to (0 if there is no current cell) so it can be
            ' restored after validation. Example: the user clicks row 5 while the format at index
            ' 2 is open. The grid goes to row 2, that panel is validated, then the grid returns to
            ' row 5. If the old index is no longer below Rows.Count, the grid is not moved back
            ' first.
            Dim index_to_resume As Integer = If(DataGridView2.CurrentCell Is Nothing, 0, DataGridView2.CurrentCell.RowIndex)
            If tmp.Index < DataGridView2.Rows.Count Then DataGridView2.CurrentCell = DataGridView2(0, tmp.Index)
            result = ValidatePanel(GetDetailsPanelFor(CurrentFormat))
            If result Then DataGridView2.CurrentCell = DataGridView2(0, index_to_resume)
            SuspendFormatChanged = False
        End If
        ' Validation failed: the rest of the switch is skipped and the user stays on the invalid
        ' format.
        If result = False Then Exit Sub

        'aggiorno la funzione, se esistente
        UpdateFunction()

        'cambiata la current format: azzero quella corrente e l'editPanel
        If DataGridView2.SelectedCells.Count = 0 Then
            ' No selected cell means no format: details are cleared.
            CurrentFormat = Nothing
            ShowDetails()
            Exit Sub
        End If
        ' Selected cells spread over more than one row give no single format, so details are
        ' cleared as for an empty selection. Several cells within one row still select that row's
        ' format.
        If DataGridView2.SelectedCells.Count > 1 Then
            Dim ind As Integer = DataGridView2.SelectedCells.Item(0).RowIndex
            For Each s As DataGridViewCell In DataGridView2.SelectedCells
                If s.RowIndex <> ind Then
                    CurrentFormat = Nothing
                    ShowDetails()
                    Exit Sub
                End If
            Next
        End If
        Dim index As Integer = DataGridView2.SelectedCells.Item(0).RowIndex
        ' With adding allowed, the last grid row is the placeholder for new entries, so selecting
        ' it clears CurrentFormat and sets NewFormat instead of reading a Tag. Example: 4 formats
        ' give Rows.Count 5, so index 4 is the placeholder.
        If DataGridView2.AllowUserToAddRows Then
            If index = DataGridView2.Rows.Count - 1 Then
                'l'ultima riga serve per aggiungere nuovi oggetti
                CurrentFormat = Nothing
                NewFormat = True
            Else
                ' A data row's Tag holds the format object that the row shows.
                CurrentFormat = DataGridView2.Rows.Item(index).Tag
                NewFormat = False
            End If
        Else
            CurrentFormat = DataGridView2.Rows.Item(index).Tag
            NewFormat = False
        End If
        ' Called without an argument, so ShowDetails receives False for its own NewFormat
        ' parameter, whatever the field was set to above.
        ShowDetails()
        ' Reached only after a successful switch; from here repository value reading stays
        ' suspended until the next selection change.
        If Repository IsNot Nothing Then Repository.SuspendValuesReading = True
        If RepSections IsNot Nothing Then RepSections.SuspendValuesReading = True
        If RepCAM IsNot Nothing Then RepCAM.SuspendValuesReading = True
        If RepFiber IsNot Nothing Then RepFiber.SuspendValuesReading = True
        If RepMaterials IsNot Nothing Then RepMaterials.SuspendValuesReading = True

    End Sub

    ''' <summary>
    ''' Commits each edit as soon as the cell becomes dirty. This way checkbox and combo changes
    ''' reach the cell value at once instead of when the cell is left.
    ''' </summary>
    Private Sub DataGridView2_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGridView2.CurrentCellDirtyStateChanged
        If DataGridView2.IsCurrentCellDirty Then DataGridView2.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub
    Private Sub DataGridView2_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridView2.RowsRemoved
        ' Skipped while SuspendRowsRemovedEvents is set, as AddFromLibrary does. Otherwise colours
        ' are reassigned only when the model manages them automatically.
        If SuspendRowsRemovedEvents Then Exit Sub
        If model.AutoManageColors Then SetColors()
    End Sub

    ''' <summary>
    ''' The NewFormat parameter shadows the form field of the same name, and only the parameter is
    ''' passed on to the ShowDetails(format, NewFormat) overload that fills the panel.
    ''' </summary>
    Public Sub ShowDetails(Optional ByVal NewFormat As Boolean = False)

        ' With no format, the previous panel is taken out of the container and the name, colour
        ' and text controls are disabled or greyed.
        If CurrentFormat Is Nothing Then
            'azzero il pannello dei dettagli
            If DetailsPanel IsNot Nothing Then DetailsContainer.Controls.Remove(DetailsPanel)
            ToolStrip2.Enabled = False
            ToolStripButton4.BackColor = Color.Gray
            ToolStripTextBox3.Enabled = False
        Else
            ToolStrip2.Enabled = True
            ToolStripTextBox2.Text = CurrentFormat.Name
            ToolStripButton4.BackColor = CurrentFormat.my_color
            ToolStripTextBox3.Text = CurrentFormat.Text1
            ' The text box is enabled only when the model is not blocked. It is not disabled here
            ' otherwise, so in that case it keeps its earlier state.
            If model.BlockLevel = Model.BlockLevels.None Then ToolStripTextBox3.Enabled = True
            UpdateDefaultButton()
            ' The panel for the current format replaces whatever the container held; a Nothing
            ' panel leaves the old one in place and skips the fill.
            DetailsPanel = GetDetailsPanelFor(CurrentFormat)
            If DetailsPanel IsNot Nothing Then
                ' The panel is undocked and borderless while detached, then docked to Fill once
                ' inside the emptied container, with scrolling for content larger than the
                ' container.
                DetailsPanel.Dock = DockStyle.None
                DetailsPanel.BorderStyle = BorderStyle.None
                ' Clear rather than Remove(DetailsPanel): the field now points to the new panel,
                ' so the old one can only be removed this way.
                DetailsContainer.Controls.Clear()
                DetailsContainer.Controls.Add(DetailsPanel)
                DetailsPanel.Dock = DockStyle.Fill
                DetailsPanel.AutoScroll = True
                ShowDetails(CurrentFormat, NewFormat)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the typed name, trimmed, into the format and into column 0 of the grid's current
    ''' row. SuspendFormatCellEdit is set around the grid write so the grid's own cell-edit handling
    ''' does not react to it.
    ''' </summary>
    Private Sub ToolStripTextBox2_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox2.TextChanged
        If SuspendDetailsNameEvent Then Exit Sub
        If CurrentFormat Is Nothing Then Exit Sub
        CurrentFormat.Name = Trim(ToolStripTextBox2.Text)
        If DataGridView2.CurrentCell Is Nothing Then Exit Sub
        Dim index = DataGridView2.CurrentCell.RowIndex
        SuspendFormatCellEdit = True
        DataGridView2(0, index).Value = CurrentFormat.Name
        SuspendFormatCellEdit = False
    End Sub
    ''' <summary>
    ''' Makes the current format the model's default template for its category. Categories other
    ''' than the four listed change nothing. If no drop-down has a Tag, GetCurrentFormatType shows
    ''' its warning and returns Nothing_, which matches no case.
    ''' </summary>
    Private Sub ToolStripButton3_Click(ByVal sender As Object, ByVal e As EventArgs)
        Select Case Me.GetCurrentFormatType
            Case formatType.MasonryPanel
                model.Elements.DefaultPanelTemplate = CurrentFormat
            Case formatType.Frame
                model.Elements.DefaultFrameTemplate = CurrentFormat
            Case formatType.Foundation
                model.Elements.DefaultFoundationTemplate = CurrentFormat
            Case formatType.Floor
                model.Elements.DefaultFloorTemplate = CurrentFormat

        End Select
        UpdateDefaultButton()
    End Sub

    Private Sub ToolStripButton4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton4.Click
        ChooseColor()
    End Sub

    ''' <summary>
    ''' Only an OK from the dialog stores the colour and refreshes the list; cancelling leaves the
    ''' format untouched. CurrentFormat must be set before this runs.
    ''' </summary>
    Private Sub ChooseColor()
        If ColorDialog1.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            CurrentFormat.MyColor = ColorDialog1.Color
            RefreshFormats()
        End If
    End Sub

    ''' <summary>
    ''' Copies the picked menu item's image, text and Tag onto the drop-down button so it shows the
    ''' active category. That Tag then chooses which collection becomes Formats. A Tag that matches
    ''' no case leaves Formats unchanged.
    ''' </summary>
    Private Sub SetMenu(ByVal menu As ToolStripDropDownButton, ByVal it As ToolStripMenuItem, Optional ByVal starting_row As Integer = 0)
        menu.ImageTransparentColor = it.ImageTransparentColor
        menu.Image = it.Image
        menu.ImageScaling = it.ImageScaling
        menu.Text = it.Text
        menu.Tag = it.Tag

        Select Case menu.Tag

            Case formatType.MasonryPanel
                Formats = Me.Repository.bkPanelTemplate
            Case formatType.RCWall
                Formats = Me.Repository.bkRCWallTemplate
            Case formatType.Frame
                Formats = Me.Repository.bkFrameTemplate
            Case formatType.Foundation
                Formats = Me.Repository.bkFoundationTemplate
            Case formatType.NLink
                Formats = Me.Repository.bkNLinkTemplate
            Case formatType.MasonryMaterial
                Formats = Me.RepMaterials.bkMasonryMaterialTemplate
            Case formatType.HLEMaterial
                Formats = Me.RepMaterials.bkHLEMaterialTemplate
            Case formatType.SteelMaterial
                Formats = Me.RepMaterials.bkSteelMaterialTemplate
            Case formatType.ConcreteMaterial
                Formats = Me.RepMaterials.bkConcreteMaterialTemplate
            Case formatType.FrameSection
                Formats = Me.RepSections.bkSectionTemplate
            Case formatType.FloorSection
                Formats = Me.Repository.bkFloorSectionTemplate
            Case formatType.Floor
                Formats = Me.Repository.bkFloorTemplate
            Case formatType.FULinear
                Formats = Me.Repository.bkFULinearTemplate
            Case formatType.FUElastoPlastic
                Formats = Me.Repository.bkFUElastoPlasticTemplate
            Case formatType.MRLinear
                Formats = Me.Repository.bkMRLinearTemplate
            Case formatType.MRElastoPlastic
                Formats = Me.Repository.bkMRElastoPlasticTemplate
            Case formatType.GroundMotions
                Formats = model.Elements.GroundMotions
            Case formatType.CAMStripes
                Formats = Me.RepCAM.bkCAMStripesTemplate
            Case formatType.FiberReinforce
                Formats = Me.RepFiber.bkFiberReinforceTemplate
                ' Fibre categories share one collection, filtered in place from the end so that
                ' removals do not shift indices still to visit. Example: with 3 items where item 1
                ' is MuraturaArmata, i runs 2, 1, 0; removing item 1 leaves item 0 where it was.
                ' FiberReinforce drops MuraturaArmata and Armox items.
                For i As Integer = Formats.Count - 1 To 0 Step -1
                    If CType(Formats.PastableFormatCollection(i), FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.MuraturaArmata _
                    OrElse CType(Formats.PastableFormatCollection(i), FibersTemplate).ReinforceType = FibersTemplate.ReinforceTypeEnum.Armox Then
                        Formats.Remove(i)
                    End If
                Next
            ' Keeps only MuraturaArmata reinforcements.
            Case formatType.MasonrySteel
                Formats = Me.RepFiber.bkFiberReinforceTemplate
                For i As Integer = Formats.Count - 1 To 0 Step -1
                    If CType(Formats.PastableFormatCollection(i), FibersTemplate).ReinforceType <> FibersTemplate.ReinforceTypeEnum.MuraturaArmata Then
                        Formats.Remove(i)
                    End If
                Next
            ' Keeps only Armox reinforcements.
            Case formatType.Armox
                Formats = Me.RepFiber.bkFiberReinforceTemplate
                For i As Integer = Formats.Count - 1 To 0 Step -1
                    If CType(Formats.PastableFormatCollection(i), FibersTemplate).ReinforceType <> FibersTemplate.ReinforceTypeEnum.Armox Then
                        Formats.Remove(i)
                    End If
                Next
            Case formatType.Foundation
                Formats = Me.Repository.bkFoundationTemplate
            Case formatType.TerrainThrust
                Formats = Me.RepTerrainThrust.bkTerrainThrusts
            Case formatType.ThirdParty
                Formats = Me.bkThirdPartyFormats
        End Select

        ' Rebuilds the grid from Formats, clears the current cell, then puts it on column 0 of
        ' starting_row, which must be below Rows.Count. Setting CurrentCell changes the grid
        ' selection.
        ShowFormats(Nothing)
        DataGridView2.CurrentCell = Nothing
        If DataGridView2.Rows.Count > 0 Then
            DataGridView2.CurrentCell = DataGridView2(0, starting_row)
        End If
        DataGridView2.Focus()
    End Sub

    ''' <summary>
    ''' starting_row is always 0 here, so the first format of the category is selected. The two
    ''' buttons are then enabled to match the format now current: one for frame sections, one for
    ''' masonry materials. With no format, both are disabled.
    ''' </summary>
    Private Sub SetMaterial(ByVal it As ToolStripMenuItem)

        Dim starting_row As Integer = 0

        SetMenu(ToolStripDropDownButton2, it, starting_row)
        If CurrentFormat Is Nothing Then
            ToolStripButton1.Enabled = False 'lo metto trasparente 
            ToolStripButton14.Enabled = False 'lo metto trasparente 
        Else
            ToolStripButton1.Enabled = (CurrentFormat.FormatType = formatType.FrameSection)
            ToolStripButton14.Enabled = (CurrentFormat.FormatType = formatType.MasonryMaterial)
        End If

    End Sub

    ''' <summary>
    ''' Same as SetMaterial, but on the section drop-down.
    ''' </summary>
    Private Sub SetSection(ByVal it As ToolStripMenuItem)
        Dim starting_row As Integer = 0
        SetMenu(ToolStripDropDownButton3, it, starting_row)
        If CurrentFormat Is Nothing Then
            ToolStripButton1.Enabled = False 'lo metto trasparente 
            ToolStripButton14.Enabled = False 'lo metto trasparente 
        Else
            ToolStripButton1.Enabled = (CurrentFormat.FormatType = formatType.FrameSection)
            ToolStripButton14.Enabled = (CurrentFormat.FormatType = formatType.MasonryMaterial)
        End If
    End Sub

    ''' <summary>
    ''' The only one of these setters that passes on a caller's starting row, which SwitchTo uses to
    ''' land on a given format.
    ''' </summary>
    Private Sub SetElement(ByVal it As ToolStripMenuItem, Optional ByVal starting_row As Integer = 0)
        SetMenu(ToolStripDropDownButton1, it, starting_row)

    End Sub

    Private Sub SetFU(ByVal it As ToolStripMenuItem)
        Dim starting_row As Integer = 0
        SetMenu(ToolStripDropDownButton4, it, starting_row)
    End Sub

    Private Sub SetFunction(ByVal it As ToolStripMenuItem)
        SetMenu(ToolStripDropDownButton5, it)
    End Sub

    ''' <summary>
    ''' Each material, section and element handler validates the open details panel first. On errors
    ''' the category is not switched. ValidatePanel treats a Nothing panel as valid, so with no
    ''' current format the switch always goes ahead.
    ''' </summary>
    Private Sub ElasticolineareToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ElasticolineareToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            SetMaterial(ElasticolineareToolStripMenuItem)
        End If
    End Sub
    Private Sub AccioToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AccioToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            SetMaterial(AccioToolStripMenuItem)
        End If
    End Sub
    Private Sub CalcestruzzoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CalcestruzzoToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            SetMaterial(CalcestruzzoToolStripMenuItem)
        End If
    End Sub
    Private Sub MuraturaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MuraturaToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            SetMaterial(MuraturaToolStripMenuItem)
        End If
    End Sub
    Private Sub PerAstaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PerAstaToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            SetSection(PerAstaToolStripMenuItem)
        End If
    End Sub
    ''' <summary>
    ''' Element handlers also record the chosen category in UISettings.LastElementTemplate before
    ''' switching.
    ''' </summary>
    Private Sub PannelliToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PannelliToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            UISettings.LastElementTemplate = EnumGeometriesForUI.PanelTemplate
            SetElement(PannelliToolStripMenuItem)
        End If
    End Sub
    Private Sub AsteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AsteToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            UISettings.LastElementTemplate = EnumGeometriesForUI.FrameTemplate
            SetElement(AsteToolStripMenuItem)
        End If
    End Sub
    Private Sub SolaioToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SolaioToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            UISettings.LastElementTemplate = EnumGeometriesForUI.FloorTemplate
            SetElement(SolaioToolStripMenuItem)
        End If
    End Sub
    Private Sub VincoliToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles VincoliToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            UISettings.LastElementTemplate = EnumGeometriesForUI.Constraints
            SetElement(VincoliToolStripMenuItem)
        End If
    End Sub
    Private Sub NLinksToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NLinksToolStripMenuItem.Click
        'Se il panello non è nullo, lo validiamo 
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            'Aggiorno 
            UISettings.LastElementTemplate = EnumGeometriesForUI.Constraints
            SetElement(NLinksToolStripMenuItem)
        End If
    End Sub

    ''' <summary>
    ''' Returns the Tag of the first drop-down in the fixed order 1, 2, 3, 4, 5, 8, 9, 10 that has
    ''' one, so a Tag left on an earlier button wins over a later one. With no Tag anywhere it warns
    ''' the user and returns Nothing_.
    ''' </summary>
    Private Function GetCurrentFormatType() As formatType
        If Not ToolStripDropDownButton1.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton1.Tag, formatType)
        ElseIf Not ToolStripDropDownButton2.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton2.Tag, formatType)
        ElseIf Not ToolStripDropDownButton3.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton3.Tag, formatType)
        ElseIf Not ToolStripDropDownButton4.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton4.Tag, formatType)
        ElseIf Not ToolStripDropDownButton5.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton5.Tag, formatType)
        ElseIf Not ToolStripDropDownButton8.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton8.Tag, formatType)
        ElseIf Not ToolStripDropDownButton9.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton9.Tag, formatType)
        ElseIf Not ToolStripDropDownButton10.Tag Is Nothing Then
            Return CType(ToolStripDropDownButton10.Tag, formatType)
        Else
            ShowMessage.ShowMsg(Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg047"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Return formatType.Nothing_
        End If
    End Function

    Private Sub ShowHideObjectsList()
        ' Toggles the object list. The left tool strip panel is shown exactly when the list is
        ' collapsed.
        SplitContainer1.Panel1Collapsed = Not SplitContainer1.Panel1Collapsed
        ToolStripContainer1.LeftToolStripPanelVisible = SplitContainer1.Panel1Collapsed
    End Sub

    Private Sub ShowHideCurrentObject()
        SplitContainer1.Panel2Collapsed = Not SplitContainer1.Panel2Collapsed
    End Sub
    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        ShowHideObjectsList()
    End Sub
    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        ShowHideObjectsList()
    End Sub
    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs)
        ShowHideCurrentObject()
    End Sub
    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs)
        ShowHideCurrentObject()
    End Sub
    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs)
        ' Requires at least one grid row; Rows(0) throws on an empty grid.
        DataGridView2.Rows(0).Selected = True
    End Sub

    ''' <summary>
    ''' Function-unit and function items switch category without validating the details panel,
    ''' unlike the material, section and element handlers.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem3.Click
        'Aggiorno 
        SetFU(ToolStripMenuItem3)
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem4.Click
        'Aggiorno 
        SetFU(ToolStripMenuItem4)
    End Sub

    Private Sub MomentoRotazioneElasticoToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MomentoRotazioneElasticoToolStripMenuItem.Click
        'Aggiorno 
        SetFU(MomentoRotazioneElasticoToolStripMenuItem)
    End Sub

    Private Sub MomentoRotazioneElastoplasticheToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MomentoRotazioneElastoplasticheToolStripMenuItem.Click
        'Aggiorno 
        SetFU(MomentoRotazioneElastoplasticheToolStripMenuItem)
    End Sub

    Private Sub ToolStripMenuItem8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripMenuItem8.Click
        'Aggiorno 
        SetFunction(ToolStripMenuItem8)
    End Sub

    ''' <summary>
    ''' Only for ground motions, and only when the repository reports changed function data, the
    ''' repository grid's data is copied into the current GroundMotion. GridSelectionChanged calls
    ''' this before CurrentFormat moves, so the data lands on the outgoing format.
    ''' </summary>
    Private Sub UpdateFunction()
        If CurrentFormat Is Nothing Then Exit Sub
        If CurrentFormat.FormatType <> formatType.GroundMotions Then Exit Sub
        If Me.Repository.FunctionDataChanged Then
            CType(CurrentFormat, GroundMotion).SetDataFrom(Repository.DataGridView4)
        End If
    End Sub

    ''' <summary>
    ''' Dal formato f fa apparire il frmEditTem della giusta proprietà
    ''' </summary>
    ''' <param name="f">il formato al quale saltare</param>
    Public Sub SwitchTo(ByVal f As PastableFormat)
        ' Only frame, masonry panel and RC wall formats are handled; others do nothing. f.Index
        ' becomes the starting row, so it must be a valid row in the switched list, and f must not
        ' be Nothing.
        Select Case f.FormatType
            Case formatType.Frame
                SetElement(Me.AsteToolStripMenuItem, f.Index)
            Case formatType.MasonryPanel
                SetElement(Me.PannelliToolStripMenuItem, f.Index)
            Case formatType.RCWall
                SetElement(Me.SettiInCAToolStripMenuItem, f.Index)
        End Select
    End Sub

    Private Sub ToolStripButton6_Click_1(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Builds a new Section from a library item and appends it to Formats. The material is the
    ''' first steel material with SteelWorks purpose. Failing that, the user is warned and the first
    ''' HLE material is used. If there is none, a second warning follows and the section keeps
    ''' whatever material its constructor gave it.
    ''' </summary>
    Public Sub AddFromLibrary(it As LibraryItem)
        NewFormat = True
        Me.SuspendRowsRemovedEvents = True
        ' Lets pending UI messages run before the current cell is moved.
        System.Windows.Forms.Application.DoEvents()

        ' RowCount - 2 is the last data row, just above the new-row placeholder. With no data row
        ' the current cell is left as it is.
        If DataGridView2.RowCount > 1 Then DataGridView2.CurrentCell = DataGridView2(0, DataGridView2.RowCount - 2)
        'new Sections is added for default material
        'The first steel material with appropriate purpose is used as default
        Dim s As New Section(UtilBase.SubSpacesAndEqualsWithUnderscore(it.Name), model, "", "", True)
        s.Composite = False 'it must be automatically manegd according to the family
        For Each sm As SteelMaterial In model.Elements.SteelMaterials
            If sm.Purpose = SteelMaterial.SteelPurpose.SteelWorks Then
                s.Material = sm
                ' Jumps past the fallback warnings once a steel material is found.
                GoTo SetGeometry
            End If
        Next
        ShowMessage.CustomBoxMsgs("frmEditTemplates_nosteeldefinition", MsgBoxStyle.Exclamation, "3DMacro")
        If model.Elements.HLEMaterials.Count > 0 Then
            s.Material = model.Elements.HLEMaterials.PastableFormatCollection(0)
        Else
            ShowMessage.CustomBoxMsgs("frmEditTemplates_nomaterial", MsgBoxStyle.Exclamation, "3DMacro")
        End If
' Both material branches end here, so geometry is imported from the library item after the
' material is chosen.
SetGeometry:
        s.SetImported(it)
        Formats.Add(s)
    End Sub

    Private Sub frmEditTemplates_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Releases the repository objects; each is disposed only if present and not yet disposed.
        If RepCAM IsNot Nothing AndAlso RepCAM.IsDisposed = False Then RepCAM.Dispose()
        If RepFiber IsNot Nothing AndAlso RepFiber.IsDisposed = False Then RepFiber.Dispose()
        If RepMaterials IsNot Nothing AndAlso RepMaterials.IsDisposed = False Then RepMaterials.Dispose()
        If Repository IsNot Nothing AndAlso Repository.IsDisposed = False Then Repository.Dispose()
        If RepSections IsNot Nothing AndAlso RepSections.IsDisposed = False Then RepSections.Dispose()
    End Sub

    Private Sub frmEditTemplates_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user cancel with changes on an unblocked model asks for confirmation, and
        ' answering No keeps the form open. Once closing goes ahead, an open rebar form is
        ' disposed and the model is regenerated on both the OK and cancel paths.
        If Me.UserCancel Then
            If model.BlockLevel = Model.BlockLevels.None And Modified Then
                If ShowMessage.CustomBoxMsgs("frmEditTemplates_nosave", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "3DMacro") = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
        End If
        If e.Cancel Then Exit Sub
        If RepSections IsNot Nothing AndAlso RepSections.IsDisposed = False Then
            If RepSections.frmRebar IsNot Nothing AndAlso RepSections.frmRebar.IsDisposed = False Then
                RepSections.frmRebar.Dispose()
            End If
        End If
        model.RigeneraTutto(False)
    End Sub

    Private Sub ToolStripLabel2_Click(sender As Object, e As EventArgs) Handles ToolStripLabel2.Click
        ChooseColor()
    End Sub

    Sub UpdateColor()
        ' Column 1 of the format's row shows its colour. Both normal and selection back colours
        ' are set so the colour stays visible while selected. The grid row must match
        ' CurrentFormat.Index.
        ToolStripButton4.BackColor = CurrentFormat.my_color
        Dim index = CurrentFormat.Index
        DataGridView2(1, index).Style.BackColor = CurrentFormat.my_color
        DataGridView2(1, index).Style.SelectionBackColor = CurrentFormat.my_color
    End Sub

    Function ValidatePanel(p As System.Windows.Forms.Panel) As Boolean
        ' Runs validate_control on each control in the panel's Controls collection, adding to a
        ' shared error count and text. The errors are passed to ShowValidationMessage, and the
        ' result is True only with zero errors. A Nothing panel counts as valid.
        If p Is Nothing Then Return True
        Dim NumErr As Integer = 0, ErrText As String = ""

        For Each c As Control In p.Controls

            UtilModel.validate_control(c, NumErr, ErrText)

        Next
        'Se ci sono errori li mostro e 
        'blocco il processo
        UtilModel.ShowValidationMessage(NumErr, ErrText)
        'Ritorno se ci sono errori
        If NumErr = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

#End Region

    Private Sub ToolStripButton8_Click_2(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        ' Closes without marking the model for update.
        model.IsToUpdate = False
        Me.Close()
    End Sub

    Private Sub ToolStripButton6_Click_2(sender As Object, e As EventArgs) Handles ToolStripButton6.Click
        ' Invalid data leaves the form open.
        If ValidateData() = False Then Exit Sub
        If Me.Purpose = PurposeType.Sections Then
            ' For sections, the count of sections needing update decides whether the progress bar
            ' is shown at all.
            Dim count As Integer = 0
            For Each sect As Section In Formats
                If sect.NeedUpdate Then count += 1
            Next
            If count > 0 Then
                WaitLabel.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg048")
                WaitProgress.Minimum = 0
                WaitProgress.Maximum = count
                WaitProgress.Value = 0
                WaitProgress.AutoSize = False
                WaitProgress.Size = New Size(200, 12)
                ToolStripLabel1.Visible = False
                ToolStripLabel4.Visible = False
                WaitLabel.Visible = True
                WaitProgress.Visible = True

                ' Maximum is reset to Formats.Count and the bar advances only on each True from
                ' UpdateSectionNew. Example: 2 of 5 sections updated leaves the bar at 2 of 5.
                WaitProgress.Maximum = Formats.Count
                WaitProgress.Value = 0
                For Each ss As Section In Formats
                    If RepSections.UpdateSectionNew(ss) Then WaitProgress.Value += 1
                Next
            End If
            Me.OkAndClose()
        Else
            'propietà frame, solaio e strettura con shell raggruppati
            Me.OkAndClose()
            ' For other purposes, IsToUpdate follows Modified and is set after OkAndClose.
            model.IsToUpdate = Me.Modified
        End If
        ' Both branches end by closing, which runs the FormClosing handler.
        Me.Close()

    End Sub

End Class
