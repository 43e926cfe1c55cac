Imports _3DMCore
Imports lang3dm
Imports ModelManagement

''' <summary>
''' The checks of the beam-column joints: the nodes to check with their beam directions, the
''' analyses and the limit state to check them for; the results of FrameCheckNodo.RunCheck2 are
''' listed below, and a double click opens the details of one check.
''' </summary>
Public Class frmNodiChecks2
    Inherits ThemeManagementUI.FormBase

    Private model As Model
    Private Nodes As List(Of Node)

    Friend WithEvents GridNodes As ExDataGridView
    Friend WithEvents ListAnalyses As CheckedListBox
    Friend WithEvents ComboLimitState As ComboBox
    Friend WithEvents CheckBoxProgressive As CheckBox
    Friend WithEvents LabelFcm As Label
    Friend WithEvents NumericFcm As NumericUpDown
    Friend WithEvents ButtonRun As Button
    Friend WithEvents GridResults As DataGridView

    Public Sub New()
        GridNodes = New ExDataGridView() With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False}
        GridNodes.Columns.Add(New DataGridViewCheckBoxColumn() With {.Name = "ColumnCheck", .Width = 30})
        GridNodes.Columns.Add("ColumnNode", Language.GetFromDictionary("frmNodiChecks2", "ColumnNode", "Text", "Controls"))
        GridNodes.Columns.Add("ColumnDirection", Language.GetFromDictionary("frmNodiChecks2", "ColumnDirection", "Text", "Controls"))
        GridNodes.Columns(1).ReadOnly = True
        GridNodes.Columns(2).ReadOnly = True
        ListAnalyses = New CheckedListBox() With {.Dock = DockStyle.Fill, .CheckOnClick = True, .IntegralHeight = False}
        Dim options As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .Height = 64, .WrapContents = True}
        ComboLimitState = New ComboBox() With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 160}
        CheckBoxProgressive = New CheckBox() With {.AutoSize = True}
        LabelFcm = New Label() With {.AutoSize = True, .Margin = New Padding(3, 6, 3, 3)}
        NumericFcm = New NumericUpDown() With {.Width = 70, .DecimalPlaces = 2, .Maximum = 10000}
        ButtonRun = New Button() With {.AutoSize = True}
        options.Controls.AddRange(New Control() {ComboLimitState, CheckBoxProgressive, LabelFcm, NumericFcm, ButtonRun})
        Dim top As New SplitContainer() With {.Dock = DockStyle.Fill}
        top.Panel1.Controls.Add(GridNodes)
        top.Panel2.Controls.Add(ListAnalyses)
        top.Panel2.Controls.Add(options)
        GridResults = New DataGridView() With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                               .RowHeadersVisible = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
        For Each c As String In New String() {"ColumnNode", "ColumnDirection", "ColumnAnalysis", "ColumnStep", "ColumnLimitState", "ColumnSigmaT", "ColumnSigmaTRd", "ColumnSigmaC", "ColumnSigmaCRd", "ColumnSafetyRatio"}
            GridResults.Columns.Add(c, Language.GetFromDictionary("frmNodiChecks2", c, "Text", "Controls"))
        Next
        Dim main As New SplitContainer() With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal}
        main.Panel1.Controls.Add(top)
        main.Panel2.Controls.Add(GridResults)
        Me.Controls.Add(main)
        Me.Name = "frmNodiChecks2"
        Me.ClientSize = New Size(900, 600)
        Me.Text = Language.GetFromDictionary("frmNodiChecks2", "Text", "Text", "Controls")
        CheckBoxProgressive.Text = Language.GetFromDictionary("frmNodiChecks2", "CheckBoxProgressive", "Text", "Controls")
        LabelFcm.Text = Language.GetFromDictionary("frmNodiChecks2", "LabelFcm", "Text", "Controls")
        ButtonRun.Text = Language.GetFromDictionary("frmNodiChecks2", "ButtonRun", "Text", "Controls")
    End Sub

    ''' <summary>
    ''' False, after a message, when the model has no analysis or no joint to check.
    ''' </summary>
    Public Function Prepare(ByVal m As Model, ByVal owner As Form) As Boolean
        model = m
        If model.Elements.AUStatics.Count = 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmNodiChecks2", "frmNodiChecks2_Msg001"), MsgBoxStyle.Exclamation, "3DMacro")
            Return False
        End If
        Nodes = ModelMesher.SetNodeToCheck(model)
        ModelMesher.UpdateNodeToCheck(model)
        If Nodes.Count = 0 Then
            ThemeManagementUI.ShowMessage.ShowMsg(Language.GetFromDictionary("frmNodiChecks2", "frmNodiChecks2_Msg002"), MsgBoxStyle.Exclamation, "3DMacro")
            Return False
        End If
        GridNodes.Rows.Clear()
        For Each n As Node In Nodes
            For i As Integer = 0 To n.listaDir.Count - 1
                Dim r As Integer = GridNodes.Rows.Add(True, n.Id, n.listaDir(i).GetString(False, False))
                GridNodes.Rows(r).Tag = New Object() {n, i}
            Next
        Next
        ListAnalyses.Items.Clear()
        For i As Integer = 0 To model.Elements.AUStatics.Count - 1
            ListAnalyses.Items.Add(model.Elements.AUStatics(i).Name, True)
        Next
        ComboLimitState.Items.Clear()
        ComboLimitState.Items.Add("all")
        ComboLimitState.Items.Add("step")
        For Each lsd As LimitStateDefinition In model.GetCurrentRegulation.LimitStateDefinitions
            If lsd.Enabled Then ComboLimitState.Items.Add(lsd.Name)
        Next
        ComboLimitState.SelectedIndex = 0
        NumericFcm.Value = CDec(Math.Min(Math.Max(FrameCheckNodo.fcm_user, 0), 10000))
        CheckBoxProgressive.Checked = FrameCheckNodo.progressive
        FillResults()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, True, False)
        Return True
    End Function

    Private Sub ButtonRun_Click(sender As Object, e As EventArgs) Handles ButtonRun.Click
        Dim analyses As New SortedList(Of String, Boolean)
        For i As Integer = 0 To ListAnalyses.Items.Count - 1
            analyses(CStr(ListAnalyses.Items(i))) = ListAnalyses.GetItemChecked(i)
        Next
        GridNodes.EndEdit()
        Cursor = Cursors.WaitCursor
        FrameCheckNodo.RunCheck2(True, model, analyses, CStr(ComboLimitState.SelectedItem), Nodes, True, GridNodes,
                                 CheckBoxProgressive.Checked, CSng(NumericFcm.Value))
        Cursor = Cursors.Default
        FillResults()
    End Sub

    Private Sub FillResults()
        GridResults.Rows.Clear()
        For Each c As FrameCheckNodo In model.Elements.FrameCheckNodes
            Dim r As Integer = GridResults.Rows.Add(c.Nodo.Id, c.GetDirection(), c.Analysis.Name, c.CurrentStep, c.LimitState,
                                                    c.GetSigmaNT(), c.GetSigmaNT_Rd(), c.GetSigmaNC(), c.GetSigmaNC_Rd(),
                                                    BaseLyr.UtilBase.FormatStd(c.SafetyRatio(c.ReinforcementNode IsNot Nothing)))
            GridResults.Rows(r).Tag = c
        Next
    End Sub

    Private Sub GridResults_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles GridResults.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim f As New frmNodiCheckerDetails
        f.Prepare(CType(GridResults.Rows(e.RowIndex).Tag, FrameCheckNodo))
        f.ShowDialog(Me)
        f.Dispose()
    End Sub

End Class
