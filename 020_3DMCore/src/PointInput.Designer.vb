<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PointInput
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.BaricentroDiUnSolaioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PuntiDiControlloDelModelloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScegliDalModelloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NessunoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton1})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(222, 30)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BaricentroDiUnSolaioToolStripMenuItem, Me.PuntiDiControlloDelModelloToolStripMenuItem, Me.ScegliDalModelloToolStripMenuItem, Me.ToolStripSeparator1, Me.NessunoToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = My.Resources.Resources.sm_node
        Me.ToolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(188, 27)
        Me.ToolStripDropDownButton1.Text = "ToolStripDropDownButton1"
        '
        'BaricentroDiUnSolaioToolStripMenuItem
        '
        Me.BaricentroDiUnSolaioToolStripMenuItem.Image = My.Resources.Resources.sm_rigid_g
        Me.BaricentroDiUnSolaioToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BaricentroDiUnSolaioToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BaricentroDiUnSolaioToolStripMenuItem.Name = "BaricentroDiUnSolaioToolStripMenuItem"
        Me.BaricentroDiUnSolaioToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.BaricentroDiUnSolaioToolStripMenuItem.Text = "Baricentro di un solaio"
        '
        'PuntiDiControlloDelModelloToolStripMenuItem
        '
        Me.PuntiDiControlloDelModelloToolStripMenuItem.Image = My.Resources.Resources.sm_node
        Me.PuntiDiControlloDelModelloToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PuntiDiControlloDelModelloToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PuntiDiControlloDelModelloToolStripMenuItem.Name = "PuntiDiControlloDelModelloToolStripMenuItem"
        Me.PuntiDiControlloDelModelloToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.PuntiDiControlloDelModelloToolStripMenuItem.Text = "Punto di controllo del modello"
        '
        'ScegliDalModelloToolStripMenuItem
        '
        Me.ScegliDalModelloToolStripMenuItem.Image = My.Resources.Resources.sm_panel
        Me.ScegliDalModelloToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ScegliDalModelloToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ScegliDalModelloToolStripMenuItem.Name = "ScegliDalModelloToolStripMenuItem"
        Me.ScegliDalModelloToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.ScegliDalModelloToolStripMenuItem.Text = "Nodo di un elemento del modello..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(265, 6)
        '
        'NessunoToolStripMenuItem
        '
        Me.NessunoToolStripMenuItem.Image = My.Resources.Resources.coo_remove
        Me.NessunoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NessunoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NessunoToolStripMenuItem.Name = "NessunoToolStripMenuItem"
        Me.NessunoToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.NessunoToolStripMenuItem.Text = "Nessuno"
        '
        'PointInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "PointInput"
        Me.Size = New System.Drawing.Size(222, 30)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents BaricentroDiUnSolaioToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NessunoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As Windows.Forms.ToolStripSeparator
    Friend WithEvents ScegliDalModelloToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents PuntiDiControlloDelModelloToolStripMenuItem As Windows.Forms.ToolStripMenuItem
End Class
