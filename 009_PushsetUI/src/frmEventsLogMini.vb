Imports _3DMCore
Imports lang3dm

''' <summary>
''' The event log reduced to a small window that stays over the main window: the events of one
''' analysis (force analysis first, then the displacement analysis with its steps following on),
''' each with its step and element. The full log replaces it again through its expand button.
''' </summary>
Public Class frmEventsLogMini
    Inherits ThemeManagementUI.FormBase

    Private model As _3DMCore.Model
    Private localui As FormsVulnerability
    Private aus As AUStatic

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' aus_ is the analysis the full log shows; frm is the full log, which closes once this window
    ''' is shown, so only its place on the screen is taken.
    ''' </summary>
    Public Sub Prepare(ByVal m As _3DMCore.Model, ByVal localui_ As FormsVulnerability, ByVal aus_ As AUStatic, ByVal frm As Form)
        model = m
        localui = localui_
        aus = aus_
        If frm IsNot Nothing Then
            StartPosition = FormStartPosition.Manual
            Location = frm.Location
        End If
        ListView1.Items.Clear()
        If aus Is Nothing Then Exit Sub
        ToolStripLabel1.Text = aus.Name
        ' The push keeps one event list for both analyses, the displacement steps already
        ' following on the force ones, so it is listed once.
        If aus.ForceAnalysis IsNot Nothing Then AddEvents(aus.ForceAnalysis)
        For Each c As ColumnHeader In ListView1.Columns
            c.Width = -2
        Next
    End Sub

    Private Sub AddEvents(ByVal an As StaticAnalysis)
        If an.ParentPush Is Nothing OrElse an.ParentPush.Events Is Nothing Then Exit Sub
        For Each er As EventRecord In an.ParentPush.Events.Events
            ' Steps are shown 1-based, as in the full log.
            Dim lvi As ListViewItem = ListView1.Items.Add((er.Step_ + 1).ToString)
            lvi.SubItems.Add(er.GetTypeString)
            If er.Element Is Nothing Then
                lvi.SubItems.Add("-")
            Else
                lvi.SubItems.Add(er.Element.ElementName(False))
            End If
            lvi.ForeColor = er.GetEventColor
            lvi.Tag = er
        Next
    End Sub

    ''' <summary>
    ''' Back to the full log of the same analysis.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButton1.Click
        Visible = False
        localui.ShowEventsLog(aus)
        Close()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripButton1})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.TabIndex = 0
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Image = My.Resources.Resources.sm_event
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "Espandi"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.HideSelection = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Passo"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Evento"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Elemento"
        '
        'frmEventsLogMini
        '
        Me.ClientSize = New System.Drawing.Size(360, 260)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmEventsLogMini"
        Me.ShowInTaskbar = False
        Me.Text = "Registro degli eventi"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
