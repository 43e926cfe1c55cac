' A Windows Forms panel that lists solver messages in two list boxes and lets the user collapse or
' expand the panes of two split containers. Prepare must run first with the owning frmRun, which
' is stored in fParent and used by the close button. Three layout methods set SplitContainer1 to
' show only panel 1 (ReduceDetails), only panel 2 (EnlargeDetails) or both (ResetDetails), and
' toggle the matching toolbars, labels and buttons; ReduceErrors and ResetErrors do the same for
' SplitContainer2. Callers push text through AddToListBox1 and AddToListBox2, which share one
' timestamp label.
Imports lang3dm

Public Class SolverInterface
    ''' <summary>
    ''' Stays Nothing until Prepare assigns it, and ToolStripButton11_Click_1 dereferences it.
    ''' </summary>
    Public fParent As frmRun

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent().
        InitDictionary()

    End Sub

    ''' <summary>
    ''' Each caption is looked up by form name, control name, property name and the "Controls"
    ''' section, so a new control needs its own line here.
    ''' </summary>
    Private Sub InitDictionary()
        ColumnHeader3.Text = Language.GetFromDictionary("SolverInterface", "ColumnHeader3", "Text", "Controls")
        ColumnHeader4.Text = Language.GetFromDictionary("SolverInterface", "ColumnHeader4", "Text", "Controls")
        ToolStripLabel1.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel1", "Text", "Controls")
        ToolStripLabel2.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel2", "Text", "Controls")
        ToolStripLabel3.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel3", "Text", "Controls")
        ToolStripLabel4.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel4", "Text", "Controls")
        ToolStripLabel5.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel5", "Text", "Controls")
        ToolStripLabel6.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel6", "Text", "Controls")
        ToolStripLabel7.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel7", "Text", "Controls")
        ToolStripLabel8.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel8", "Text", "Controls")
        ToolStripLabel9.Text = Language.GetFromDictionary("SolverInterface", "ToolStripLabel9", "Text", "Controls")
    End Sub

    Public Sub Prepare(ByVal frm As frmRun)
        Me.fParent = frm

        Me.ReduceDetails()
        Me.ReduceErrors()

        ' Runs after ReduceErrors, which had just shown ToolStrip4, so after Prepare the errors
        ' pane is collapsed and ToolStrip4 is hidden.
        Me.ToolStrip4.Visible = False

    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' Acts only when exactly one row is selected. The row's Tag is converted with CInt and
        ' used as a ListBox2 index, so it must be a number within ListBox2's item range.
        If ListView1.SelectedItems.Count = 1 Then
            Dim item As ListViewItem = ListView1.SelectedItems(0)
            Me.ListBox2.SelectedIndex = CInt(item.Tag)

        End If
    End Sub

    Private Sub ListBox1_DoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick

    End Sub

    Private Sub ToolStripButton5_Click(sender As Object, e As EventArgs) Handles ToolStripButton5.Click
        Me.ReduceErrors()
    End Sub

    Private Sub ToolStripButton3_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton3.Click
        Me.ResetErrors()
    End Sub

    ''' <summary>
    ''' Hides panel 2 of SplitContainer2 and shows ToolStrip4; ResetErrors reverses both.
    ''' </summary>
    Private Sub ReduceErrors()
        SplitContainer2.Panel2Collapsed = True
        Me.ToolStrip4.Visible = True
    End Sub

    Private Sub ResetErrors()
        SplitContainer2.Panel2Collapsed = False

        Me.ToolStrip4.Visible = False
    End Sub

    ''' <summary>
    ''' Unlike EnlargeDetails and ResetDetails, this leaves the Enabled state of ToolStripButton9
    ''' and ToolStripButton4 unchanged.
    ''' </summary>
    Private Sub ReduceDetails()
        SplitContainer1.Panel2Collapsed = True
        SplitContainer1.Panel1Collapsed = False
        Me.ToolStrip5.Visible = True

        Me.ToolStripLabel9.Visible = True
        Me.ToolStripLabel8.Visible = True
        Me.ToolStripSeparator3.Visible = True
        Me.ToolStripSeparator4.Visible = True

    End Sub

    ''' <summary>
    ''' Disables ToolStripButton9, which calls this method, and enables ToolStripButton4, which
    ''' calls ResetDetails, so only the button for the other state is active.
    ''' </summary>
    Private Sub EnlargeDetails()
        SplitContainer1.Panel1Collapsed = True
        SplitContainer1.Panel2Collapsed = False

        Me.ToolStrip5.Visible = False

        Me.ToolStripButton9.Enabled = False
        Me.ToolStripButton4.Enabled = True

        Me.ToolStripLabel9.Visible = True
        Me.ToolStripLabel8.Visible = True
        Me.ToolStripSeparator3.Visible = True
        Me.ToolStripSeparator4.Visible = True

    End Sub

    ''' <summary>
    ''' Shows both panes, re-enables ToolStripButton9 and hides the labels and separators that the
    ''' reduced and enlarged layouts show.
    ''' </summary>
    Private Sub ResetDetails()
        SplitContainer1.Panel1Collapsed = False
        SplitContainer1.Panel2Collapsed = False

        Me.ToolStrip5.Visible = False

        Me.ToolStripButton9.Enabled = True
        Me.ToolStripButton4.Enabled = False

        Me.ToolStripLabel9.Visible = False
        Me.ToolStripLabel8.Visible = False
        Me.ToolStripSeparator3.Visible = False
        Me.ToolStripSeparator4.Visible = False

    End Sub

    Private Sub ToolStripButton6_Click(sender As Object, e As EventArgs)

        Me.ReduceDetails()

    End Sub

    Private Sub ToolStripButton7_Click(sender As Object, e As EventArgs) Handles ToolStripButton7.Click
        Me.ReduceDetails()
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        Me.ReduceDetails()
    End Sub

    Private Sub ToolStripButton2_Click(sender As Object, e As EventArgs)
        Me.ResetDetails()
    End Sub

    Private Sub ToolStripButton8_Click(sender As Object, e As EventArgs) Handles ToolStripButton8.Click
        Me.ResetDetails()
    End Sub

    Private Sub ToolStripButton4_Click(sender As Object, e As EventArgs) Handles ToolStripButton4.Click
        Me.ResetDetails()
    End Sub

    Private Sub ToolStripButton11_Click(sender As Object, e As EventArgs)
        Me.EnlargeDetails()

    End Sub

    Private Sub ToolStripButton10_Click(sender As Object, e As EventArgs) Handles ToolStripButton10.Click
        Me.EnlargeDetails()
    End Sub

    Private Sub ToolStripButton9_Click(sender As Object, e As EventArgs) Handles ToolStripButton9.Click
        Me.EnlargeDetails()
    End Sub

    Private Sub ToolStripButton11_Click_1(sender As Object, e As EventArgs) Handles ToolStripButton11.Click
        Me.fParent.HideRunAnalysisPanel()
    End Sub

    ''' <summary>
    ''' ReduceDetails shows ToolStrip5, and this then hides it again, leaving only panel 1 visible
    ''' with that strip hidden.
    ''' </summary>
    Public Sub DisableDetails()
        Me.ReduceDetails()
        Me.ToolStrip5.Visible = False
    End Sub

    Public Sub EnableDetails()
        Me.EnlargeDetails()
    End Sub


    ''' <summary>
    ''' A Nothing timestamp leaves ToolStripLabel7 unchanged, while an empty string replaces it.
    ''' ToolStripLabel7 also shows AddToListBox2's timestamp, so it holds whichever was passed last.
    ''' </summary>
    Public Sub AddToListBox1(ByVal text As String, Optional ByVal timestamp As String = Nothing)
        If Not timestamp Is Nothing Then
            Me.ToolStripLabel7.Text = timestamp

        End If

        Me.ListBox1.Items.Add(text)
        ' Selects the newly added line: with 3 items, Add makes Count 4 and index 3 is selected.
        Me.ListBox1.SelectedIndex = Me.ListBox1.Items.Count - 1

    End Sub

    Public Sub AddToListBox2(ByVal text As String, Optional ByVal timestamp As String = Nothing)
        If Not timestamp Is Nothing Then
            Me.ToolStripLabel7.Text = timestamp

        End If

        Me.ListBox2.Items.Add(text)
        ' Selects the new last line, as in AddToListBox1.
        Me.ListBox2.SelectedIndex = Me.ListBox2.Items.Count - 1

    End Sub

End Class
