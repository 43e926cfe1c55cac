Imports ThemeManagementUI

''' <summary>
''' Edits the model's load types of one kind: area and line loads (LoadSpans) or point loads
''' (LoadPoints). The list on the left holds the load types; the grid on the right holds the items
''' of the selected one (name, value, load condition) and writes an edited value back to the item.
''' The strip above adds a load type of the window's kind by its name, and an item (name, value and
''' one of the model's load conditions) to the selected type.
''' </summary>
Public Class frmLoadType
    Inherits ThemeManagementUI.FormBase

    Public Enum LoadTypeEnum
        Area = 0
        Line = 1
        Point = 2
    End Enum

    Public model As Model
    Public LoadType As LoadTypeEnum
    Private SuspendEvents As Boolean

    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TypeName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents AddType As System.Windows.Forms.ToolStripButton
    Friend WithEvents ItemName As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ItemValue As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ItemCondition As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents AddItem As System.Windows.Forms.ToolStripButton

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TypeName = New System.Windows.Forms.ToolStripTextBox() With {.Name = "TypeName"}
        Me.AddType = New System.Windows.Forms.ToolStripButton("+") With {.Name = "AddType"}
        Me.ItemName = New System.Windows.Forms.ToolStripTextBox() With {.Name = "ItemName"}
        Me.ItemValue = New System.Windows.Forms.ToolStripTextBox() With {.Name = "ItemValue"}
        Me.ItemCondition = New System.Windows.Forms.ToolStripComboBox() With {.Name = "ItemCondition", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList}
        Me.AddItem = New System.Windows.Forms.ToolStripButton("+") With {.Name = "AddItem"}
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TypeName, Me.AddType, New System.Windows.Forms.ToolStripSeparator(), Me.ItemName, Me.ItemValue, Me.ItemCondition, Me.AddItem})
        Me.ToolStrip1.Name = "ToolStrip1"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListBox1.Width = 200
        Me.ListBox1.Name = "ListBox1"
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Columns.Add("ItemName", "")
        Me.DataGridView1.Columns.Add("ItemValue", "")
        Me.DataGridView1.Columns.Add("ItemCondition", "")
        Me.DataGridView1.Columns(0).ReadOnly = True
        Me.DataGridView1.Columns(2).ReadOnly = True
        Me.ClientSize = New System.Drawing.Size(700, 400)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "frmLoadType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmLoadType"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    Public Sub Prepare(ByVal m As Model, ByVal type_ As LoadTypeEnum)
        model = m
        LoadType = type_
        ListBox1.Items.Clear()
        If LoadType = LoadTypeEnum.Point Then
            For Each lp As LoadPoint In model.Elements.LoadPoints
                ListBox1.Items.Add(lp)
            Next
        Else
            For Each ls As LoadSpan In model.Elements.LoadSpans
                ListBox1.Items.Add(ls)
            Next
        End If
        If ListBox1.Items.Count > 0 Then ListBox1.SelectedIndex = 0
        ItemCondition.Items.Clear()
        For Each c As LoadCondition In model.Elements.LoadConditions
            ItemCondition.Items.Add(c)
        Next
        If ItemCondition.Items.Count > 0 Then ItemCondition.SelectedIndex = 0
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Function SelectedItems() As System.Collections.CollectionBase
        If TypeOf ListBox1.SelectedItem Is LoadPoint Then Return CType(ListBox1.SelectedItem, LoadPoint).Items
        If TypeOf ListBox1.SelectedItem Is LoadSpan Then Return CType(ListBox1.SelectedItem, LoadSpan).Items
        Return Nothing
    End Function

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ListBox1.SelectedIndexChanged
        SuspendEvents = True
        DataGridView1.Rows.Clear()
        Dim items As System.Collections.CollectionBase = SelectedItems()
        If items IsNot Nothing Then
            For Each it As LoadItemBase In items
                Dim i As Integer = DataGridView1.Rows.Add(it.Name, it.Value.ToString, If(it.Condition Is Nothing, "", it.Condition.ToString))
                DataGridView1.Rows(i).Tag = it
            Next
        End If
        SuspendEvents = False
    End Sub

    ''' <summary> A new load type of the window's kind, named as typed, added to the model and selected. </summary>
    Private Sub AddType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddType.Click
        If LoadType = LoadTypeEnum.Point Then
            Dim lp As New LoadPoint(TypeName.Text, model)
            model.Elements.LoadPoints.Add(lp)
            ListBox1.SelectedIndex = ListBox1.Items.Add(lp)
        Else
            Dim ls As New LoadSpan(TypeName.Text, model)
            model.Elements.LoadSpans.Add(ls)
            ListBox1.SelectedIndex = ListBox1.Items.Add(ls)
        End If
        model.IsToUpdate = True
    End Sub

    ''' <summary>
    ''' A new item of the selected load type: its name, its value (a text that is not a number adds
    ''' nothing) and the chosen load condition; its combination rule follows from the condition, as
    ''' LoadSpan.GetCondition and LoadPoint.GetCondition read it.
    ''' </summary>
    Private Sub AddItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddItem.Click
        Dim v As Single
        If Not Single.TryParse(ItemValue.Text, v) Then Exit Sub
        Dim it As LoadItemBase
        If TypeOf ListBox1.SelectedItem Is LoadPoint Then
            Dim lp As LoadPoint = CType(ListBox1.SelectedItem, LoadPoint)
            Dim lpi As New LoadPointItem(ItemName.Text, lp, v, ItemCondition.SelectedIndex)
            lp.Items.Add(lpi)
            it = lpi
        ElseIf TypeOf ListBox1.SelectedItem Is LoadSpan Then
            Dim ls As LoadSpan = CType(ListBox1.SelectedItem, LoadSpan)
            Dim lsi As New LoadSpanItem(ItemName.Text, ls, v, ItemCondition.SelectedIndex)
            ls.Items.Add(lsi)
            it = lsi
        Else
            Exit Sub
        End If
        it.SetCombinationFromDestination()
        model.IsToUpdate = True
        ListBox1_SelectedIndexChanged(ListBox1, EventArgs.Empty)
    End Sub

    ''' <summary> A text that is not a number shows the stored value again. </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If SuspendEvents OrElse e.RowIndex < 0 OrElse e.ColumnIndex <> 1 Then Exit Sub
        Dim it As LoadItemBase = CType(DataGridView1.Rows(e.RowIndex).Tag, LoadItemBase)
        Dim v As Single
        SuspendEvents = True
        If Single.TryParse(CStr(DataGridView1.Rows(e.RowIndex).Cells(1).Value), v) Then
            it.Value = v
            model.IsToUpdate = True
        Else
            DataGridView1.Rows(e.RowIndex).Cells(1).Value = it.Value.ToString
        End If
        SuspendEvents = False
    End Sub

End Class
