' Backs the template editor's toolbar and grid, where the Formats collection mirrors the grid rows
' one to one and the grid's last row is the empty new-row placeholder (RowCount - 1). Delete and
' duplicate commands check usage through the model keeper, change Formats, and then call
' ShowFormats to rebuild the grid. Colours come from the model's ColorDispenser by row index, and
' the block level and AutoManageColors flags decide which toolbar controls are enabled. Detail
' panels are routed by format type to the section, CAM, fiber, materials, terrain-thrust or
' generic repository, and a group of overridable hooks lets a derived form add third-party
' templates. The rest runs the borderless window: drag, grip resize, maximize and centring.
Imports Sirio.Geometry
Imports System.Collections.Generic
Imports BaseLyr
Imports System.Windows.Forms
Imports lang3dm

Partial Public Class frmEditTemplates
    Inherits ThemeManagementUI.FormBase



    ''' <summary>
    ''' Deletes the templates on the selected rows. Rows that are in use are skipped and reported
    ''' together in one message, and the rest are removed only after confirmation. When
    ''' SuspendRowsRemovedEvents is set, the click does nothing at all.
    ''' </summary>
    Private Sub ToolStripButton9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton9.Click
        If Not SuspendRowsRemovedEvents Then
            Dim Confirmed As Boolean = False

            If DataGridView2.SelectedCells.Count = 0 Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_noelementselection", MsgBoxStyle.Exclamation, "3DMacro")
                Exit Sub
            End If

            Dim index As Integer
            Dim SelectedRows As New List(Of Integer)
            Dim ToDelete As New List(Of Integer)
            ' Names of templates that were refused because they are in use; they are shown
            ' together in one message after the loop.
            Dim UsedNames As New List(Of String)

            ' Collects distinct row indices, so a row with both its cells selected is counted
            ' once. The header (-1) and the placeholder row (RowCount - 1) are left out.
            For Each cell As DataGridViewCell In DataGridView2.SelectedCells
                If Not SelectedRows.Contains(cell.RowIndex) AndAlso cell.RowIndex > -1 AndAlso cell.RowIndex < DataGridView2.RowCount - 1 Then
                    SelectedRows.Add(cell.RowIndex)
                End If
            Next

            Dim IsCopy As Boolean
            Dim UsedBy As String

            For Each index In SelectedRows
                If index = DataGridView2.RowCount - 1 Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_noelementerase1", MsgBoxStyle.Exclamation, "3DMacro")
                ElseIf ToDelete.Count >= DataGridView2.RowCount - 2 Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_lastelement", MsgBoxStyle.Exclamation, "3DMacro")
                Else
                    If Formats(index).FormatType = formatType.FrameSection Then
                        ' For frame sections the keeper also reports, through IsCopy and UsedBy,
                        ' whether the format is a copy and what uses it. A used copy is refused
                        ' outright, while a used original can be deleted together with its
                        ' dependents once the user agrees.
                        If model.Keeper.IsUsedCopy(Formats(index), True, IsCopy, UsedBy) Then
                            If IsCopy Then
                                UsedNames.Add(Formats(index).Name)
                                Continue For
                            End If

                            Dim msg As String = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg052a") & " """ & Formats(index).Name & """ " & Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg052") & UsedBy & "." & vbCrLf & vbCrLf & Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg053")

                            If ThemeManagementUI.ShowMessage.ShowMsg(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro", False, False, -1) <> MsgBoxResult.Yes Then
                                Continue For
                            End If

                            ' Walks backwards so RemoveAt does not shift indices that are still to
                            ' be visited. A frame template is removed when its Section is the very
                            ' object held in this format's Copy, compared by reference.
                            For i As Integer = model.Elements.FrameTemplates.Count - 1 To 0 Step -1
                                If CType(model.Elements.FrameTemplates(i), FrameTemplate).Section Is Formats(index).Copy Then
                                    model.Elements.FrameTemplates.RemoveAt(i)
                                End If
                            Next

                            ' Same reverse-walk removal for foundation templates that point at the
                            ' same section object.
                            For i As Integer = model.Elements.FoundationTemplates.Count - 1 To 0 Step -1
                                If CType(model.Elements.FoundationTemplates(i), FoundationTemplate).Section Is Formats(index).Copy Then
                                    model.Elements.FoundationTemplates.RemoveAt(i)
                                End If
                            Next

                            ' Once the user has agreed to remove dependents, the general
                            ' confirmation below is skipped for the whole batch.
                            Confirmed = True
                        End If
                    Else
                        If model.Keeper.IsUsedCopy(Formats(index), False, False, "") Then
                            UsedNames.Add(Formats(index).Name)
                            Continue For
                        End If

                        ' Third-party formats are also checked with the overridable IsUsed, which
                        ' returns False in this class.
                        If Formats(index).FormatType = formatType.ThirdParty AndAlso IsUsed(index) Then
                            UsedNames.Add(Formats(index).Name)
                            Continue For
                        End If
                    End If

                    ToDelete.Add(index)
                End If
            Next

            If UsedNames.Count > 0 Then
                ' Builds ": a, b, " with the trailing separator left in place, then appends it to
                ' the localized text after removing its quotes and "- " prefix.
                Dim s As String = ": "
                For i As Integer = 0 To UsedNames.Count - 1
                    s = s & UsedNames(i) & ", "
                Next
                ThemeManagementUI.ShowMessage.BoxMsg(Language.GetString("frmEditTemplates_noelementerase2", "-").ToString().Replace("""", "").Replace("- ", "") & s, MsgBoxStyle.Exclamation, "3DMacro")
            End If

            If ToDelete.Count > 0 Then
                If Confirmed OrElse ThemeManagementUI.ShowMessage.BoxMsg("Si desidera cancellare gli elementi selezionati (" & ToDelete.Count.ToString() & ")?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "3DMacro") = MsgBoxResult.Yes Then
                    ' Sorting and then reversing gives descending indices, so each RemoveAt leaves
                    ' the lower indices still to be removed unshifted. For example, [1, 3] removes
                    ' 3 first and then 1.
                    ToDelete.Sort()
                    ToDelete.Reverse()

                    For Each index In ToDelete
                        ' Clears the back-link that the paired copy holds to this format before
                        ' the format is dropped.
                        If Formats(index).Copy IsNot Nothing Then
                            Formats(index).Copy.Copy = Nothing
                        End If
                        Formats.RemoveAt(index)
                    Next

                    ShowFormats(Nothing)
                End If
            End If

            SelectedRows = Nothing
            ToDelete = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Restituisce il colore associato al numero indicato
    ''' </summary>
    ''' <param name="index"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetColor(ByVal index As Integer) As System.Drawing.Color
        ' Maps a row index to a colour through the model's dispenser with default options, so the
        ' same index always asks the dispenser for the same slot.
        Return model.ColorDispenser.GetColor(index, BaseLyr.ColorDispenser.DispenserOptions.Default_)
    End Function

    Private Sub AssegnaIColoriAutomaticamenteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssegnaIColoriAutomaticamenteToolStripMenuItem.Click
        SetColors()
    End Sub

    ''' <summary>
    ''' Assegna ad ogni formato il colore associato al numero della riga
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetColors()
        ' RowCount - 2 is the last real row, so the placeholder is never coloured. The colour is
        ' set on both the normal and the selection back colour of column 1 so it stays visible
        ' while the row is selected. It is also stored on the matching entry of Formats, which
        ' assumes rows and Formats share indices.
        For i = 0 To DataGridView2.RowCount - 2
            DataGridView2(1, i).Style.BackColor = GetColor(i)
            DataGridView2(1, i).Style.SelectionBackColor = GetColor(i)
            Formats(i).MyColor = GetColor(i)
        Next
    End Sub

    Private Sub GestisciIColoriAutomaticamenteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GestisciIColoriAutomaticamenteToolStripMenuItem.Click
        ' Toggles automatic colours. Switching them on recolours every row at once, and
        ' UpdateColorControls then locks or unlocks the manual colour controls.
        model.AutoManageColors = Not model.AutoManageColors
        If model.AutoManageColors Then SetColors()
        UpdateColorControls()
    End Sub

    Private Sub ToolStripButton5_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton5.DropDownOpening
        ' Updates the menu state each time the drop-down opens, so it always shows the current
        ' AutoManageColors value.
        AssegnaIColoriAutomaticamenteToolStripMenuItem.Enabled = Not model.AutoManageColors
        GestisciIColoriAutomaticamenteToolStripMenuItem.Checked = model.AutoManageColors
    End Sub

    ''' <summary>
    ''' Applica/rimuove le protezioni per i controlli di gestione dei colori
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateColorControls()
        ' The manual colour button and label are usable only while colours are not managed
        ' automatically.
        ToolStripButton4.Enabled = Not model.AutoManageColors
        ToolStripLabel2.Enabled = Not model.AutoManageColors
    End Sub

    ''' <summary>
    ''' Applica/rimuove le protezioni per i controlli che condizionano l'accesso ai template
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateBlockLevelControls()
        ' Only BlockLevels.None allows adding, editing, deleting, copying and colouring. Any other
        ' level makes the grid read-only.
        If model.BlockLevel = Model.BlockLevels.None Then
            ToolStripButton6.Enabled = True
            ToolStripButton8.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg054")
            DataGridView2.AllowUserToAddRows = True
            DataGridView2.ReadOnly = False

            ' The library and catalogue buttons follow the current format's type. When no format
            ' is current, they keep whatever state they had before.
            If Not (CurrentFormat Is Nothing) Then
                ToolStripButton1.Enabled = CurrentFormat.FormatType = formatType.FrameSection
                ToolStripButton14.Enabled = CurrentFormat.FormatType = formatType.MasonryMaterial
            End If

            ToolStripButton5.Enabled = True
            ToolStripButton9.Enabled = True
            ToolStripLabel2.Enabled = Not model.AutoManageColors
            ToolStripButton4.Enabled = Not model.AutoManageColors
            ToolStripTextBox2.Enabled = True
            ToolStripTextBox3.Enabled = True
        Else
            ' Under a lock, the accept button stays enabled, with a lock image, only when the form
            ' edits sections or third-party templates.
            If Purpose = PurposeType.Sections Or Purpose = PurposeType.ThirdParty Then
                ToolStripButton6.Enabled = True
                ToolStripButton6.Image = My.Resources.sm_ok_and_close_withlock
            Else
                ToolStripButton6.Enabled = False
            End If

            ToolStripButton8.Text = Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg055")
            DataGridView2.AllowUserToAddRows = False
            DataGridView2.ReadOnly = True
            ToolStripButton1.Enabled = False
            ToolStripButton14.Enabled = False
            ToolStripButton5.Enabled = False
            ToolStripButton9.Enabled = False
            ToolStripLabel2.Enabled = False
            ToolStripButton4.Enabled = False
            ToolStripTextBox2.Enabled = False
            ToolStripTextBox3.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the section library as a modal dialog, then calls UpdateForm, which selects the last
    ''' entry of Formats and opens its name for editing.
    ''' </summary>
    Private Sub ToolStripButton1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim frm As New frmLibrary
        frm.Prepare(model, Me, "", model.SectionLibraryFormat)
        frm.ShowDialog(Me)
        UpdateForm()
    End Sub

    Private Sub UpdateForm()
        ' CurrentFormat is saved in CF before ShowFormats rebuilds the grid and set again
        ' afterwards, so the last format stays current after the rebuild.
        CurrentFormat = Formats(Formats.Count - 1)

        Dim CF As PastableFormat = CurrentFormat
        NewFormat = False
        ShowFormats()
        CurrentFormat = CF

        ' Only the first repository that exists, in this order, receives the current format.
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

        ' SuspendSelectionChanged keeps the selection handler from running while the current cell
        ' moves to RowCount - 2, the last real row.
        SuspendSelectionChanged = True
        DataGridView2.CurrentCell = DataGridView2(0, DataGridView2.Rows.Count - 2)
        'comando aggiunto dopo caircamento del template dall'intranet per consentire all'utente di modificare il nome del template
        SuspendSelectionChanged = False
        DataGridView2.BeginEdit(False)
        ShowDetails(False)
        Me.Refresh()
    End Sub

    Private Sub ToolStripButton3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton3.Click
        BaseLyr.BaseMain.ShowUserManual(ManualSection.Templates)
    End Sub

    ''' <summary>
    ''' For section editing, pushes every section in Formats to RepSections before OkAndClose and
    ''' the full model regeneration, and then closes the form.
    ''' </summary>
    Private Sub AccettaEChiudiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Purpose = PurposeType.Sections Then
            Dim sec As [Section]

            For Each sec In Formats
                RepSections.UpdateSectionNew(sec)
            Next
        End If

        OkAndClose()
        model.RigeneraTutto()

        Me.Close()
    End Sub

    Private Sub AnnullaEChiudiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub ToolStripButton10_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Duplicates the selected template, or a range of templates. Each copy gets a unique name and
    ''' an unused colour.
    ''' </summary>
    Private Sub ToolStripButton11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton11.Click
        Dim HasSingleSelection As Boolean = False

        If DataGridView2.SelectedCells.Count = 0 Then
            ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_noelementselection", MsgBoxStyle.Exclamation,"3DMacro")
            Exit Sub
        End If

        ' Counts as a single selection when there is one cell, or two cells on the same row (the
        ' name and colour cells of one template).
        If DataGridView2.SelectedCells.Count = 1 Then
            HasSingleSelection = True
        ElseIf DataGridView2.SelectedCells.Count = 2 Then
            If DataGridView2.SelectedCells(0).RowIndex = DataGridView2.SelectedCells(1).RowIndex Then
                HasSingleSelection = True
            End If
        End If

        If HasSingleSelection Then
            Dim index As Integer = DataGridView2.SelectedCells.Item(0).RowIndex

            If index = DataGridView2.RowCount - 1 Then
                ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_nocopy", MsgBoxStyle.Exclamation,"3DMacro")
                Exit Sub
            End If

            ' The new name is the original name, "_", and a localized suffix, made unique against
            ' Formats. The lines after it depend on CreateNewFormat leaving the new format in
            ' CurrentFormat.
            Dim NewName As String = GetUniqueName(Formats(index).Name & "_" & Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg059"))
            CreateNewFormat(NewName)
            CopyAsNew(CurrentFormat, Formats(index))
            CurrentFormat.Name = NewName
            CurrentFormat.MyColor = Formats.NotUsedColor(model.ColorDispenser)
            ShowFormats()
        Else
            ' Takes the range between the rows of the first and last selected cells, so rows lying
            ' between them are copied even if they were not selected. With cells on rows 4 and 1,
            ' rows 1 to 4 are copied. Min and Max make the order of SelectedCells irrelevant.
            Dim iFrom As Integer = System.Math.Min(DataGridView2.SelectedCells.Item(0).RowIndex, DataGridView2.SelectedCells(DataGridView2.SelectedCells.Count - 1).RowIndex)
            Dim iTo As Integer = System.Math.Max(DataGridView2.SelectedCells.Item(0).RowIndex, DataGridView2.SelectedCells(DataGridView2.SelectedCells.Count - 1).RowIndex)

            For index As Integer = iFrom To iTo
                ' Reaching the placeholder row stops the loop. Copies already made for earlier
                ' rows are kept, and ShowFormats is called for them.
                If index = DataGridView2.RowCount - 1 Then
                    ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_nocopy", MsgBoxStyle.Exclamation,"3DMacro")
                    Exit For
                End If

                Dim NewName As String = GetUniqueName(Formats(index).Name & "_" & Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg059"))
                CreateNewFormat(NewName)
                CopyAsNew(CurrentFormat, Formats(index))
                CurrentFormat.Name = NewName
                CurrentFormat.MyColor = Formats.NotUsedColor(model.ColorDispenser)
            Next

            ShowFormats()
        End If
    End Sub

    Private Sub ToolStripDropDownButton7_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton7.DropDownOpening
        ' The list is rebuilt each time it opens. It shows a single message item when no format is
        ' current, when Formats is empty, or when only one template exists; otherwise it offers
        ' every other template.
        ToolStripDropDownButton7.DropDownItems.Clear()

        If CurrentFormat Is Nothing Then
            ToolStripDropDownButton7.DropDownItems.Add(Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg056"))
            Exit Sub
        End If

        If Formats.Count = 0 Then
            ToolStripDropDownButton7.DropDownItems.Add(Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg057"))
            Exit Sub
        End If

        If Formats.Count = 1 Then
            ToolStripDropDownButton7.DropDownItems.Add(Language.GetFromDictionary("frmEditTemplates", "frmEditTemplates_Msg058"))
        Else
            For Each format As PastableFormat In Formats
                If format IsNot CurrentFormat Then
                    ' Each item carries its source format in Tag, which onCopyFormatClick reads
                    ' back.
                    With ToolStripDropDownButton7.DropDownItems.Add(format.Name, Nothing, CopyFormatClick)
                        .Tag = format
                    End With
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' After confirmation, copies every property of the chosen template into the current one. The
    ''' current template's name is saved first and put back afterwards so it is kept.
    ''' </summary>
    Private Sub onCopyFormatClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim toFormat As PastableFormat

        toFormat = CurrentFormat
        Dim fromFormat As PastableFormat = CType(sender, ToolStripMenuItem).Tag

        If ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_transferpropriety", MsgBoxStyle.Question + MsgBoxStyle.YesNo,"3DMacro", toFormat.Name, fromFormat.Name) = MsgBoxResult.Yes Then
            Dim n As String = toFormat.Name
            toFormat.CopyFrom(fromFormat)
            toFormat.Name = n
            ShowFormats()
        End If
    End Sub

    ''' <summary>
    ''' Makes a name unique against the names already in Formats, by delegating to UtilModel.
    ''' </summary>
    Public Function GetUniqueName(ByVal s0 As String) As String
        Return UtilModel.GetUniqueName(s0, Formats)
    End Function

    Private Function IsNameUsed(ByVal s As String) As Boolean
        Return UtilModel.IsNameUsed(s, Formats)
    End Function

    Private Sub SettiInCAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettiInCAToolStripMenuItem.Click
        ' Switches the element type only if the current details panel passes validation, and
        ' records the choice as the last element template in UISettings.
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            UISettings.LastElementTemplate = EnumGeometriesForUI.RCWallTemplate
            SetElement(Me.SettiInCAToolStripMenuItem)
        End If
    End Sub

    Private Sub NastriCAMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NastriCAMToolStripMenuItem.Click
    End Sub

    Private Sub ToolStripButton12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton12.Click
        RefreshFormats()
    End Sub

    Private Sub ToolStripButton13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton13.Click
        ' Clears the filter text and reloads the list unfiltered.
        ToolStripTextBox1.Text = ""
        RefreshFormats()
    End Sub

    Private Sub ToolStripTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ToolStripTextBox1.KeyDown
        ' Enter and Return are the same key code in WinForms, so either test matches the same key.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            RefreshFormats()
        End If
    End Sub

    Private Sub ToolStripButton14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton14.Click
        ThemeManagementUI.ShowMessage.CustomBoxMsgs("frmEditTemplates_nogatalog", MsgBoxStyle.Information,"3DMacro")
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        If ValidatePanel(GetDetailsPanelFor(CurrentFormat)) Then
            SetSection(ToolStripMenuItem2)
        End If
    End Sub

    ''' <summary>
    ''' Returns the panel that edits the given format, chosen by its type; a null format gives
    ''' Nothing. Terrain thrust always uses the fixed Panel1, third-party formats use this form's
    ''' own ThirdPartyPanel, and any other type goes to the generic Repository.
    ''' </summary>
    Public Function GetDetailsPanelFor(ByVal CurrentFormat As PastableFormat) As System.Windows.Forms.Panel
        If CurrentFormat Is Nothing Then Return Nothing

        Select Case CurrentFormat.FormatType
            Case formatType.FrameSection
                Return RepSections.GetDetailsPanelFor(CurrentFormat)
            Case formatType.CAMStripes
                Return RepCAM.GetDetailsPanelFor(CurrentFormat)
            Case formatType.Armox, formatType.FiberReinforce, formatType.MasonrySteel
                Return RepFiber.GetDetailsPanelFor(CurrentFormat)
            Case formatType.MasonryMaterial, formatType.HLEMaterial, formatType.SteelMaterial, formatType.ConcreteMaterial
                Return RepMaterials.GetDetailsPanelFor(CurrentFormat)
            Case formatType.TerrainThrust
                Return RepTerrainThrust.Panel1
            Case formatType.ThirdParty
                Return ThirdPartyPanel
            Case Else
                Return Repository.GetDetailsPanelFor(CurrentFormat)
        End Select
    End Function

    ''' <summary>
    ''' Loads the format into the panel that GetDetailsPanelFor picks for the same type. Unlike that
    ''' function it does not check for Nothing, so the caller must pass a format.
    ''' </summary>
    Public Sub ShowDetails(ByVal CurrentFormat As PastableFormat, Optional ByVal NewFormat As Boolean = False)
        Select Case CurrentFormat.FormatType
            Case formatType.FrameSection
                ' SuspendSetNeedUpdate is held True only while the section details are loaded, and
                ' reset right after.
                RepSections.SuspendSetNeedUpdate = True
                RepSections.ShowDetails(CurrentFormat)
                RepSections.SuspendSetNeedUpdate = False
            Case formatType.CAMStripes
                RepCAM.ShowDetails(CurrentFormat)
            Case formatType.Armox, formatType.FiberReinforce, formatType.MasonrySteel
                RepFiber.ShowDetails(CurrentFormat, NewFormat)
            Case formatType.MasonryMaterial, formatType.HLEMaterial, formatType.SteelMaterial, formatType.ConcreteMaterial
                RepMaterials.ShowDetails(CurrentFormat)
            Case formatType.TerrainThrust
                RepTerrainThrust.ShowDetails(CurrentFormat)
            Case formatType.ThirdParty
                ShowThirdPartyDetails(CurrentFormat)
            Case Else
                Repository.ShowDetails(CurrentFormat)
        End Select
    End Sub

    ''' <summary>
    ''' Makes current the first row whose column 0 value matches the given text, ignoring case. When
    ''' nothing matches, the current cell is left as it is.
    ''' </summary>
    Public Sub SwitchTo(ByVal format As String)
        format = UCase(format)

        For i As Integer = 0 To DataGridView2.Rows.Count - 1
            Dim cCell As DataGridViewCell = DataGridView2.Item(0, i)

            If UCase(cCell.Value) = format Then
                DataGridView2.CurrentCell = DataGridView2.Item(0, i)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub DataGridView2_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellContentClick
    End Sub

    ''' <summary>
    ''' Uses the screen that contains point (0,0). At 1366 x 768 or smaller the form is maximized;
    ''' otherwise it is set to 1366 x 740 and centred. On a 1920 x 1080 screen it is placed at (277,
    ''' 170).
    ''' </summary>
    Private Sub frmEditTemplates_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim screenBounds As Drawing.Rectangle = System.Windows.Forms.Screen.GetBounds(New System.Drawing.Point(0, 0))
        If screenBounds.Width <= 1366 Or screenBounds.Height <= 768 Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
            Me.Width = 1366
            Me.Height = 740
            Me.Location = New System.Drawing.Point((screenBounds.Width - Me.Width) / 2, (screenBounds.Height - Me.Height) / 2)
        End If
    End Sub

#Region "Relativo a Item.Custom (Third Party)"
    ''' <summary>
    ''' Overridable third-party hooks. In this class they do nothing or return Nothing, so
    ''' third-party support comes only from a derived form.
    ''' </summary>
    Public Overridable Sub PrepareThirdPartyPanel()
        'Do nothing
    End Sub

    Public Overridable Sub DoThirdPartyBackup()
    End Sub

    Public Overridable Function GetThirdPartyFormats() As PastableFormatCollection
        Return Nothing
    End Function

    Public Overridable Function BackupThirdPartyFormats() As PastableFormatCollection
        Return Nothing
    End Function

    Public Overridable Sub ShowThirdPartyDetails(ByVal CurrentFormat As PastableFormat)
    End Sub

    Public Overridable Function CreateThirdPartyTemplate(str As String, m As Model) As PastableFormat
        Return Nothing
    End Function
#End Region

    ''' <summary>
    ''' Clicking the box marks the form modified. Nothing happens if no template is current.
    ''' </summary>
    Private Sub ToolStripTextBox3_Click(sender As Object, e As EventArgs) Handles ToolStripTextBox3.Click
        If CurrentFormat Is Nothing Then Exit Sub
        Modified = True
        ' Copies the text box into the current format's Text1.
        CurrentFormat.Text1 = ToolStripTextBox3.Text
    End Sub

    ''' <summary>
    ''' Keeps Text1 in step with every edit; an exception is logged and not passed on.
    ''' </summary>
    Private Sub ToolStripTextBox3_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox3.TextChanged
        Try
            If CurrentFormat IsNot Nothing Then
                CurrentFormat.Text1 = ToolStripTextBox3.Text
            End If
        Catch ex As Exception
            Logger.Log(ex)
        End Try
        
    End Sub

    ''' <summary>
    ''' Plain wrapper over CurrentFormat_ with no side effects; repositories are updated separately,
    ''' for example in UpdateForm.
    ''' </summary>
    Public Property CurrentFormat As PastableFormat
        Get
            Return Me.CurrentFormat_
        End Get
        Set(value As PastableFormat)
            Me.CurrentFormat_ = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts all data in this class; derived forms can add checks.
    ''' </summary>
    Public Overridable Function ValidateData() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Lets the caller relabel and re-image ToolStripMenuItem1 at run time.
    ''' </summary>
    Public Sub SetCustomButton(ByVal text As String, ByVal image_transparent_color As System.Drawing.Color, Optional ByVal image As System.Drawing.Image = Nothing, Optional ByVal image_scaling As ToolStripItemImageScaling = ToolStripItemImageScaling.None)
        ToolStripMenuItem1.Text = text
        ToolStripMenuItem1.ImageTransparentColor = image_transparent_color
        ToolStripMenuItem1.Image = image
        ToolStripMenuItem1.ImageScaling = image_scaling
    End Sub

    ''' <summary>
    ''' Returning False here means third-party templates are never blocked from deletion unless a
    ''' derived form overrides this.
    ''' </summary>
    Public Overridable Function IsUsed(ByVal index As Integer) As Boolean
        Return False
    End Function

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles MaximizeButton.Click
        If Me.WindowState = FormWindowState.Normal Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    'Button to minimize App
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles MinimizeButton.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    'Special requirement as window has no title bar; to drag and/or dock to sides of screen
    'Ad hoc drag code
    Private Sub Panel3_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel3.MouseDown, Panel3.MouseDoubleClick
        ' Stores the cursor's offset from the form's top-left corner. MouseMove keeps that offset,
        ' so the form moves with the cursor without jumping. This also runs on MouseDoubleClick.
        drag = True
        mousex = Windows.Forms.Cursor.Position.X - Me.Left
        mousey = Windows.Forms.Cursor.Position.Y - Me.Top
    End Sub
    Private Sub Panel3_MouseUp(sender As Object, e As MouseEventArgs) Handles Panel3.MouseUp
        drag = False
    End Sub
    Private Sub Panel3_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel3.MouseMove
        If drag Then
            ' With an offset of (40, 10) and the cursor at (500, 300), the form moves to Left 460,
            ' Top 290.
            Me.Top = Windows.Forms.Cursor.Position.Y - mousey
            Me.Left = Windows.Forms.Cursor.Position.X - mousex
        End If
    End Sub
    Private Sub Panel3_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles Panel3.DoubleClick
        If Me.WindowState = FormWindowState.Normal Then
            Me.WindowState = FormWindowState.Maximized
        Else
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    'Make the window resizable

    Private Sub Grid_MouseDown(sender As Object, e As MouseEventArgs) Handles Grid.MouseDown
        ' Only the left button starts a grip resize.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            GripDrag = True
            InitialSizeX = Me.Width
            InitialSizeY = Me.Height
        End If
    End Sub
    Private Sub Grid_MouseMove(sender As Object, e As MouseEventArgs) Handles Grid.MouseMove
        If GripDrag Then
            ' Adds how far the cursor is past the current right and bottom edges. With Width 800,
            ' Left 100 and the cursor at X 950, the width becomes 800 + (950 - 900) = 850. The
            ' stored size is then updated, so the next move only adds the new difference.
            Me.Width = InitialSizeX + (Windows.Forms.Cursor.Position.X - (Me.Width + Me.Location.X))
            Me.Height = InitialSizeY + (Windows.Forms.Cursor.Position.Y - (Me.Height + Me.Location.Y))
            InitialSizeX = Me.Width
            InitialSizeY = Me.Height
            Me.Refresh()
        End If
    End Sub
    Private Sub Grid_MouseUp(sender As Object, e As MouseEventArgs) Handles Grid.MouseUp
        GripDrag = False
    End Sub

    ''' <summary>
    ''' Limits the maximum size to the working area of the screen holding the form, loads the logo
    ''' into the picture box, and copies the form's Text into the custom title box.
    ''' </summary>
    Private Sub frmEditTemplates_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Satisfy Panel dock behaviour
        Me.MaximumSize = Windows.Forms.Screen.FromRectangle(Me.Bounds).WorkingArea.Size
        'Logo image
        MessagePictureBox.Image = My.Resources._3dm.ToBitmap
        'Title
        TitleBox.Text = Me.Text
    End Sub

End Class
