<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopyToLevels
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCopyToLevels))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TuttiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelezioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LineeDiPiantaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PilastriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolaiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.LineeDiPiantaESolaiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStripDropDownButton3 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CopiaAncheLeApertureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NonCopiareLeApertureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripDropDownButton2, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton3})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TuttiToolStripMenuItem, Me.SelezioneToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton2, "ToolStripDropDownButton2")
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        '
        'TuttiToolStripMenuItem
        '
        Me.TuttiToolStripMenuItem.Image = My.Resources.Resources.sm_select_all
        resources.ApplyResources(Me.TuttiToolStripMenuItem, "TuttiToolStripMenuItem")
        Me.TuttiToolStripMenuItem.Name = "TuttiToolStripMenuItem"
        '
        'SelezioneToolStripMenuItem
        '
        Me.SelezioneToolStripMenuItem.Image = My.Resources.Resources.sm_show_selection
        resources.ApplyResources(Me.SelezioneToolStripMenuItem, "SelezioneToolStripMenuItem")
        Me.SelezioneToolStripMenuItem.Name = "SelezioneToolStripMenuItem"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LineeDiPiantaToolStripMenuItem, Me.PilastriToolStripMenuItem, Me.SolaiToolStripMenuItem, Me.ToolStripSeparator2, Me.LineeDiPiantaESolaiToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton1, "ToolStripDropDownButton1")
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.sm_copy
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        '
        'LineeDiPiantaToolStripMenuItem
        '
        resources.ApplyResources(Me.LineeDiPiantaToolStripMenuItem, "LineeDiPiantaToolStripMenuItem")
        Me.LineeDiPiantaToolStripMenuItem.Name = "LineeDiPiantaToolStripMenuItem"
        '
        'PilastriToolStripMenuItem
        '
        Me.PilastriToolStripMenuItem.Image = My.Resources.Resources.copy_column_unchecked
        resources.ApplyResources(Me.PilastriToolStripMenuItem, "PilastriToolStripMenuItem")
        Me.PilastriToolStripMenuItem.Name = "PilastriToolStripMenuItem"
        '
        'SolaiToolStripMenuItem
        '
        Me.SolaiToolStripMenuItem.Image = My.Resources.Resources.copy_floor_unchecked
        resources.ApplyResources(Me.SolaiToolStripMenuItem, "SolaiToolStripMenuItem")
        Me.SolaiToolStripMenuItem.Name = "SolaiToolStripMenuItem"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'LineeDiPiantaESolaiToolStripMenuItem
        '
        resources.ApplyResources(Me.LineeDiPiantaESolaiToolStripMenuItem, "LineeDiPiantaESolaiToolStripMenuItem")
        Me.LineeDiPiantaESolaiToolStripMenuItem.Name = "LineeDiPiantaESolaiToolStripMenuItem"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripButton3, Me.ToolStripButton6, Me.ToolStripButton1})
        Me.ToolStrip3.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = My.Resources.Resources.sm_copy_atlevel_all_up
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = My.Resources.Resources.sm_copy_atlevel_up
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = My.Resources.Resources.sm_copy_atlevels
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Margin = New System.Windows.Forms.Padding(5, 10, 5, 5)
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Image = My.Resources.Resources.sm_copy_atlevel_down
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Margin = New System.Windows.Forms.Padding(5)
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = My.Resources.Resources.sm_shutdown
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Margin = New System.Windows.Forms.Padding(5, 15, 5, 5)
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'ToolStripDropDownButton3
        '
        Me.ToolStripDropDownButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripDropDownButton3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopiaAncheLeApertureToolStripMenuItem, Me.NonCopiareLeApertureToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripDropDownButton3, "ToolStripDropDownButton3")
        Me.ToolStripDropDownButton3.Name = "ToolStripDropDownButton3"
        '
        'CopiaAncheLeApertureToolStripMenuItem
        '
        Me.CopiaAncheLeApertureToolStripMenuItem.Name = "CopiaAncheLeApertureToolStripMenuItem"
        resources.ApplyResources(Me.CopiaAncheLeApertureToolStripMenuItem, "CopiaAncheLeApertureToolStripMenuItem")
        '
        'NonCopiareLeApertureToolStripMenuItem
        '
        Me.NonCopiareLeApertureToolStripMenuItem.Name = "NonCopiareLeApertureToolStripMenuItem"
        resources.ApplyResources(Me.NonCopiareLeApertureToolStripMenuItem, "NonCopiareLeApertureToolStripMenuItem")
        '
        'frmCopyToLevels
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmCopyToLevels"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents LineeDiPiantaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SolaiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LineeDiPiantaESolaiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TuttiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelezioneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PilastriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripDropDownButton3 As ToolStripDropDownButton
    Friend WithEvents CopiaAncheLeApertureToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NonCopiareLeApertureToolStripMenuItem As ToolStripMenuItem
End Class
