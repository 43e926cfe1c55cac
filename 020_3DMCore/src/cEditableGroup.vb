''' <summary>
''' A collapsible group control that sits inside an EditableListView: a header made of a caption
''' button and a link label, over a grid of property rows. Sett must run first, because it stores
''' the owning list view that Compress and Expand call back into. AddItem then fills the rows, tying
''' each PropBoxItem to its value cell. RealisePref applies the saved expanded state. Compress and
''' Expand resize the group, ask the parent to re-lay out its controls, and write the state back to
''' the preferences object. Cell edits update the item and are reported to the parent, and label
''' link clicks raise their command id.
''' </summary>
Public Class cEditableGroup

    Public id As Integer
    Dim EditableListView As EditableListView
    Public Expanded As Boolean

    ''' <summary>
    ''' Padding used by RearrangeItems for the left offset of the caption and panel and for the
    ''' stacking start and end.
    ''' </summary>
    Const Margin As Single = 6
    Dim CurrentPosition As Single = 0
    Dim Caption As String
    Dim pref As PropBoxGroupPreferences
    ''' <summary>
    ''' Becomes True once any added item has a non-empty unit; at that point the unit column is
    ''' shown.
    ''' </summary>
    Dim HasUnits As Boolean

    Public Sub New()


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Tag = EditableListView.tagType.tagGroup
    End Sub

    ''' <summary>
    ''' Resets the header links and hides the unit column until AddItem finds a unit. With no
    ''' preferences the group starts collapsed, which already needs the parent to be set.
    ''' </summary>
    Public Sub Sett(ByVal par As EditableListView, ByVal idd As Integer, ByVal capt As String, ByVal pr As PropBoxGroupPreferences)
        id = idd
        pref = pr
        EditableListView = par
        Caption = capt
        Label1.Text = Caption
        Label1.Links.Clear()
        MouseOffButton()
        HasUnits = False
        DataGridView1.Columns(2).Visible = False
        If pref Is Nothing Then Compress()

    End Sub

    ''' <summary>
    ''' Lays out the panel first, then applies pref.Expanded. A missing preferences object means
    ''' collapsed.
    ''' </summary>
    Public Sub RealisePref()
        RearrangeItems()
        If pref Is Nothing Then
            Compress()
        Else
            If pref.Expanded Then
                Expand()
            Else
                Compress()
            End If
        End If
    End Sub


    Public Sub AddLink(ByVal CommId As Integer, ByVal txt As String)
        ' The link starts after the current text plus the ", " separator: caption "Beam" (4 chars)
        ' gives i = 6, text "Beam, Edit", and the link covers "Edit" with CommId as its LinkData.
        Dim i As Integer = Len(Label1.Text) + 2

        Label1.Text = Label1.Text & ", " & txt
        Label1.Links.Add(i, Len(txt), CommId)
    End Sub

    Public Sub Compress()
        Panel2.Visible = False
        bCaption.Image = My.Resources.sm_folder_back
        bCaption.Top = 6
        bCaption.BackColor = Panel1.BackColor
        ' Collapsed height is the caption height plus 6 above and 6 below.
        Me.Height = 12 + bCaption.Height
        Expanded = False
        ' Every size change makes the parent re-stack its groups and, if preferences exist,
        ' records the current state.
        EditableListView.RearrangeControls()
        If Not pref Is Nothing Then
            pref.Sett(Me)
        End If
    End Sub

    Public Sub Expand()

        ' The panel is sized from the first row's height times the count, plus 1 per row: 3 rows
        ' of 22 give 69. This assumes all rows match row 0.
        If DataGridView1.Rows.Count = 0 Then
            Panel2.Height = DataGridView1.ColumnHeadersHeight
        Else
            Panel2.Height = (DataGridView1.Rows(0).Height * DataGridView1.Rows.Count) + (1 * (DataGridView1.Rows.Count))
        End If
        Panel2.Visible = True
        bCaption.Image = My.Resources.sm_folder_open_back
        bCaption.Top = 6
        bCaption.BackColor = Color.LightGray
        ' The panel sits 6 below the caption, and the group adds 6 below the panel.
        Panel2.Top = bCaption.Top + bCaption.Height + 6
        Me.Height = Panel2.Top + Panel2.Height + 6
        Expanded = True
        EditableListView.RearrangeControls()
        If Not pref Is Nothing Then
            pref.Sett(Me)
        End If
    End Sub

    Private Sub bCaption_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCaption.Click, Label1.Click
        If Expanded Then
            Compress()
        Else
            Expand()
        End If
    End Sub

    ''' <summary>
    ''' Column 0 holds the read-only caption, column 1 the value and column 2 the grey read-only
    ''' unit. Selection colours equal the normal colours, so selecting a cell does not recolour it.
    ''' </summary>
    Public Sub AddItem(ByVal it As PropBoxItem)
        DataGridView1.Rows.Add()

        DataGridView1(0, (DataGridView1.Rows.Count - 1)).Value = it.Caption
        DataGridView1(0, (DataGridView1.Rows.Count - 1)).ReadOnly = True
        ' Each Bisque channel is scaled to 80% to darken the caption cell.
        DataGridView1(0, (DataGridView1.Rows.Count - 1)).Style.BackColor = Color.FromArgb(255, Color.Bisque.R * 0.8, Color.Bisque.G * 0.8, Color.Bisque.B * 0.8)
        DataGridView1(0, (DataGridView1.Rows.Count - 1)).Style.SelectionBackColor = DataGridView1(0, DataGridView1.Rows.Count - 1).Style.BackColor
        DataGridView1(0, (DataGridView1.Rows.Count - 1)).Style.ForeColor = Color.Black
        DataGridView1(0, (DataGridView1.Rows.Count - 1)).Style.SelectionForeColor = Color.Black

        DataGridView1(1, (DataGridView1.Rows.Count - 1)).Value = it.Txt
        DataGridView1(2, (DataGridView1.Rows.Count - 1)).Value = it.Unit
        DataGridView1(2, (DataGridView1.Rows.Count - 1)).Style.ForeColor = Color.Gray
        DataGridView1(2, (DataGridView1.Rows.Count - 1)).ReadOnly = True
        DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.BackColor = Color.Bisque
        DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.SelectionBackColor = Color.Bisque
        DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.ForeColor = Color.Black
        DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.SelectionForeColor = Color.Black
        ' List items get a new combo box cell in place of the value cell. Element and Format show
        ' read-only link text, and Text cells are white.
        Select Case it.ItemType
            Case PropBoxItem.ItemTypeEnum.List
                DataGridView1(1, (DataGridView1.Rows.Count - 1)) = New DataGridViewComboBoxCell
            Case PropBoxItem.ItemTypeEnum.Show
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).ReadOnly = True
            Case PropBoxItem.ItemTypeEnum.Element
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).ReadOnly = True
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).Value = it.GetLinkText
            Case PropBoxItem.ItemTypeEnum.Format
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).ReadOnly = True
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).Value = it.GetLinkText
            Case PropBoxItem.ItemTypeEnum.Text
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.BackColor = Color.White
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.SelectionBackColor = Color.LightYellow
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.ForeColor = Color.Black
                DataGridView1(1, (DataGridView1.Rows.Count - 1)).Style.SelectionForeColor = Color.Black
        End Select
        ' Two-way link: the item keeps its value cell, and the cell's Tag holds the item, which
        ' CellEndEdit reads back.
        it.Cell = DataGridView1(1, (DataGridView1.Rows.Count - 1))
        it.Cell.Tag = it
        If it.Unit <> "" And HasUnits = False Then
            HasUnits = True
            DataGridView1.Columns(2).Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Stacks Panel2's child controls top to bottom from Margin at full panel width. For heights 20
    ''' and 30 the tops are 6 and 26, giving a panel height of 62.
    ''' </summary>
    Public Sub RearrangeItems()
        CurrentPosition = Margin
        bCaption.Left = Margin
        Panel2.Left = Margin
        Panel2.Top = bCaption.Top + bCaption.Height

        For Each c As Control In Panel2.Controls
            c.Top = CurrentPosition
            c.Left = 0
            c.Width = Panel2.ClientSize.Width - (0 * Margin)
            CurrentPosition += c.Height
        Next
        Panel2.Height = CurrentPosition + Margin

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles Label1.LinkClicked
        ' LinkData is the CommId stored by AddLink.
        EditableListView.RaiseCommandClick(e.Link.LinkData)
    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit


        ' The item comes from the Tag set in AddItem, and the edited value becomes its text.
        Dim it As PropBoxItem = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Tag


        it.Txt = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value

        Select Case it.ItemType
            Case PropBoxItem.ItemTypeEnum.List
                ' For a list, finds the position of the combo entry equal to the new text and
                ' stores it as Index. Typed text on an Element item drops its linked element.
                Dim cont As Integer = 0
                While ((DirectCast(DataGridView1.Item(e.ColumnIndex, e.RowIndex), System.Windows.Forms.DataGridViewComboBoxCell)).Items(cont) <> it.Txt)
                    cont += 1
                End While
                it.Index = cont
            Case PropBoxItem.ItemTypeEnum.Element
                it.LinkToElement = Nothing
        End Select
        ' The parent is told which item changed.
        EditableListView.Modified(DataGridView1.Item(e.ColumnIndex, e.RowIndex).Tag)
    End Sub


    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub

    ''' <summary>
    ''' Hovering over either the caption button or the label highlights the header, and leaving
    ''' restores the colours Sett sets.
    ''' </summary>
    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles bCaption.MouseEnter, Label1.MouseEnter
        MouseOnButton()
    End Sub

    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles bCaption.MouseLeave, Label1.MouseLeave
        MouseOffButton()
    End Sub

    Private Sub MouseOnButton()

        Label1.ForeColor = System.Drawing.Color.Brown
        Panel1.BackColor = Color.WhiteSmoke

    End Sub

    Private Sub MouseOffButton()
        Label1.ForeColor = System.Drawing.Color.Black
        Panel1.BackColor = Color.LightGray
    End Sub
End Class
