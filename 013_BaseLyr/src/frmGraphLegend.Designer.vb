<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGraphLegend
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
        Me.components = New System.ComponentModel.Container()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BloccaSulGraficoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NascondiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BloccaSulGraficoToolStripMenuItem, Me.NascondiToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(223, 64)
        '
        'BloccaSulGraficoToolStripMenuItem
        '
        Me.BloccaSulGraficoToolStripMenuItem.Image = Nothing
        Me.BloccaSulGraficoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BloccaSulGraficoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.BloccaSulGraficoToolStripMenuItem.Name = "BloccaSulGraficoToolStripMenuItem"
        Me.BloccaSulGraficoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.BloccaSulGraficoToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.BloccaSulGraficoToolStripMenuItem.Text = "Blocca sul grafico"
        '
        'NascondiToolStripMenuItem
        '
        Me.NascondiToolStripMenuItem.Image = Nothing
        Me.NascondiToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NascondiToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.NascondiToolStripMenuItem.Name = "NascondiToolStripMenuItem"
        Me.NascondiToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NascondiToolStripMenuItem.Size = New System.Drawing.Size(222, 30)
        Me.NascondiToolStripMenuItem.Text = "Nascondi"
        '
        'frmGraphLegend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Thistle
        Me.ClientSize = New System.Drawing.Size(284, 264)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmGraphLegend"
        Me.Text = "Legenda"
        Me.TransparencyKey = System.Drawing.Color.Thistle
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BloccaSulGraficoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NascondiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
