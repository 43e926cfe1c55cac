''' <summary>
''' Lets the user choose which walls of a model count in the calculation and whether execution is
''' complete or geometry only, writing each choice straight back to the model. Prepare must run
''' first, because it stores the model the handlers use and fills the list and combo from it. The
''' two buttons set every wall's flag, then call Prepare again to redraw the list.
''' </summary>
Public Class frmPartialModel

    Public model As Model

    Public Sub New()

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()
        ThemeManagementUI.ColorManagement.ApplyThemeToControl(Me, False, False)
    End Sub

    Private Sub InitDictionary()
        Me.Text = lang3dm.Language.GetFromDictionary("frmPartialModel", "Text", "Text", "Controls")

        Me.ToolStripButton1.Text = lang3dm.Language.GetFromDictionary("frmPartialModel", "ToolStripButton1", "Text", "Controls")
        Me.ToolStripButton2.Text = lang3dm.Language.GetFromDictionary("frmPartialModel", "ToolStripButton2", "Text", "Controls")
        Me.ToolStripLabel1.Text = lang3dm.Language.GetFromDictionary("frmPartialModel", "ToolStripLabel1", "Text", "Controls")
        Me.ToolStripLabel2.Text = lang3dm.Language.GetFromDictionary("frmPartialModel", "ToolStripLabel2", "Text", "Controls")
    End Sub

    Public Sub Prepare(m As Model)
        Me.model = m
        ' Clearing first keeps repeated Prepare calls from listing walls twice.
        CheckedListBox1.Items.Clear()
        For Each w As Surface In model.Elements.Walls
            CheckedListBox1.Items.Add(w, w.IncludeInCalculation)
        Next

        ' Setting SelectedIndex fires SelectedIndexChanged, which writes the same value back to
        ' the model; any other execution type leaves the combo unchanged.
        Select Case model.PartialExecution
            Case Model.PartialExecutionType.Complete
                ToolStripComboBox1.SelectedIndex = 0
            Case Model.PartialExecutionType.Geometry
                ToolStripComboBox1.SelectedIndex = 1
        End Select

    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        For Each w As Surface In model.Elements.Walls
            w.IncludeInCalculation = True
        Next
        Prepare(model)
    End Sub
    Private Sub CheckedListBox1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CheckedListBox1.ItemCheck
        ' List positions match wall order because Prepare adds walls in the order of Walls.
        Dim w As Surface = CheckedListBox1.Items.Item(e.Index)
        ' ItemCheck fires before the box changes, so NewValue holds the state being applied.
        w.IncludeInCalculation = e.NewValue
    End Sub

    Private Sub ToolStripComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToolStripComboBox1.SelectedIndexChanged
        ' Indexes 0 and 1 mirror the mapping used in Prepare.
        Select Case ToolStripComboBox1.SelectedIndex
            Case 0
                model.PartialExecution = Model.PartialExecutionType.Complete
            Case 1
                model.PartialExecution = Model.PartialExecutionType.Geometry
        End Select
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs) Handles ToolStripButton2.Click
        For Each w As Surface In model.Elements.Walls
            w.IncludeInCalculation = False
        Next
        Prepare(model)
    End Sub
End Class
