Imports System.Reflection
Imports ThemeManagementUI

''' <summary>
''' Detail window of frmEditTemplates for material templates (masonry, linear elastic, steel and
''' concrete). frmEditTemplates lists the working copies held in the bk collections and docks Panel1
''' beside the list; the grid in Panel1 shows the plain values of the current material and writes
''' each edited value back to it.
''' </summary>
Public Class frmDetailsOnMaterials
    Inherits ThemeManagementUI.FormBase

    Public CurrentFormat As PastableFormat
    Public model As Model
    Public ParentFormEditTemplates As frmEditTemplates
    Public SuspendValuesReading As Boolean
    Public bkMasonryMaterialTemplate As PastableFormatCollection
    Public bkHLEMaterialTemplate As PastableFormatCollection
    Public bkSteelMaterialTemplate As PastableFormatCollection
    Public bkConcreteMaterialTemplate As PastableFormatCollection

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        FormatFieldGrid.Setup(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.ClientSize = New System.Drawing.Size(600, 500)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmDetailsOnMaterials"
        Me.Text = "frmDetailsOnMaterials"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Builds the working copies of the materials that CaseToPrepare asks for: the masonry ones for
    ''' MaterialsMasonry, the linear elastic, steel and concrete ones for MaterialsOthers.
    ''' </summary>
    Public Sub Prepare(ByVal m As Model, ByVal CaseToPrepare As frmDetailsOnElementTemplates.CaseToPrepareType, ByVal ParentForm_ As frmEditTemplates)
        ParentFormEditTemplates = ParentForm_
        model = m
        Select Case CaseToPrepare
            Case frmDetailsOnElementTemplates.CaseToPrepareType.MaterialsMasonry
                bkMasonryMaterialTemplate = New PastableFormatCollection
                For Each s As MasonryMaterial In model.Elements.MasonryMaterials
                    Dim nuovo As PastableFormat = New MasonryMaterial("temp", model)
                    nuovo.CopyFrom(s)
                    bkMasonryMaterialTemplate.Add(nuovo)
                Next
            Case frmDetailsOnElementTemplates.CaseToPrepareType.MaterialsOthers
                bkHLEMaterialTemplate = New PastableFormatCollection
                For Each s As HLEMaterial In model.Elements.HLEMaterials
                    Dim nuovo As PastableFormat = New HLEMaterial("temp", model)
                    nuovo.CopyFrom(s)
                    bkHLEMaterialTemplate.Add(nuovo)
                Next
                bkSteelMaterialTemplate = New PastableFormatCollection
                For Each s As SteelMaterial In model.Elements.SteelMaterials
                    Dim nuovo As PastableFormat = New SteelMaterial("temp", model)
                    nuovo.CopyFrom(s)
                    bkSteelMaterialTemplate.Add(nuovo)
                Next
                bkConcreteMaterialTemplate = New PastableFormatCollection
                For Each s As ConcreteMaterial In model.Elements.ConcreteMaterials
                    Dim nuovo As PastableFormat = New ConcreteMaterial("temp", model)
                    nuovo.CopyFrom(s)
                    bkConcreteMaterialTemplate.Add(nuovo)
                Next
        End Select
        ColorManagement.ApplyThemeToControl(Me)
    End Sub

    ''' <summary> Values can be edited only while the model is not blocked. </summary>
    Public Sub UpdateModelBlockForMasonryMaterials(ByRef m As Model)
        Panel1.Enabled = (m.BlockLevel = Model.BlockLevels.None)
    End Sub

    Public Function GetDetailsPanelFor(ByVal p As PastableFormat) As System.Windows.Forms.Panel
        Return Panel1
    End Function

    Public Sub ShowDetails(ByVal p As PastableFormat)
        If p Is Nothing Then Exit Sub
        CurrentFormat = p
        Select Case p.FormatType
            Case formatType.MasonryMaterial, formatType.HLEMaterial, formatType.SteelMaterial, formatType.ConcreteMaterial
                UpdateModelBlockForMasonryMaterials(model)
                FormatFieldGrid.Fill(DataGridView1, p)
            Case Else
                ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", vbCritical, "3DMacro")
        End Select
    End Sub

    ''' <summary>
    ''' SuspendValuesReading is the editor's flag for the detail windows' reading of the shown values
    ''' (frmEditTemplates sets it after each ShowDetails, while the user edits): it does not stop
    ''' the edits, which only the grid's own filling does.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        If FormatFieldGrid.Filling OrElse CurrentFormat Is Nothing OrElse e.RowIndex < 0 Then Exit Sub
        If FormatFieldGrid.Write(DataGridView1, CurrentFormat, e.RowIndex) AndAlso ParentFormEditTemplates IsNot Nothing Then
            ParentFormEditTemplates.Modified = True
        End If
    End Sub

End Class

''' <summary>
''' Lists the plain values (numbers, flags, texts, enumerations) of a template in a two-column grid
''' and writes an edited value back to the template.
''' </summary>
Friend Module FormatFieldGrid

    Friend Sub Setup(ByVal grid As System.Windows.Forms.DataGridView)
        grid.Dock = System.Windows.Forms.DockStyle.Fill
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.RowHeadersVisible = False
        grid.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        grid.Name = "DataGridView1"
        grid.Columns.Add("Field", "")
        grid.Columns.Add("Value", "")
        grid.Columns(0).ReadOnly = True
    End Sub

    Private Function IsPlain(ByVal t As Type) As Boolean
        Return t Is GetType(Single) OrElse t Is GetType(Double) OrElse t Is GetType(Integer) OrElse t Is GetType(Short) OrElse _
            t Is GetType(Byte) OrElse t Is GetType(Boolean) OrElse t Is GetType(String) OrElse t.IsEnum
    End Function

    Private Function Members(ByVal p As Object) As List(Of MemberInfo)
        Dim list As New List(Of MemberInfo)
        For Each f As FieldInfo In p.GetType.GetFields(BindingFlags.Public Or BindingFlags.Instance)
            If IsPlain(f.FieldType) AndAlso Not f.IsInitOnly Then list.Add(f)
        Next
        For Each pr As PropertyInfo In p.GetType.GetProperties(BindingFlags.Public Or BindingFlags.Instance)
            If IsPlain(pr.PropertyType) AndAlso pr.CanRead AndAlso pr.CanWrite AndAlso pr.GetIndexParameters.Length = 0 Then list.Add(pr)
        Next
        Return list
    End Function

    ''' <summary> True while Fill writes the values into a grid (its value changes are no edits). </summary>
    Friend Filling As Boolean

    ''' <summary> names, when given, limits the rows to those values, in that order. </summary>
    Friend Sub Fill(ByVal grid As System.Windows.Forms.DataGridView, ByVal p As Object, Optional ByVal names As String() = Nothing)
        Filling = True
        Try
            FillRows(grid, p, names)
        Finally
            Filling = False
        End Try
    End Sub

    Private Sub FillRows(ByVal grid As System.Windows.Forms.DataGridView, ByVal p As Object, ByVal names As String())
        grid.Rows.Clear()
        Dim list As List(Of MemberInfo) = Members(p)
        If names IsNot Nothing Then
            Dim byName As New List(Of MemberInfo)
            For Each n As String In names
                Dim found As MemberInfo = list.Find(Function(x) x.Name = n)
                If found IsNot Nothing Then byName.Add(found)
            Next
            list = byName
        End If
        For Each mi As MemberInfo In list
            Dim v As Object
            If TypeOf mi Is FieldInfo Then v = CType(mi, FieldInfo).GetValue(p) Else v = CType(mi, PropertyInfo).GetValue(p, Nothing)
            Dim i As Integer = grid.Rows.Add(mi.Name, If(v Is Nothing, "", v.ToString))
            grid.Rows(i).Tag = mi
        Next
    End Sub

    ''' <summary>
    ''' Returns False, and shows the stored value again, when the text does not convert to the
    ''' value's type.
    ''' </summary>
    Friend Function Write(ByVal grid As System.Windows.Forms.DataGridView, ByVal p As Object, ByVal row As Integer) As Boolean
        Dim mi As MemberInfo = TryCast(grid.Rows(row).Tag, MemberInfo)
        If mi Is Nothing Then Return False
        Dim t As Type
        If TypeOf mi Is FieldInfo Then t = CType(mi, FieldInfo).FieldType Else t = CType(mi, PropertyInfo).PropertyType
        Dim txt As String = CStr(If(grid.Rows(row).Cells(1).Value, ""))
        Dim v As Object
        Try
            If t.IsEnum Then
                v = [Enum].Parse(t, txt)
            Else
                v = Convert.ChangeType(txt, t, System.Globalization.CultureInfo.CurrentCulture)
            End If
        Catch ex As Exception
            Dim old As Object
            If TypeOf mi Is FieldInfo Then old = CType(mi, FieldInfo).GetValue(p) Else old = CType(mi, PropertyInfo).GetValue(p, Nothing)
            grid.Rows(row).Cells(1).Value = If(old Is Nothing, "", old.ToString)
            Return False
        End Try
        If TypeOf mi Is FieldInfo Then CType(mi, FieldInfo).SetValue(p, v) Else CType(mi, PropertyInfo).SetValue(p, v, Nothing)
        Return True
    End Function

End Module
