' A dialog that shows a section's properties in a list view. Its labels come from the language
' dictionary, and the current theme is applied.
Imports ThemeManagementUI
Public Class frmSectionProperties

#Region " Costructor "

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Recomputes the section's NMV properties, reporting progress on the toolbar bar, then lists
    ''' them in the model's current units. A Nothing section clears and disables the list instead.
    ''' An empty title uses the default localized one.
    ''' </summary>
    Public Sub ShowProps(ByVal section As Section, Optional ByVal text_ As String = "")
        InitDictionary()
        If text_ = "" Then
            Me.Text = lang3dm.Language.GetFromDictionary("frmSectionProperties", "frmSectionProperties_Msg001")
        Else
            Me.Text = text_
        End If

        If section Is Nothing Then
            ListView2.Items.Clear()
            ListView2.Enabled = False
        Else
            section.UpdateNMVProperties(FrameTemplate.NMInteractionType.None, ToolStripProgressBar1, Nothing, True)
            section.ShowProps(ListView2, section.Model.CurrentUnits)
            ListView2.Enabled = True
        End If
        ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Loads the header and button captions on every ShowProps, so the text follows the current
    ''' language.
    ''' </summary>
    Private Sub InitDictionary()
        'FORM
        ColumnHeader3.Text = lang3dm.Language.GetFromDictionary("frmSectionProperties", "ColumnHeader3", "Text", "Controls")
        ColumnHeader4.Text = lang3dm.Language.GetFromDictionary("frmSectionProperties", "ColumnHeader4", "Text", "Controls")
        ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmSectionProperties", "ToolStripButton1", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' Disposing closes the form, so showing properties again needs a new instance.
    ''' </summary>
    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.Dispose()
    End Sub

#End Region

End Class
