<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormatContainerControl2
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormatContainerControl2))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PannelliToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.AsteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PilastriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SolaiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VincoliToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaterialiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElasticolineareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AcciaioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalcestruzzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MuraturaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SezioniToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PerAstaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PerSolaioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarichiDiLineaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiLineaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiAreaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripComboBox1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(367, 309)
        Me.Panel1.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(367, 30)
        Me.ToolStrip1.Stretch = True
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(115, 27)
        Me.ToolStripLabel1.Text = "ToolStripLabel1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.ToolStripButton1.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton1.Text = "Chiudi"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripDropDownButton1})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 30)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(367, 25)
        Me.ToolStrip2.TabIndex = 2
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(122, 22)
        Me.ToolStripLabel2.Text = "Visualizza formati per:"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PannelliToolStripMenuItem, Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.AsteToolStripMenuItem, Me.PilastriToolStripMenuItem, Me.SolaiToolStripMenuItem, Me.VincoliToolStripMenuItem, Me.NLinkToolStripMenuItem, Me.MaterialiToolStripMenuItem, Me.SezioniToolStripMenuItem, Me.CarichiDiLineaToolStripMenuItem})
        Me.ToolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(109, 22)
        Me.ToolStripDropDownButton1.Text = "Tipo di elemento"
        '
        'PannelliToolStripMenuItem
        '
        Me.PannelliToolStripMenuItem.Image = CType(resources.GetObject("PannelliToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PannelliToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PannelliToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.PannelliToolStripMenuItem.Name = "PannelliToolStripMenuItem"
        Me.PannelliToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.PannelliToolStripMenuItem.Text = "Murature"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(238, 54)
        Me.ToolStripMenuItem1.Text = "Rinforzi/Ammaloramenti"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(238, 54)
        Me.ToolStripMenuItem2.Text = "Setti in c.a."
        '
        'AsteToolStripMenuItem
        '
        Me.AsteToolStripMenuItem.Image = CType(resources.GetObject("AsteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AsteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.AsteToolStripMenuItem.Name = "AsteToolStripMenuItem"
        Me.AsteToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.AsteToolStripMenuItem.Text = "Travi/Cordoli/Aste"
        '
        'PilastriToolStripMenuItem
        '
        Me.PilastriToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PilastriToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.PilastriToolStripMenuItem.Name = "PilastriToolStripMenuItem"
        Me.PilastriToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.PilastriToolStripMenuItem.Text = "Pilastri"
        '
        'SolaiToolStripMenuItem
        '
        Me.SolaiToolStripMenuItem.Image = CType(resources.GetObject("SolaiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SolaiToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SolaiToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SolaiToolStripMenuItem.Name = "SolaiToolStripMenuItem"
        Me.SolaiToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.SolaiToolStripMenuItem.Text = "Solai"
        '
        'VincoliToolStripMenuItem
        '
        Me.VincoliToolStripMenuItem.Image = CType(resources.GetObject("VincoliToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VincoliToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VincoliToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.VincoliToolStripMenuItem.Name = "VincoliToolStripMenuItem"
        Me.VincoliToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.VincoliToolStripMenuItem.Text = "Fondazioni"
        '
        'NLinkToolStripMenuItem
        '
        Me.NLinkToolStripMenuItem.Image = CType(resources.GetObject("NLinkToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NLinkToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NLinkToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.NLinkToolStripMenuItem.Name = "NLinkToolStripMenuItem"
        Me.NLinkToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.NLinkToolStripMenuItem.Text = "NLinks"
        '
        'MaterialiToolStripMenuItem
        '
        Me.MaterialiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ElasticolineareToolStripMenuItem, Me.AcciaioToolStripMenuItem, Me.CalcestruzzoToolStripMenuItem, Me.MuraturaToolStripMenuItem})
        Me.MaterialiToolStripMenuItem.Image = CType(resources.GetObject("MaterialiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MaterialiToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MaterialiToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MaterialiToolStripMenuItem.Name = "MaterialiToolStripMenuItem"
        Me.MaterialiToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.MaterialiToolStripMenuItem.Text = "Materiali"
        '
        'ElasticolineareToolStripMenuItem
        '
        Me.ElasticolineareToolStripMenuItem.Name = "ElasticolineareToolStripMenuItem"
        Me.ElasticolineareToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ElasticolineareToolStripMenuItem.Text = "Elastico-lineare"
        '
        'AcciaioToolStripMenuItem
        '
        Me.AcciaioToolStripMenuItem.Name = "AcciaioToolStripMenuItem"
        Me.AcciaioToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.AcciaioToolStripMenuItem.Text = "Acciaio"
        '
        'CalcestruzzoToolStripMenuItem
        '
        Me.CalcestruzzoToolStripMenuItem.Name = "CalcestruzzoToolStripMenuItem"
        Me.CalcestruzzoToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.CalcestruzzoToolStripMenuItem.Text = "Calcestruzzo"
        '
        'MuraturaToolStripMenuItem
        '
        Me.MuraturaToolStripMenuItem.Name = "MuraturaToolStripMenuItem"
        Me.MuraturaToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.MuraturaToolStripMenuItem.Text = "Muratura"
        '
        'SezioniToolStripMenuItem
        '
        Me.SezioniToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PerAstaToolStripMenuItem, Me.PerSolaioToolStripMenuItem})
        Me.SezioniToolStripMenuItem.Image = CType(resources.GetObject("SezioniToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SezioniToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SezioniToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SezioniToolStripMenuItem.Name = "SezioniToolStripMenuItem"
        Me.SezioniToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.SezioniToolStripMenuItem.Text = "Sezioni"
        '
        'PerAstaToolStripMenuItem
        '
        Me.PerAstaToolStripMenuItem.Name = "PerAstaToolStripMenuItem"
        Me.PerAstaToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.PerAstaToolStripMenuItem.Text = "Per asta"
        '
        'PerSolaioToolStripMenuItem
        '
        Me.PerSolaioToolStripMenuItem.Name = "PerSolaioToolStripMenuItem"
        Me.PerSolaioToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.PerSolaioToolStripMenuItem.Text = "Per solaio"
        '
        'CarichiDiLineaToolStripMenuItem
        '
        Me.CarichiDiLineaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DiLineaToolStripMenuItem, Me.DiAreaToolStripMenuItem})
        Me.CarichiDiLineaToolStripMenuItem.Image = CType(resources.GetObject("CarichiDiLineaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CarichiDiLineaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CarichiDiLineaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.CarichiDiLineaToolStripMenuItem.Name = "CarichiDiLineaToolStripMenuItem"
        Me.CarichiDiLineaToolStripMenuItem.Size = New System.Drawing.Size(238, 54)
        Me.CarichiDiLineaToolStripMenuItem.Text = "Carichi"
        '
        'DiLineaToolStripMenuItem
        '
        Me.DiLineaToolStripMenuItem.Name = "DiLineaToolStripMenuItem"
        Me.DiLineaToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.DiLineaToolStripMenuItem.Text = "Di linea"
        '
        'DiAreaToolStripMenuItem
        '
        Me.DiAreaToolStripMenuItem.Name = "DiAreaToolStripMenuItem"
        Me.DiAreaToolStripMenuItem.Size = New System.Drawing.Size(113, 22)
        Me.DiAreaToolStripMenuItem.Text = "Di area"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 80)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel2Collapsed = True
        Me.SplitContainer1.Size = New System.Drawing.Size(367, 309)
        Me.SplitContainer1.SplitterDistance = 122
        Me.SplitContainer1.TabIndex = 3
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 294)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(367, 15)
        Me.ProgressBar1.TabIndex = 3
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(22, 23)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.ToolStripTextBox1, Me.ToolStripComboBox1})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 55)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(367, 25)
        Me.ToolStrip3.TabIndex = 4
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(33, 22)
        Me.ToolStripLabel3.Text = "Filtro"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(120, 25)
        Me.ToolStripTextBox1.ToolTipText = "Verranno elencati solo i formati che contengono questi caratteri nel nome, nella " &
    "descrizione o in entrambi"
        '
        'ToolStripComboBox1
        '
        Me.ToolStripComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.ToolStripComboBox1.Items.AddRange(New Object() {"nel nome", "nella descrizione", "nel nome o nella descrizione"})
        Me.ToolStripComboBox1.Name = "ToolStripComboBox1"
        Me.ToolStripComboBox1.Size = New System.Drawing.Size(175, 25)
        Me.ToolStripComboBox1.ToolTipText = "Scegliere su quale campo deve agire il filtro"
        '
        'FormatContainerControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "FormatContainerControl2"
        Me.Size = New System.Drawing.Size(367, 389)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents PannelliToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AsteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SolaiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents VincoliToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents NLinkToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CarichiDiLineaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DiLineaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DiAreaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MaterialiToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MuraturaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ElasticolineareToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SezioniToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AcciaioToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CalcestruzzoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PerAstaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PerSolaioToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ToolStrip3 As ToolStrip
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ToolStripTextBox1 As ToolStripTextBox
    Friend WithEvents ToolStripComboBox1 As ToolStripComboBox
    Friend WithEvents PilastriToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
End Class
