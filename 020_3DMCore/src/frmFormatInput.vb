' A picker form for choosing a PastableFormat from a grouped, filterable icon list. Prepare loads
' localized captions, the icon set (swapped for themed icons when a custom theme is on) and the
' starting filter text and mode. Callers fill the hidden ListView2 through AddToGroup, and
' UpdateFilteredItems copies each entry that passes the filter into the visible ListView1.
' Confirming with the accept button or a double-click sends the selected item's Tag to
' cFormatInput.SetFormat and disposes the form.
Imports lang3dm
Imports ThemeManagementUI
Imports ThemeManagementUI.ColorManagement
Imports ThemeManagementUI.ShowMessage

Public Class frmFormatInput

    ''' <summary>
    ''' Default icons come from the resources; Prepare may swap them for theme icons before it loads
    ''' them into ImageList1, so changing these fields after Prepare has no visible effect.
    ''' </summary>
    Public NoFormat_Icon As Image = My.Resources.Resources.NoFormat
    Public HLE_Material_Icon As Image = My.Resources.Resources.HLE_Material
    Public Materials_Icon As Image = My.Resources.Resources.Materials
    Public Steel_rc_Icon As Image = My.Resources.Resources.Steel_rc
    Public Steel_sw_Icon As Image = My.Resources.Resources.Steel_sw
    Public Concrete_Icon As Image = My.Resources.Resources.Concrete
    Public SectionsFloor_Icon As Image = My.Resources.Resources.SectionsFloor
    Public Sections_Icon As Image = My.Resources.Sections
    Public FU_ElastoPlastic_Icon As Image = My.Resources.Resources.FU_ElastoPlastic
    Public FU_Linear_Icon As Image = My.Resources.Resources.FU_Linear
    Public MR_Linear_Icon As Image = My.Resources.Resources.MR_Linear
    Public Frame_Icon As Image = My.Resources.Resources.Frame
    Public MR_ElastoPlastic_Icon As Image = My.Resources.Resources.MR_ElastoPlastic
    Public Region_Icon As Image = My.Resources.Region
    Public Loads_Icon As Image = My.Resources.Resources.Loads
    Public DrawFloors_Icon As Image = My.Resources.Resources.DrawFloor
    Public Cam_Icon As Image = My.Resources.Resources.cam
    Public Trame_Icon As Image = My.Resources.Resources.trame
    Public LineLoads_Icon As Image = My.Resources.Resources.LineLoad
    Public Restraint_Icon As Image = My.Resources.Restraint
    Public RCWall_Icon As Image = My.Resources.RCWall
    Public NLink_Icon As Image = My.Resources.Resources.NLink
    Public SM_Format_dialog_Icon As Image = My.Resources.sm_format_dialog
    Public MasonrySteel_Icon As Image = My.Resources.Resources.muro_armato48
    Public Armox_Icon As Image = My.Resources.Resources.armox_icon48

    ''' <summary>
    ''' Receives the chosen format in AcceptAndClose; it is set only by Prepare.
    ''' </summary>
    Private cFormatInput As cFormatInput

    ''' <summary>
    ''' filteron is passed to ToolStripComboBox1 as its list index, so its numeric value must be 0,
    ''' 1 or 2 to match the three entries that InitDictionary adds.
    ''' </summary>
    Sub Prepare(cFormatInput_ As cFormatInput, filter As String, filteron As PastableFormat.FilterOnEnum)
        ' Must run first, because the SelectedIndex assignments below need the combo items that
        ' InitDictionary adds; an index with no matching item throws.
        Call Me.InitDictionary()

        Me.cFormatInput = cFormatInput_
        ' The filter text is set before the filter mode because changing the mode runs
        ' UpdateFilteredItems, which reads this text.
        Me.ToolStripTextBox1.Text = filter
        Me.ToolStripComboBox1.SelectedIndex = filteron
        Me.ListView1.ShowGroups = True
        Me.ListView2.ShowGroups = True

        Me.ImageList1.TransparentColor = Color.Magenta
        ' The size is set before any image is added, so each image added below is scaled to 48x48.
        Me.ImageList1.ImageSize = New Size(48, 48)
        Me.ImageList1.Images.Clear()

        If ColorManagement.ApplyCustomTheme Then
            ' si applica il tema rimpiazzando tutte le icone
            ApplyThemeToControl(Me, False, False)
            With ThemeManagementUI.ColorManagement.Theme
                NoFormat_Icon = .Theme_NoFormat_Icon
                HLE_Material_Icon = .Theme_HLE_Material_Icon
                Materials_Icon = .Theme_Materials_Icon
                Steel_rc_Icon = .Theme_Steel_rc_Icon
                Steel_sw_Icon = .Theme_Steel_sw_Icon
                Concrete_Icon = .Theme_Concrete_Icon
                SectionsFloor_Icon = .Theme_SectionsFloor_Icon
                Sections_Icon = .Theme_Sections_Icon
                FU_Linear_Icon = .Theme_FU_Linear_Icon
                MR_Linear_Icon = .Theme_MR_Linear_Icon
                Frame_Icon = .Theme_Frame_Icon
                MR_ElastoPlastic_Icon = .Theme_MR_ElastoPlastic_Icon
                Region_Icon = .Theme_Region_Icon
                Loads_Icon = .Theme_Loads_Icon
                DrawFloors_Icon = .Theme_DrawFloors_Icon
                Cam_Icon = .Theme_Cam_Icon
                Trame_Icon = .Theme_Trame_Icon
                LineLoads_Icon = .Theme_LineLoads_Icon
                Restraint_Icon = .Theme_Restraint_Icon
                RCWall_Icon = .Theme_RCWall_Icon
                NLink_Icon = .Theme_NLink_Icon
                SM_Format_dialog_Icon = .Theme_SM_Format_dialog_Icon
                MasonrySteel_Icon = .MuroArmato_Icon_48
                Armox_Icon = .Armox_Icon_48

                ' assegnazione immagini
                Me.ToolStripButton2.ImageTransparentColor = Nothing
                Me.ToolStripButton2.Image = .Close_Icon_16
                Me.ToolStripButton1.ImageTransparentColor = Nothing
                Me.ToolStripButton1.Image = .Accept_Icon_16
                Me.ToolStripLabel1.ImageTransparentColor = Nothing
                Me.ToolStripLabel1.Image = .Binocolo_Icon_16
                Me.ToolStripButton3.ImageTransparentColor = Nothing
                Me.ToolStripButton3.Image = .FilterClear_Icon
            End With
        End If

        ' The order of these adds fixes the ImageIndex that callers pass to AddToGroup, e.g. 0 for
        ' NoFormat_Icon, 5 for Concrete_Icon, 22 for Armox_Icon; inserting or reordering an add
        ' shifts every later index.
        Me.ImageList1.Images.Add(NoFormat_Icon)
        Me.ImageList1.Images.Add(HLE_Material_Icon)
        Me.ImageList1.Images.Add(Materials_Icon)
        Me.ImageList1.Images.Add(Steel_rc_Icon)
        Me.ImageList1.Images.Add(Steel_sw_Icon)
        Me.ImageList1.Images.Add(Concrete_Icon)
        Me.ImageList1.Images.Add(Sections_Icon)
        Me.ImageList1.Images.Add(SectionsFloor_Icon)
        Me.ImageList1.Images.Add(FU_Linear_Icon)
        Me.ImageList1.Images.Add(FU_ElastoPlastic_Icon)
        Me.ImageList1.Images.Add(MR_Linear_Icon)
        Me.ImageList1.Images.Add(MR_ElastoPlastic_Icon)
        Me.ImageList1.Images.Add(Region_Icon)
        Me.ImageList1.Images.Add(RCWall_Icon)
        Me.ImageList1.Images.Add(Frame_Icon)
        Me.ImageList1.Images.Add(Restraint_Icon)
        Me.ImageList1.Images.Add(DrawFloors_Icon)
        Me.ImageList1.Images.Add(Loads_Icon)
        Me.ImageList1.Images.Add(LineLoads_Icon)
        Me.ImageList1.Images.Add(Cam_Icon)
        Me.ImageList1.Images.Add(Trame_Icon)
        Me.ImageList1.Images.Add(MasonrySteel_Icon)
        Me.ImageList1.Images.Add(Armox_Icon)

        ' Raises choseViewTSCB_SelectedIndexChanged, so the list starts in LargeIcon view.
        choseViewTSCB.SelectedIndex = 0

        ' ImageList2 receives the same images in the same order, so one ImageIndex points to the
        ' same icon in both lists.
        Me.ImageList2.Images.Clear()
        For Each image As Image In Me.ImageList1.Images
            Me.ImageList2.Images.Add(image)
        Next
        Me.ImageList2.TransparentColor = Color.Magenta
        Me.ImageList2.ImageSize = New Size(24, 24)

    End Sub

    ''' <summary>
    ''' Every caption comes from the lang3dm dictionary, keyed by form name, control name and
    ''' property; the combo boxes are cleared before they are filled, so calling this again does not
    ''' duplicate their entries.
    ''' </summary>
    Private Sub InitDictionary()
        Me.Text = Language.GetFromDictionary("frmFormatInput", "this", "Text", "Controls")
        Me.ToolStripButton1.Text = Language.GetFromDictionary("frmFormatInput", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = Language.GetFromDictionary("frmFormatInput", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripButton3.Text = Language.GetFromDictionary("frmFormatInput", "ToolStripButton3", "Text", "Controls")

        Me.ToolStripComboBox1.ToolTipText = Language.GetFromDictionary("frmFormatInput", "ToolStripComboBox1", "ToolTipText", "Controls")
        Me.ToolStripComboBox1.Items.Clear()
        Me.ToolStripComboBox1.Items.Add(Language.GetFromDictionary("frmFormatInput", "ToolStripComboBox1_Item01", "Text", "Controls"))
        Me.ToolStripComboBox1.Items.Add(Language.GetFromDictionary("frmFormatInput", "ToolStripComboBox1_Item02", "Text", "Controls"))
        Me.ToolStripComboBox1.Items.Add(Language.GetFromDictionary("frmFormatInput", "ToolStripComboBox1_Item03", "Text", "Controls"))
        Me.ToolStripLabel1.Text = Language.GetFromDictionary("frmFormatInput", "ToolStripLabel1", "Text", "Controls")
        Me.ToolStripTextBox1.ToolTipText = Language.GetFromDictionary("frmFormatInput", "ToolStripTextBox1", "ToolTipText", "Controls")

        choseViewTSCB.Items.Clear()
        choseViewTSCB.Items.Add(Language.GetFromDictionary("frmFormatInput", "IconeGrandi", "Text", "Controls"))
        choseViewTSCB.Items.Add(Language.GetFromDictionary("frmFormatInput", "IconePiccole", "Text", "Controls"))
        choseViewTSCB.Items.Add(Language.GetFromDictionary("frmFormatInput", "Lista", "Text", "Controls"))
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.AcceptAndClose()
    End Sub

    ''' <summary>
    ''' Requires exactly one selected item and otherwise shows a warning and keeps the form open; an
    ''' item whose Tag is Nothing is passed to SetFormat as Nothing.
    ''' </summary>
    Private Sub AcceptAndClose()
        If ListView1.SelectedItems.Count <> 1 Then
            ShowMsg(Language.GetFromDictionary("frmFormatInput", "frmFormatInput_Msg001"), MsgBoxStyle.Exclamation, "3DMacro", False, False, -1)
            Exit Sub
        End If
        cFormatInput.SetFormat(ListView1.SelectedItems(0).Tag, True)
        Me.Dispose()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        Me.Dispose()
    End Sub


    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' The check keeps a double-click that ends with no selection from showing the warning in
        ' AcceptAndClose.
        If ListView1.SelectedItems.Count = 1 Then
            Me.AcceptAndClose()
        End If
    End Sub

    Private Sub ToolStripTextBox1_TextChanged(sender As Object, e As EventArgs) Handles ToolStripTextBox1.TextChanged
        Me.UpdateFilteredItems()
    End Sub

    ''' <summary>
    ''' Rebuilds ListView1 from scratch, using ListView2 as the master list. Clones are added
    ''' because a ListViewItem can belong to only one ListView; a clone keeps the Tag, which
    ''' AcceptAndClose and SelectItem read. Items with no Tag skip the filter and always stay
    ''' visible.
    ''' </summary>
    Public Sub UpdateFilteredItems()
        Me.ListView1.Groups.Clear()
        Me.ListView1.Items.Clear()
        For Each item As ListViewItem In Me.ListView2.Items
            If item.Tag Is Nothing Then
                Me.ListView1.Items.Add(item.Clone)
            ElseIf CType(item.Tag, PastableFormat).SatisfyNameFilter(Me.ToolStripTextBox1.Text, Me.ToolStripComboBox1.SelectedIndex) Then
                Me.ListView1.Items.Add(item.Clone)
            End If
        Next
    End Sub

    Private Sub ToolStripButton3_Click(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        ' Setting the text raises TextChanged, which refilters the list and shows every item
        ' again.
        Me.ToolStripTextBox1.Text = ""
    End Sub

    Private Sub ToolStripComboBox1_Click(sender As Object, e As EventArgs) Handles ToolStripComboBox1.Click

    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        Me.UpdateFilteredItems()
    End Sub

    ''' <summary>
    ''' Looks the group up by key and creates it only when it is missing. Two calls with key "5"
    ''' return the same group, and the text given in a later call is ignored.
    ''' </summary>
    Function AddGroup(key As String, text As String) As ListViewGroup
        Dim group As ListViewGroup = Me.ListView2.Groups.Item(key)
        If group Is Nothing Then
            group = Me.ListView2.Groups.Add(key, text)
        End If
        Return group
    End Function
    ''' <summary>
    ''' Adds the format to the master list with its Name as the item text. No value is returned, so
    ''' the result is always Nothing.
    ''' </summary>
    Function AddToGroup(GroupKey As String, GroupText As String, format As PastableFormat, ImageIndex As Integer)
        Dim item = Me.ListView2.Items.Add(format.Name)
        item.Group = AddGroup(GroupKey, GroupText)
        item.Tag = format
        item.ImageIndex = ImageIndex
    End Function
    Function AddToGroup(GroupText As String, format As PastableFormat, ImageIndex As Integer)
        ' The group key is derived from the icon index: Str(5) gives " 5" and Trim makes it "5".
        ' All formats that share an icon therefore share one group, whose caption comes from the
        ' first call.
        AddToGroup(Trim(Str(ImageIndex)), GroupText, format, ImageIndex)
    End Function
    ''' <summary>
    ''' Same as the first overload, but the shown text is ItemText instead of format.Name.
    ''' </summary>
    Function AddToGroup(GroupKey As String, GroupText As String, ItemText As String, format As PastableFormat, ImageIndex As Integer)
        Dim item = Me.ListView2.Items.Add(ItemText)
        item.Group = AddGroup(GroupKey, GroupText)
        item.Tag = format
        item.ImageIndex = ImageIndex
    End Function

    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' Exactly one selection shows its text and summary and enables the accept button. Zero or
        ' several selections show a prompt and disable the button.
        If Me.ListView1.SelectedItems.Count = 1 Then
            Me.ToolStripStatusLabel2.Text = Me.ListView1.SelectedItems(0).Text
            Dim format As PastableFormat = Me.ListView1.SelectedItems(0).Tag
            ' Untagged entries have no summary, so the label is blanked.
            If format Is Nothing Then
                Me.ToolStripStatusLabel1.Text = ""
            Else
                Me.ToolStripStatusLabel1.Text = format.GetSummary()
            End If
            ' Colors are set only without a custom theme, so themed colors are left as they are.
            If Not ColorManagement.ApplyCustomTheme Then
                Me.ToolStripStatusLabel1.ForeColor = Color.Black
                Me.ToolStripStatusLabel2.ForeColor = Color.Black
            End If
            Me.ToolStripButton1.Enabled = True
        Else
            If Not ColorManagement.ApplyCustomTheme Then
                Me.ToolStripStatusLabel1.ForeColor = Color.Gray
                Me.ToolStripStatusLabel2.ForeColor = Color.Gray
            End If
            Me.ToolStripStatusLabel2.Text = Language.GetFromDictionary("frmFormatInput", "frmFormatInput_Msg002")
            Me.ToolStripStatusLabel1.Text = ""
            Me.ToolStripButton1.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Tags are compared by reference and only among the visible items, so a format hidden by the
    ''' current filter is not selected. The search stops at the first match, and selecting an item
    ''' raises ListView1_SelectedIndexChanged.
    ''' </summary>
    Sub SelectItem(format As PastableFormat)
        For Each item As ListViewItem In Me.ListView1.Items
            If item.Tag Is format Then
                item.Selected = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Indexes 0, 1 and 2 follow the order of the three view captions added in InitDictionary.
    ''' </summary>
    Private Sub choseViewTSCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles choseViewTSCB.SelectedIndexChanged
        If choseViewTSCB.SelectedIndex = 0 Then Me.ListView1.View = View.LargeIcon
        If choseViewTSCB.SelectedIndex = 1 Then Me.ListView1.View = View.SmallIcon
        If choseViewTSCB.SelectedIndex = 2 Then Me.ListView1.View = View.List
    End Sub
End Class
