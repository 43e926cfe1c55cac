Imports ThemeManagementUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSectionProperties
    Inherits FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
		Me.ListView2 = New System.Windows.Forms.ListView()
		Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
		Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
		Me.ToolStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'ListView2
		'
		Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4})
		Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ListView2.Font = New System.Drawing.Font("Segoe UI", 10.0!)
		Me.ListView2.FullRowSelect = True
		Me.ListView2.GridLines = True
		Me.ListView2.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
		Me.ListView2.Location = New System.Drawing.Point(0, 0)
		Me.ListView2.Name = "ListView2"
		Me.ListView2.Size = New System.Drawing.Size(695, 351)
		Me.ListView2.TabIndex = 10
		Me.ListView2.UseCompatibleStateImageBehavior = False
		Me.ListView2.View = System.Windows.Forms.View.Details
		'
		'ColumnHeader3
		'
		Me.ColumnHeader3.Text = "Proprietà"
		'
		'ColumnHeader4
		'
		Me.ColumnHeader4.Text = "Valore"
		'
		'ToolStrip1
		'
		Me.ToolStrip1.BackColor = System.Drawing.Color.Silver
		Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripProgressBar1})
		Me.ToolStrip1.Location = New System.Drawing.Point(0, 351)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Size = New System.Drawing.Size(695, 30)
		Me.ToolStrip1.TabIndex = 11
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'ToolStripButton1
		'
		Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
		Me.ToolStripButton1.Image = My.Resources.Resources.sm_shutdown
		Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
		Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.ToolStripButton1.Name = "ToolStripButton1"
		Me.ToolStripButton1.Size = New System.Drawing.Size(68, 27)
		Me.ToolStripButton1.Text = "Chiudi"
		'
		'ToolStripProgressBar1
		'
		Me.ToolStripProgressBar1.AutoSize = False
		Me.ToolStripProgressBar1.Margin = New System.Windows.Forms.Padding(20, 2, 1, 1)
		Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
		Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 12)
		'
		'frmSectionProperties
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(695, 381)
		Me.Controls.Add(Me.ListView2)
		Me.Controls.Add(Me.ToolStrip1)
		Me.Name = "frmSectionProperties"
		Me.Text = "Proprietà della sezione"
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
End Class
