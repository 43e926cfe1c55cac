<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewLevel2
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewLevel2))
        Me.TextBoxCommento = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxMeshDivide = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CheckBoxQuotaRalsalix = New System.Windows.Forms.CheckBox()
        Me.UnitsControlAbsNewQuote = New _3DMCore.UnitsControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ButtonClose = New System.Windows.Forms.ToolStripButton()
        Me.ButtonAddQuote = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxCommento
        '
        resources.ApplyResources(Me.TextBoxCommento, "TextBoxCommento")
        Me.TextBoxCommento.Name = "TextBoxCommento"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxMeshDivide)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CheckBoxQuotaRalsalix)
        Me.GroupBox1.Controls.Add(Me.UnitsControlAbsNewQuote)
        Me.GroupBox1.Controls.Add(Me.TextBoxCommento)
        Me.GroupBox1.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CheckBoxMeshDivide
        '
        resources.ApplyResources(Me.CheckBoxMeshDivide, "CheckBoxMeshDivide")
        Me.CheckBoxMeshDivide.Name = "CheckBoxMeshDivide"
        Me.CheckBoxMeshDivide.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'CheckBoxQuotaRalsalix
        '
        resources.ApplyResources(Me.CheckBoxQuotaRalsalix, "CheckBoxQuotaRalsalix")
        Me.CheckBoxQuotaRalsalix.Name = "CheckBoxQuotaRalsalix"
        Me.CheckBoxQuotaRalsalix.UseVisualStyleBackColor = True
        '
        'UnitsControlAbsNewQuote
        '
        resources.ApplyResources(Me.UnitsControlAbsNewQuote, "UnitsControlAbsNewQuote")
        Me.UnitsControlAbsNewQuote.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControlAbsNewQuote.Name = "UnitsControlAbsNewQuote"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ButtonClose, Me.ButtonAddQuote})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ButtonClose
        '
        Me.ButtonClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ButtonClose, "ButtonClose")
        Me.ButtonClose.Name = "ButtonClose"
        '
        'ButtonAddQuote
        '
        Me.ButtonAddQuote.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ButtonAddQuote.BackColor = System.Drawing.SystemColors.InactiveCaption
        resources.ApplyResources(Me.ButtonAddQuote, "ButtonAddQuote")
        Me.ButtonAddQuote.Name = "ButtonAddQuote"
        '
        'frmNewLevel2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmNewLevel2"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UnitsControlAbsNewQuote As _3DMCore.UnitsControl
    Friend WithEvents TextBoxCommento As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxQuotaRalsalix As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ButtonClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonAddQuote As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As Label
    Friend WithEvents CheckBoxMeshDivide As CheckBox
End Class
