' Lets the user choose one static analysis of the model and switch its analysis joints on or off.
' Prepare fills the combo with the model's AUStatics and selects the first. Each selection change
' saves the current checks through Aggiorna, then reloads the list from the new analysis. The
' toolbar button saves once more and disposes the form.
Imports lang3dm

Public Class frmModelJoints

    Public model As Model


    Public Sub Prepare(ByVal m As Model)


        Me.model = m

        For Each ausv As AUStatic In model.Elements.AUStatics
            ToolStripComboBox1.Items.Add(ausv)
        Next

        ' Selects the first static analysis, if the model has any.
        If ToolStripComboBox1.Items.Count > 0 Then
            ToolStripComboBox1.SelectedIndex = 0
        End If

    End Sub


    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged

        ' The list still holds the previously selected analysis's joints here, so their checks
        ' must be saved before Clear discards them.
        Aggiorna()
        CheckedListBox1.Items.Clear()

        Dim al As AUStatic = ToolStripComboBox1.SelectedItem

        For Each aJ As AnalysisModelJoint In al.ModelPoints
            CheckedListBox1.Items.Add(aJ, aJ.Enabled)
        Next

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        Aggiorna()
        Me.Dispose()

    End Sub

    Public Sub Aggiorna()

        If (ToolStripComboBox1.SelectedItem Is Nothing) Then Exit Sub

        Dim al As AUStatic = ToolStripComboBox1.SelectedItem

        ' Every listed joint is disabled first, so only the checked ones end up enabled.
        For Each AJ As AnalysisModelJoint In CheckedListBox1.Items
            AJ.Enabled = False
        Next

        For Each aJ As AnalysisModelJoint In CheckedListBox1.CheckedItems
            aJ.Enabled = True
        Next
    End Sub

    Public Sub New()

        ' This method is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me)
    End Sub

    Private Sub InitDictionary()

        Me.Text = Language.GetFromDictionary("frmModelJoints", "Text", "Text", "Controls")
        ToolStripButton1.Text = Language.GetFromDictionary("frmModelJoints", "ToolStripButton1", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("frmModelJoints", "ToolStripLabel1", "Text", "Controls")

    End Sub

End Class
