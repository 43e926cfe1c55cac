Partial Class frmGEO
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGEO))
        Dim lvg1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Analisi Non Sismiche SLU", System.Windows.Forms.HorizontalAlignment.Left)
        Dim lvg2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Analisi Non Sismiche SLE", System.Windows.Forms.HorizontalAlignment.Left)
        Dim lvg3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Analisi Pushover", System.Windows.Forms.HorizontalAlignment.Left)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.tStatus = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer0 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.PlanControlGeo1 = New _3DMGeoUI.PlanControlGeo()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.tsbFilter = New System.Windows.Forms.ToolStripDropDownButton()
        Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaLeVerificheEseguiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbDettagli = New System.Windows.Forms.ToolStripButton()
        Me.tsbTensioni = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage0 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ListViewAnalisi = New System.Windows.Forms.ListView()
        Me.ColumnHeader17 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader18 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ButtonDeseleziona = New System.Windows.Forms.Button()
        Me.ButtonSelezionaSismiche = New System.Windows.Forms.Button()
        Me.ButtonSelezionaNonSimiche = New System.Windows.Forms.Button()
        Me.ButtonSelezionaTutto = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListViewCapacitaPortante = New System.Windows.Forms.ListView()
        Me.c1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.C6bis = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.c10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ListViewScorrimento = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.ListViewCedimenti = New System.Windows.Forms.ListView()
        Me.d1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.d2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.d3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.d4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.d5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.d6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.d7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.d8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPageRiepilogo = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cgSleGeo = New Res3dm.cGauge()
        Me.cgSluGeoB = New Res3dm.cGauge()
        Me.cgSluGeoA = New Res3dm.cGauge()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer0.Panel1.SuspendLayout()
        Me.SplitContainer0.Panel2.SuspendLayout()
        Me.SplitContainer0.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip6.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage0.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPageRiepilogo.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel1.Controls.Add(Me.ToolStrip2)
        Me.Panel1.Location = New System.Drawing.Point(8, 574)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1065, 33)
        Me.Panel1.TabIndex = 21
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton5, Me.ToolStripProgressBar1, Me.ToolStripSeparator2, Me.ToolStripButton6, Me.ToolStripLabel1, Me.tStatus})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(1065, 30)
        Me.ToolStrip2.TabIndex = 33
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Image = My.Resources.Resources.an_run
        Me.ToolStripButton5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(127, 27)
        Me.ToolStripButton5.Text = "Esegui le verifiche"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 27)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton6.Image = My.Resources.Resources.sm_shutdown
        Me.ToolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton6.Text = "Chiudi"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Image = My.Resources.Resources.sm_info1
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(59, 27)
        Me.ToolStripLabel1.Text = "Stato:"
        '
        'tStatus
        '
        Me.tStatus.Name = "tStatus"
        Me.tStatus.Size = New System.Drawing.Size(47, 27)
        Me.tStatus.Text = "Inattivo"
        '
        'SplitContainer0
        '
        Me.SplitContainer0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer0.Location = New System.Drawing.Point(5, 8)
        Me.SplitContainer0.Name = "SplitContainer0"
        Me.SplitContainer0.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer0.Panel1
        '
        Me.SplitContainer0.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer0.Panel1.Controls.Add(Me.PlanControlGeo1)
        '
        'SplitContainer0.Panel2
        '
        Me.SplitContainer0.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer0.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer0.Size = New System.Drawing.Size(1068, 560)
        Me.SplitContainer0.SplitterDistance = 298
        Me.SplitContainer0.SplitterWidth = 1
        Me.SplitContainer0.TabIndex = 22
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton4, Me.ToolStripButton1, Me.ToolStripButton7})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 268)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip1.Size = New System.Drawing.Size(1068, 30)
        Me.ToolStrip1.TabIndex = 32
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton4.Image = My.Resources.Resources.sm_reset
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(151, 27)
        Me.ToolStripButton4.Text = "Risultati delle verifiche"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.Image = My.Resources.Resources.sm_openup
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(151, 27)
        Me.ToolStripButton1.Text = "Risultati delle verifiche"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(150, 27)
        Me.ToolStripButton7.Text = "Opzioni delle verifiche"
        '
        'PlanControlGeo1
        '
        Me.PlanControlGeo1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PlanControlGeo1.Location = New System.Drawing.Point(0, 0)
        Me.PlanControlGeo1.Name = "PlanControlGeo1"
        Me.PlanControlGeo1.Size = New System.Drawing.Size(1068, 262)
        Me.PlanControlGeo1.TabIndex = 16
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip6)
        Me.SplitContainer1.Panel1MinSize = 30
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2MinSize = 30
        Me.SplitContainer1.Size = New System.Drawing.Size(1068, 261)
        Me.SplitContainer1.SplitterDistance = 33
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 17
        '
        'ToolStrip6
        '
        Me.ToolStrip6.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFilter, Me.tsbDettagli, Me.tsbTensioni, Me.ToolStripButton2, Me.ToolStripButton3})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip6.Size = New System.Drawing.Size(1068, 30)
        Me.ToolStrip6.TabIndex = 31
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'tsbFilter
        '
        Me.tsbFilter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem, Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem, Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem, Me.VisualizzaLeVerificheEseguiteToolStripMenuItem, Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem})
        Me.tsbFilter.Image = My.Resources.Resources.sm_sel_filter
        Me.tsbFilter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFilter.Name = "tsbFilter"
        Me.tsbFilter.Size = New System.Drawing.Size(145, 27)
        Me.tsbFilter.Text = "Elenca le verifiche..."
        '
        'VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem
        '
        Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.Image = My.Resources.Resources.sm_value_red
        Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.Name = "VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem"
        Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.VisualizzaLeVerificheNonSoddisfatteToolStripMenuItem.Text = "Elenca le verifiche non soddisfatte..."
        '
        'VisualizzaLeVerificheNonEseguiteToolStripMenuItem
        '
        Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem.Image = My.Resources.Resources.sm_value_yellow
        Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem.Name = "VisualizzaLeVerificheNonEseguiteToolStripMenuItem"
        Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.VisualizzaLeVerificheNonEseguiteToolStripMenuItem.Text = "Elenca le verifiche non eseguite..."
        '
        'VisualizzaLeVerificheSoddisfatteToolStripMenuItem
        '
        Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem.Image = My.Resources.Resources.sm_value_green
        Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem.Name = "VisualizzaLeVerificheSoddisfatteToolStripMenuItem"
        Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.VisualizzaLeVerificheSoddisfatteToolStripMenuItem.Text = "Elenca le verifiche soddisfatte..."
        '
        'VisualizzaLeVerificheEseguiteToolStripMenuItem
        '
        Me.VisualizzaLeVerificheEseguiteToolStripMenuItem.Image = My.Resources.Resources.sm_show_filter
        Me.VisualizzaLeVerificheEseguiteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaLeVerificheEseguiteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VisualizzaLeVerificheEseguiteToolStripMenuItem.Name = "VisualizzaLeVerificheEseguiteToolStripMenuItem"
        Me.VisualizzaLeVerificheEseguiteToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.VisualizzaLeVerificheEseguiteToolStripMenuItem.Text = "Elenca le verifiche eseguite..."
        '
        'VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem
        '
        Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.Image = My.Resources.Resources.sm_filtered_elements
        Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.Name = "VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem"
        Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.Size = New System.Drawing.Size(268, 30)
        Me.VisualizzaLeVerificheEseguiteENonEseguiteToolStripMenuItem.Text = "Elenca tutte le verifiche..."
        '
        'tsbDettagli
        '
        Me.tsbDettagli.Image = My.Resources.Resources.sm_group
        Me.tsbDettagli.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbDettagli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDettagli.Name = "tsbDettagli"
        Me.tsbDettagli.Size = New System.Drawing.Size(143, 27)
        Me.tsbDettagli.Text = "Dettagli della verifica"
        '
        'tsbTensioni
        '
        Me.tsbTensioni.Image = CType(resources.GetObject("tsbTensioni.Image"), System.Drawing.Image)
        Me.tsbTensioni.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbTensioni.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTensioni.Name = "tsbTensioni"
        Me.tsbTensioni.Size = New System.Drawing.Size(177, 27)
        Me.tsbTensioni.Text = "Tensioni indotte nel terreno"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = My.Resources.Resources.sm_reset
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton2.Text = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = My.Resources.Resources.sm_reduce
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton3.Text = "ToolStripButton3"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage0)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPageRiepilogo)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(150, 30)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1068, 227)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 14
        '
        'TabPage0
        '
        Me.TabPage0.BackColor = System.Drawing.Color.White
        Me.TabPage0.Controls.Add(Me.GroupBox3)
        Me.TabPage0.Controls.Add(Me.Label1)
        Me.TabPage0.Location = New System.Drawing.Point(4, 34)
        Me.TabPage0.Name = "TabPage0"
        Me.TabPage0.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage0.Size = New System.Drawing.Size(1060, 189)
        Me.TabPage0.TabIndex = 3
        Me.TabPage0.Text = "Analisi"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ListViewAnalisi)
        Me.GroupBox3.Controls.Add(Me.ButtonDeseleziona)
        Me.GroupBox3.Controls.Add(Me.ButtonSelezionaSismiche)
        Me.GroupBox3.Controls.Add(Me.ButtonSelezionaNonSimiche)
        Me.GroupBox3.Controls.Add(Me.ButtonSelezionaTutto)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1054, 183)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Analisi"
        '
        'ListViewAnalisi
        '
        Me.ListViewAnalisi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ListViewAnalisi.CheckBoxes = True
        Me.ListViewAnalisi.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader17, Me.ColumnHeader18})
        Me.ListViewAnalisi.GridLines = True
        lvg1.Header = "Analisi Non Sismiche SLU"
        lvg1.Name = "ListViewGroup1"
        lvg2.Header = "Analisi Non Sismiche SLE"
        lvg2.Name = "ListViewGroup2"
        lvg3.Header = "Analisi Pushover"
        lvg3.Name = "ListViewGroup3"
        Me.ListViewAnalisi.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {lvg1, lvg2, lvg3})
        Me.ListViewAnalisi.HideSelection = False
        Me.ListViewAnalisi.Location = New System.Drawing.Point(3, 18)
        Me.ListViewAnalisi.Name = "ListViewAnalisi"
        Me.ListViewAnalisi.Size = New System.Drawing.Size(851, 146)
        Me.ListViewAnalisi.TabIndex = 3
        Me.ListViewAnalisi.UseCompatibleStateImageBehavior = False
        Me.ListViewAnalisi.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Analisi"
        Me.ColumnHeader17.Width = 99
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Note"
        '
        'ButtonDeseleziona
        '
        Me.ButtonDeseleziona.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonDeseleziona.Location = New System.Drawing.Point(860, 138)
        Me.ButtonDeseleziona.Name = "ButtonDeseleziona"
        Me.ButtonDeseleziona.Size = New System.Drawing.Size(188, 29)
        Me.ButtonDeseleziona.TabIndex = 1
        Me.ButtonDeseleziona.Text = "Deseleziona tutte le analisi"
        Me.ButtonDeseleziona.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaSismiche
        '
        Me.ButtonSelezionaSismiche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelezionaSismiche.Location = New System.Drawing.Point(860, 99)
        Me.ButtonSelezionaSismiche.Name = "ButtonSelezionaSismiche"
        Me.ButtonSelezionaSismiche.Size = New System.Drawing.Size(188, 29)
        Me.ButtonSelezionaSismiche.TabIndex = 1
        Me.ButtonSelezionaSismiche.Text = "Seleziona le analisi sismiche"
        Me.ButtonSelezionaSismiche.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaNonSimiche
        '
        Me.ButtonSelezionaNonSimiche.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelezionaNonSimiche.Location = New System.Drawing.Point(860, 60)
        Me.ButtonSelezionaNonSimiche.Name = "ButtonSelezionaNonSimiche"
        Me.ButtonSelezionaNonSimiche.Size = New System.Drawing.Size(188, 29)
        Me.ButtonSelezionaNonSimiche.TabIndex = 1
        Me.ButtonSelezionaNonSimiche.Text = "Seleziona le analisi non sismiche"
        Me.ButtonSelezionaNonSimiche.UseVisualStyleBackColor = True
        '
        'ButtonSelezionaTutto
        '
        Me.ButtonSelezionaTutto.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonSelezionaTutto.Location = New System.Drawing.Point(860, 21)
        Me.ButtonSelezionaTutto.Name = "ButtonSelezionaTutto"
        Me.ButtonSelezionaTutto.Size = New System.Drawing.Size(188, 29)
        Me.ButtonSelezionaTutto.TabIndex = 1
        Me.ButtonSelezionaTutto.Text = "Seleziona tutte le analisi"
        Me.ButtonSelezionaTutto.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(1739, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(132, 13)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Fondazione selezionata:"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.ListViewCapacitaPortante)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage1.Size = New System.Drawing.Size(1060, 189)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Verifica Capacità Portante (SLU.GEO.A)"
        '
        'ListViewCapacitaPortante
        '
        Me.ListViewCapacitaPortante.Activation = System.Windows.Forms.ItemActivation.TwoClick
        Me.ListViewCapacitaPortante.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.c1, Me.c2, Me.c3, Me.c4, Me.c5, Me.c6, Me.C6bis, Me.c7, Me.c8, Me.c9, Me.c10})
        Me.ListViewCapacitaPortante.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewCapacitaPortante.FullRowSelect = True
        Me.ListViewCapacitaPortante.GridLines = True
        Me.ListViewCapacitaPortante.HideSelection = False
        Me.ListViewCapacitaPortante.Location = New System.Drawing.Point(3, 2)
        Me.ListViewCapacitaPortante.MultiSelect = False
        Me.ListViewCapacitaPortante.Name = "ListViewCapacitaPortante"
        Me.ListViewCapacitaPortante.Size = New System.Drawing.Size(1054, 185)
        Me.ListViewCapacitaPortante.TabIndex = 0
        Me.ListViewCapacitaPortante.UseCompatibleStateImageBehavior = False
        Me.ListViewCapacitaPortante.View = System.Windows.Forms.View.Details
        '
        'c1
        '
        Me.c1.Text = "Id Fondazione"
        Me.c1.Width = 35
        '
        'c2
        '
        Me.c2.Text = "Combinazione"
        Me.c2.Width = 130
        '
        'c3
        '
        Me.c3.Text = "Coeff.Parz.Sic."
        Me.c3.Width = 94
        '
        'c4
        '
        Me.c4.Text = "Condizione"
        Me.c4.Width = 131
        '
        'c5
        '
        Me.c5.Text = "Nsd [kN]"
        Me.c5.Width = 81
        '
        'c6
        '
        Me.c6.Text = "Nrd [kN]"
        Me.c6.Width = 80
        '
        'C6bis
        '
        Me.C6bis.Text = "sigma [kg/cmq]"
        Me.C6bis.Width = 91
        '
        'c7
        '
        Me.c7.Text = "qrd [kg/cmq]"
        Me.c7.Width = 82
        '
        'c8
        '
        Me.c8.Text = "Tipo di rottura"
        Me.c8.Width = 131
        '
        'c9
        '
        Me.c9.Text = "Verifica"
        Me.c9.Width = 141
        '
        'c10
        '
        Me.c10.Text = "Fs"
        Me.c10.Width = 47
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.ListViewScorrimento)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage2.Size = New System.Drawing.Size(1060, 189)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Verifica Scorrimento (SLU.GEO.B)"
        '
        'ListViewScorrimento
        '
        Me.ListViewScorrimento.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.ListViewScorrimento.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewScorrimento.FullRowSelect = True
        Me.ListViewScorrimento.GridLines = True
        Me.ListViewScorrimento.HideSelection = False
        Me.ListViewScorrimento.Location = New System.Drawing.Point(3, 2)
        Me.ListViewScorrimento.Name = "ListViewScorrimento"
        Me.ListViewScorrimento.Size = New System.Drawing.Size(1054, 185)
        Me.ListViewScorrimento.TabIndex = 1
        Me.ListViewScorrimento.UseCompatibleStateImageBehavior = False
        Me.ListViewScorrimento.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Id Fondazione"
        Me.ColumnHeader1.Width = 36
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Combinazione"
        Me.ColumnHeader2.Width = 130
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Coeff.Parz.Sic."
        Me.ColumnHeader3.Width = 91
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Condizione"
        Me.ColumnHeader4.Width = 135
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Vsd [kN]"
        Me.ColumnHeader5.Width = 119
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Vrd [kN]"
        Me.ColumnHeader6.Width = 114
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Verifica"
        Me.ColumnHeader9.Width = 264
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Fs"
        Me.ColumnHeader10.Width = 134
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.ListViewCedimenti)
        Me.TabPage3.Location = New System.Drawing.Point(4, 34)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1060, 189)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Verifica Cedimenti (SLE.GEO)"
        '
        'ListViewCedimenti
        '
        Me.ListViewCedimenti.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.d1, Me.d2, Me.d3, Me.d4, Me.ColumnHeader7, Me.d5, Me.d6, Me.d7, Me.d8})
        Me.ListViewCedimenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewCedimenti.FullRowSelect = True
        Me.ListViewCedimenti.GridLines = True
        Me.ListViewCedimenti.HideSelection = False
        Me.ListViewCedimenti.Location = New System.Drawing.Point(0, 0)
        Me.ListViewCedimenti.Name = "ListViewCedimenti"
        Me.ListViewCedimenti.Size = New System.Drawing.Size(1060, 189)
        Me.ListViewCedimenti.TabIndex = 2
        Me.ListViewCedimenti.UseCompatibleStateImageBehavior = False
        Me.ListViewCedimenti.View = System.Windows.Forms.View.Details
        '
        'd1
        '
        Me.d1.Text = "Id Fondazione"
        Me.d1.Width = 39
        '
        'd2
        '
        Me.d2.Text = "Combinazione"
        Me.d2.Width = 111
        '
        'd3
        '
        Me.d3.Text = "Tipo di terreno"
        Me.d3.Width = 138
        '
        'd4
        '
        Me.d4.Text = "Metodo"
        Me.d4.Width = 216
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Posizione"
        Me.ColumnHeader7.Width = 80
        '
        'd5
        '
        Me.d5.Text = "Ced [cm]"
        Me.d5.Width = 98
        '
        'd6
        '
        Me.d6.Text = "Ced Amm [cm]"
        Me.d6.Width = 83
        '
        'd7
        '
        Me.d7.Text = "Verifica"
        Me.d7.Width = 186
        '
        'd8
        '
        Me.d8.Text = "Fs"
        Me.d8.Width = 58
        '
        'TabPageRiepilogo
        '
        Me.TabPageRiepilogo.Controls.Add(Me.GroupBox1)
        Me.TabPageRiepilogo.Location = New System.Drawing.Point(4, 34)
        Me.TabPageRiepilogo.Name = "TabPageRiepilogo"
        Me.TabPageRiepilogo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageRiepilogo.Size = New System.Drawing.Size(1060, 189)
        Me.TabPageRiepilogo.TabIndex = 4
        Me.TabPageRiepilogo.Text = "Riepilogo Verifiche"
        Me.TabPageRiepilogo.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cgSleGeo)
        Me.GroupBox1.Controls.Add(Me.cgSluGeoB)
        Me.GroupBox1.Controls.Add(Me.cgSluGeoA)
        Me.GroupBox1.Location = New System.Drawing.Point(99, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(863, 176)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(679, 123)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 21)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "SLE.GEO"
        '
        'Label8
        '
        Me.Label8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(649, 145)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(135, 17)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Verifica dei cedimenti"
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(381, 145)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(127, 17)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Verifica scorrimento"
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Segoe UI Semibold", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(77, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(192, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Verifica della capacità portante"
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(129, 123)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 21)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "SLU.GEO.A"
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(401, 123)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 21)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "SLU.GEO.B"
        '
        'cgSleGeo
        '
        Me.cgSleGeo.BackColor = System.Drawing.Color.Transparent
        Me.cgSleGeo.BackgroundString = Nothing
        Me.cgSleGeo.CenterX = 69!
        Me.cgSleGeo.CenterY = 69!
        Me.cgSleGeo.Current = 200.0!
        Me.cgSleGeo.Location = New System.Drawing.Point(644, 0)
        Me.cgSleGeo.Max = 400.0!
        Me.cgSleGeo.Min = 0!
        Me.cgSleGeo.Name = "cgSleGeo"
        Me.cgSleGeo.NTicks = 9
        Me.cgSleGeo.NumericFormat = Nothing
        Me.cgSleGeo.PostFix = Nothing
        Me.cgSleGeo.Red = 100.0!
        Me.cgSleGeo.Size = New System.Drawing.Size(138, 138)
        Me.cgSleGeo.TabIndex = 0
        '
        'cgSluGeoB
        '
        Me.cgSluGeoB.BackColor = System.Drawing.Color.Transparent
        Me.cgSluGeoB.BackgroundString = Nothing
        Me.cgSluGeoB.CenterX = 69!
        Me.cgSluGeoB.CenterY = 69!
        Me.cgSluGeoB.Current = 200.0!
        Me.cgSluGeoB.Location = New System.Drawing.Point(373, 0)
        Me.cgSluGeoB.Max = 400.0!
        Me.cgSluGeoB.Min = 0!
        Me.cgSluGeoB.Name = "cgSluGeoB"
        Me.cgSluGeoB.NTicks = 9
        Me.cgSluGeoB.NumericFormat = Nothing
        Me.cgSluGeoB.PostFix = Nothing
        Me.cgSluGeoB.Red = 100.0!
        Me.cgSluGeoB.Size = New System.Drawing.Size(138, 138)
        Me.cgSluGeoB.TabIndex = 0
        '
        'cgSluGeoA
        '
        Me.cgSluGeoA.BackColor = System.Drawing.Color.Transparent
        Me.cgSluGeoA.BackgroundString = Nothing
        Me.cgSluGeoA.CenterX = 69!
        Me.cgSluGeoA.CenterY = 69!
        Me.cgSluGeoA.Current = 200.0!
        Me.cgSluGeoA.Location = New System.Drawing.Point(102, 0)
        Me.cgSluGeoA.Max = 400.0!
        Me.cgSluGeoA.Min = 0!
        Me.cgSluGeoA.Name = "cgSluGeoA"
        Me.cgSluGeoA.NTicks = 9
        Me.cgSluGeoA.NumericFormat = Nothing
        Me.cgSluGeoA.PostFix = Nothing
        Me.cgSluGeoA.Red = 100.0!
        Me.cgSluGeoA.Size = New System.Drawing.Size(138, 138)
        Me.cgSluGeoA.TabIndex = 0
        '
        'frmGEO
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1084, 611)
        Me.Controls.Add(Me.SplitContainer0)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmGEO"
        Me.Text = "3DMgeo - Modulo verifiche geotecniche"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer0.Panel1.ResumeLayout(False)
        Me.SplitContainer0.Panel1.PerformLayout()
        Me.SplitContainer0.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer0.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage0.ResumeLayout(False)
        Me.TabPage0.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPageRiepilogo.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
