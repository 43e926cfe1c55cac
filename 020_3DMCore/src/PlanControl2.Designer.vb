<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlanControl2
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the component designer.
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlanControl2))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.tsbPlanLevel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.lblColorScheme = New System.Windows.Forms.ToolStripLabel()
        Me.tsbColorScheme = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripDropDownButtonHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ManualeTeoricoGeoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualeUtenteGeoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip6.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 30)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(787, 333)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip6
        '
        Me.ToolStrip6.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.ToolStripLabel5, Me.tsbPlanLevel, Me.ToolStripButton14, Me.ToolStripSeparator7, Me.ToolStripButton8, Me.ToolStripSeparator1, Me.lblColorScheme, Me.tsbColorScheme, Me.ToolStripSeparator2, Me.ToolStripDropDownButtonHelp, Me.ToolStripSeparator3})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip6.Size = New System.Drawing.Size(787, 30)
        Me.ToolStrip6.TabIndex = 30
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.Navy
        Me.ToolStripLabel3.Image = Global._3DMCore.My.Resources.Resources.sm_planline
        Me.ToolStripLabel3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(62, 27)
        Me.ToolStripLabel3.Text = "Pianta"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel5.Margin = New System.Windows.Forms.Padding(30, 1, 0, 2)
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(59, 27)
        Me.ToolStripLabel5.Text = "alla quota"
        '
        'tsbPlanLevel
        '
        Me.tsbPlanLevel.AutoToolTip = False
        Me.tsbPlanLevel.BackColor = System.Drawing.Color.White
        Me.tsbPlanLevel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsbPlanLevel.Image = CType(resources.GetObject("tsbPlanLevel.Image"), System.Drawing.Image)
        Me.tsbPlanLevel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tsbPlanLevel.ImageTransparentColor = System.Drawing.Color.White
        Me.tsbPlanLevel.Name = "tsbPlanLevel"
        Me.tsbPlanLevel.Size = New System.Drawing.Size(118, 27)
        Me.tsbPlanLevel.Text = "(1) 000 - 000 cm"
        Me.tsbPlanLevel.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.tsbPlanLevel.ToolTipText = "Fare click qui per scegliere quale elevazione visualizzare nell'editor"
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.Image = Global._3DMCore.My.Resources.Resources.sm_zoomall
        Me.ToolStripButton14.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Size = New System.Drawing.Size(94, 27)
        Me.ToolStripButton14.Text = "Zoom tutto"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = Global._3DMCore.My.Resources.Resources.sm_id
        Me.ToolStripButton8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton8.Text = "Mostra ID"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'lblColorScheme
        '
        Me.lblColorScheme.ForeColor = System.Drawing.Color.DimGray
        Me.lblColorScheme.Image = Global._3DMCore.My.Resources.Resources.templ_colors
        Me.lblColorScheme.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblColorScheme.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.lblColorScheme.Name = "lblColorScheme"
        Me.lblColorScheme.Size = New System.Drawing.Size(113, 27)
        Me.lblColorScheme.Text = "Colora in base a"
        '
        'tsbColorScheme
        '
        Me.tsbColorScheme.Image = CType(resources.GetObject("tsbColorScheme.Image"), System.Drawing.Image)
        Me.tsbColorScheme.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbColorScheme.Margin = New System.Windows.Forms.Padding(0, 1, 5, 2)
        Me.tsbColorScheme.Name = "tsbColorScheme"
        Me.tsbColorScheme.Size = New System.Drawing.Size(181, 27)
        Me.tsbColorScheme.Text = "ToolStripDropDownButton1"
        '
        'ToolStripDropDownButtonHelp
        '
        Me.ToolStripDropDownButtonHelp.AutoToolTip = False
        Me.ToolStripDropDownButtonHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButtonHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualeTeoricoGeoToolStripMenuItem, Me.ManualeUtenteGeoToolStripMenuItem})
        Me.ToolStripDropDownButtonHelp.Image = Global._3DMCore.My.Resources.Resources.sm_help
        Me.ToolStripDropDownButtonHelp.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButtonHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButtonHelp.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripDropDownButtonHelp.Name = "ToolStripDropDownButtonHelp"
        Me.ToolStripDropDownButtonHelp.Size = New System.Drawing.Size(35, 27)
        Me.ToolStripDropDownButtonHelp.Text = "ToolStripDropDownButtonHelp"
        '
        'ManualeTeoricoGeoToolStripMenuItem
        '
        Me.ManualeTeoricoGeoToolStripMenuItem.Name = "ManualeTeoricoGeoToolStripMenuItem"
        Me.ManualeTeoricoGeoToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ManualeTeoricoGeoToolStripMenuItem.Text = "Manuale Teorico Geo"
        '
        'ManualeUtenteGeoToolStripMenuItem
        '
        Me.ManualeUtenteGeoToolStripMenuItem.Name = "ManualeUtenteGeoToolStripMenuItem"
        Me.ManualeUtenteGeoToolStripMenuItem.Size = New System.Drawing.Size(185, 22)
        Me.ManualeUtenteGeoToolStripMenuItem.Text = "Manuale Utente Geo"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Margin = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 30)
        '
        'PlanControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.ToolStrip6)
        Me.Name = "PlanControl2"
        Me.Size = New System.Drawing.Size(787, 363)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents ToolStrip6 As ToolStrip
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents ToolStripButton14 As ToolStripButton
    Friend WithEvents ToolStripButton8 As ToolStripButton
    Friend WithEvents tsbPlanLevel As ToolStripButton
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents lblColorScheme As ToolStripLabel
    Friend WithEvents tsbColorScheme As ToolStripDropDownButton
    Friend WithEvents ToolStripDropDownButtonHelp As ToolStripDropDownButton
    Friend WithEvents ManualeTeoricoGeoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ManualeUtenteGeoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
End Class
