Imports ThemeManagementUI

''' <summary>
''' Detail window of frmEditTemplates for frame sections. frmEditTemplates lists the working copies
''' held in bkSectionTemplate and docks Panel1 beside the list; the grid in Panel1 shows the plain
''' values of the current section and writes each edited value back to it, and the list below shows
''' the section's computed properties. An edit marks the section as needing an update, which
''' UpdateSectionNew carries out.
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
            ListView1.Clear()
            CType(p, Section).ShowProps(ListView1, model.CurrentUnits)
        Else
            ShowMessage.CustomBoxMsgs("frmDetailsOnElementTemplates_unknowformat", vbCritical, "3DMacro")
        End If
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
        If FormatFieldGrid.Write(DataGridView1, CurrentFormat, e.RowIndex) Then
            If Not SuspendSetNeedUpdate Then CType(CurrentFormat, Section).NeedUpdate = True
            If ParentFormEditTemplates IsNot Nothing Then ParentFormEditTemplates.Modified = True
        End If
    End Sub

End Class
