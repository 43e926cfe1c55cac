Imports ThemeManagementUI

''' <summary>
''' Edits the model's load types of one kind: area and line loads (LoadSpans) or point loads
''' (LoadPoints). The list on the left holds the load types; the grid on the right holds the items
''' of the selected one (name, value, load condition) and writes an edited value back to the item.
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

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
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
