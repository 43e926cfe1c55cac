' Edits the masonry material of a wall template. Prepare must be called first: it stores the model
' and template, embeds the details panel supplied by a frmDetailsOnElementTemplates instance and
' shows the material's name for editing. Name edits are written straight to the material object,
' so there is no separate save step, and the toolbar button just closes the form.
Imports BaseLyr

Public Class frmMasonryMaterial

    Private TheModel As Model

    Private Repository As frmDetailsOnElementTemplates
    Private DetailsPanel As System.Windows.Forms.Panel
    Private PanelFormat As MasonryWallTemplate
    Private Material As MasonryMaterial

    Public Sub Prepare(ByVal m As Model, ByVal reps As FormatRepositories, ByVal pf As MasonryWallTemplate)

        TheModel = m
        Me.ToolStripLabel3.Text = TheModel.Regulations(TheModel.CurrentRegulation).GetName()

        'Set PanelFormat
        Me.PanelFormat = pf
        Material = pf.MasonryMaterial

        'Create New DetailsModule
        Repository = New frmDetailsOnElementTemplates
        ' The repository is prepared for masonry materials, with this form passed in, before it is
        ' asked for a panel.
        Repository.Prepare(TheModel, reps, frmDetailsOnElementTemplates.CaseToPrepareType.MaterialsMasonry, Me)

        Me.Text = lang3dm.Language.GetFromDictionary("frmMasonryMaterial", "frmMasonryMaterial_Msg001")

        ' The name can be edited only at the unblocked level (BlockLevels.None).
        If TheModel.BlockLevel = Model.BlockLevels.None Then
            Me.ToolStripTextBox1.Enabled = True
        Else : Me.ToolStripTextBox1.Enabled = False
        End If
        Me.ToolStripTextBox1.Text = Material.Name

        DetailsPanel = Repository.GetDetailsPanelFor(Material)
        If DetailsPanel IsNot Nothing Then
            ' The panel is added with no docking and then set to Fill, so it takes the whole of
            ' DetailsContainer.
            DetailsPanel.Dock = DockStyle.None
            DetailsContainer.Controls.Add(DetailsPanel)
            DetailsPanel.Dock = DockStyle.Fill
            Repository.ShowDetails(Material)
        End If

        'applies theme
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub

    Private Sub ToolStripTextBox1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripTextBox1.Click

    End Sub

    Private Sub ToolStripTextBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripTextBox1.TextChanged
        ' Blank or whitespace-only text is never stored. The box is reset to a localized default,
        ' which raises TextChanged again and stores that default if it is not blank.
        If Trim(Me.ToolStripTextBox1.Text) <> "" Then
            Material.Name = Trim(Me.ToolStripTextBox1.Text)
        Else
            Me.ToolStripTextBox1.Text = lang3dm.Language.GetFromDictionary("frmMasonryMaterial", "frmMasonryMaterial_Msg002")
        End If
    End Sub
End Class
