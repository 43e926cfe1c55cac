Imports ThemeManagementUI

''' <summary>
''' Detail window of frmEditTemplates for frame sections. frmEditTemplates lists the working copies
''' held in bkSectionTemplate and docks Panel1 beside the list; the grid in Panel1 shows the plain
''' values of the current section, then the dimensions of its shape, and writes each edited value
''' back to it, and the list below shows the section's computed properties in the two columns
''' (property, value) that Section.ShowProps fills. An edit marks the section as needing an update,
''' which UpdateSectionNew carries out.
''' </summary>
Public Class frmDetailsOnFrameSections
    Inherits ThemeManagementUI.FormBase

    Public CurrentFormat As PastableFormat
    Public model As Model
    Public ParentFormEditTemplates As frmEditTemplates
    Public SuspendValuesReading As Boolean
    Public SuspendSetNeedUpdate As Boolean
    Public bkSectionTemplate As PastableFormatCollection
    Public frmRebar As frmRebarBox

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ListView1 As System.Windows.Forms.ListView

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        FormatFieldGrid.Setup(Me.DataGridView1)
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListView1.Height = 200
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Columns.Add("", 200)
        Me.ListView1.Columns.Add("", 200)
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.ListView1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.ClientSize = New System.Drawing.Size(600, 600)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmDetailsOnFrameSections"
        Me.Text = "frmDetailsOnFrameSections"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

    ''' <summary> Builds the working copies of the model's frame sections. </summary>
    Public Function Prepare(ByVal m As Model, ByVal CaseToPrepare As frmDetailsOnElementTemplates.CaseToPrepareType, ByVal ParentForm_ As frmEditTemplates) As Boolean
        ParentFormEditTemplates = ParentForm_
        model = m
        bkSectionTemplate = New PastableFormatCollection
        For Each s As Section In model.Elements.FrameSections
            Dim nuovo As PastableFormat = New Section("temp", model)
            nuovo.CopyFrom(s)
            bkSectionTemplate.Add(nuovo)
        Next
        ColorManagement.ApplyThemeToControl(Me)
        Return True
    End Function

    ''' <summary> Values can be edited only while the model is not blocked. </summary>
    Public Sub UpdateModelBlockForSections(ByRef m As Model)
        DataGridView1.Enabled = (m.BlockLevel = Model.BlockLevels.None)
    End Sub

    Public Function GetDetailsPanelFor(ByVal p As PastableFormat) As System.Windows.Forms.Panel
        Return Panel1
    End Function

    Public Sub ShowDetails(ByVal p As PastableFormat)
        If p Is Nothing Then Exit Sub
        CurrentFormat = p
        If p.FormatType = formatType.FrameSection Then
            UpdateModelBlockForSections(model)
            FormatFieldGrid.Fill(DataGridView1, p)
            ShowDimensions(CType(p, Section))
            ' ShowProps clears the items and groups it fills, and keeps the two columns.
            CType(p, Section).ShowProps(ListView1, model.CurrentUnits)
        Else
            ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", vbCritical, "3DMacro")
        End If
    End Sub

    ''' <summary>
    ''' One row per dimension of the section's shape (its description and value), below the plain
    ''' values; the row's tag is the dimension's index in Section.Dimensions.
    ''' </summary>
    Private Sub ShowDimensions(ByVal sec As Section)
        FormatFieldGrid.Filling = True
        For i As Integer = 0 To sec.Shape.Dimensions.Count - 1
            Dim r As Integer = DataGridView1.Rows.Add(sec.Shape.Dimensions.SectionShapeDimensionCollection(i).Description, sec.Dimensions(i).ToString)
            DataGridView1.Rows(r).Tag = i
        Next
        FormatFieldGrid.Filling = False
    End Sub

    ''' <summary>
    ''' Recomputes the properties of a section marked as needing an update, the way
    ''' ModelElementManager.ProcessSections does. Returns True when it did.
    ''' </summary>
    Public Function UpdateSectionNew(ByVal sec As Section) As Boolean
        If Not sec.NeedUpdate Then Return False
        If sec.IsUsedNonlinear(Section.SectionVersionEnum.PMMInteraction) Then
            sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.PMM, Nothing, Nothing)
        Else
            sec.UpdateNMVProperties(FrameTemplate.NMInteractionType.None, Nothing, Nothing)
        End If
        sec.NeedUpdate = False
        Return True
    End Function

    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        ' As in frmDetailsOnMaterials: the editor's SuspendValuesReading does not stop the edits.
        If FormatFieldGrid.Filling OrElse CurrentFormat Is Nothing OrElse e.RowIndex < 0 Then Exit Sub
        If WriteDimension(e.RowIndex) OrElse FormatFieldGrid.Write(DataGridView1, CurrentFormat, e.RowIndex) Then
            If Not SuspendSetNeedUpdate Then CType(CurrentFormat, Section).NeedUpdate = True
            If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        End If
    End Sub

    ''' <summary>
    ''' Writes a dimension row's value into the section; a text that is not a number shows the
    ''' stored value again. False for the other rows.
    ''' </summary>
    Private Function WriteDimension(ByVal row As Integer) As Boolean
        If Not TypeOf DataGridView1.Rows(row).Tag Is Integer Then Return False
        Dim i As Integer = CInt(DataGridView1.Rows(row).Tag)
        Dim sec As Section = CType(CurrentFormat, Section)
        Dim v As Single
        If Single.TryParse(CStr(DataGridView1.Rows(row).Cells(1).Value), v) Then
            sec.Dimensions(i) = v
            Return True
        End If
        FormatFieldGrid.Filling = True
        DataGridView1.Rows(row).Cells(1).Value = sec.Dimensions(i).ToString
        FormatFieldGrid.Filling = False
        Return False
    End Function

End Class
