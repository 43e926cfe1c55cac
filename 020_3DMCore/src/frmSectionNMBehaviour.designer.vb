Partial Class frmSectionNMBehaviour
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSectionNMBehaviour))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel14 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel9 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel15 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel22 = New System.Windows.Forms.ToolStripLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel21 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel20 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.sigmaMaxReinfLabel = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.epsMaxReinfLabel = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.AsseNeutroLabel = New System.Windows.Forms.Label()
        Me.epsMaxClsLabel = New System.Windows.Forms.Label()
        Me.sigmaMaxClsLabel = New System.Windows.Forms.Label()
        Me.epsMinAccLabel = New System.Windows.Forms.Label()
        Me.sigmaMinAccLabel = New System.Windows.Forms.Label()
        Me.epsMaxAccLabel = New System.Windows.Forms.Label()
        Me.sigmaMaxAccLabel = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.currentMomentLabel = New System.Windows.Forms.Label()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.Asse3ToolSBtn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel16 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox12 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox13 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel17 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel18 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox14 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox15 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel19 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.Asse2ToolSBtn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel10 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox7 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox8 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel11 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel12 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox9 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripTextBox10 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel13 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripTextBox2 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.CGraphM3M2 = New _3DMCore.cGraphS()
        Me.CGraphNM2 = New _3DMCore.cGraphS()
        Me.CGraphNM3 = New _3DMCore.cGraphS()
        Me.CGraphNMM = New _3DMCore.cGraph3D()
        Me.CGraph1 = New _3DMCore.cGraphS()
        Me.ToolStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel8, Me.ToolStripLabel14, Me.ToolStripSeparator1, Me.ToolStripLabel9, Me.ToolStripLabel1, Me.ToolStripButton2, Me.ToolStripSeparator4, Me.ToolStripLabel15, Me.ToolStripLabel22})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(966, 55)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Image = CType(resources.GetObject("ToolStripLabel8.Image"), System.Drawing.Image)
        Me.ToolStripLabel8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel8.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(78, 52)
        Me.ToolStripLabel8.Text = "Asta"
        '
        'ToolStripLabel14
        '
        Me.ToolStripLabel14.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel14.Name = "ToolStripLabel14"
        Me.ToolStripLabel14.Size = New System.Drawing.Size(22, 52)
        Me.ToolStripLabel14.Text = ". . ."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 55)
        '
        'ToolStripLabel9
        '
        Me.ToolStripLabel9.Image = CType(resources.GetObject("ToolStripLabel9.Image"), System.Drawing.Image)
        Me.ToolStripLabel9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel9.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripLabel9.Name = "ToolStripLabel9"
        Me.ToolStripLabel9.Size = New System.Drawing.Size(95, 52)
        Me.ToolStripLabel9.Text = "Sezione"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(25, 52)
        Me.ToolStripLabel1.Text = ". . . "
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(94, 52)
        Me.ToolStripButton2.Text = "Chiudi"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 55)
        '
        'ToolStripLabel15
        '
        Me.ToolStripLabel15.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.ToolStripLabel15.ForeColor = System.Drawing.Color.RoyalBlue
        Me.ToolStripLabel15.Name = "ToolStripLabel15"
        Me.ToolStripLabel15.Size = New System.Drawing.Size(110, 52)
        Me.ToolStripLabel15.Text = "ToolStripLabel15"
        '
        'ToolStripLabel22
        '
        Me.ToolStripLabel22.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel22.Name = "ToolStripLabel22"
        Me.ToolStripLabel22.Size = New System.Drawing.Size(105, 52)
        Me.ToolStripLabel22.Text = "ToolStripLabel22"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 654)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(966, 28)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Image = CType(resources.GetObject("ToolStripStatusLabel2.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(60, 23)
        Me.ToolStripStatusLabel2.Text = "(--,--)"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Image = CType(resources.GetObject("ToolStripStatusLabel1.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(141, 23)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 22)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(130, 30)
        Me.TabControl1.Location = New System.Drawing.Point(0, 55)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(966, 599)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Controls.Add(Me.ToolStrip5)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(958, 561)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Dominio M-N"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 33)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CGraphM3M2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CGraphNM2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CGraphNM3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CGraphNMM)
        Me.SplitContainer1.Size = New System.Drawing.Size(952, 525)
        Me.SplitContainer1.SplitterDistance = 316
        Me.SplitContainer1.TabIndex = 3
        '
        'ToolStrip5
        '
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel21, Me.ToolStripButton1, Me.ToolStripButton6, Me.ToolStripButton7, Me.ToolStripSeparator12, Me.ToolStripButton8, Me.ToolStripSeparator10, Me.ToolStripButton9, Me.ToolStripSeparator9, Me.ToolStripLabel20, Me.ToolStripButton10, Me.ToolStripButton11, Me.ToolStripButton12, Me.ToolStripButton16, Me.ToolStripButton15, Me.ToolStripSeparator11, Me.ToolStripButton18, Me.ToolStripButton19, Me.ToolStripButton17, Me.ToolStripButton13, Me.ToolStripButton14})
        Me.ToolStrip5.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(952, 30)
        Me.ToolStrip5.TabIndex = 2
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripLabel21
        '
        Me.ToolStripLabel21.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel21.Name = "ToolStripLabel21"
        Me.ToolStripLabel21.Size = New System.Drawing.Size(75, 27)
        Me.ToolStripLabel21.Text = "Domini piani"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(64, 27)
        Me.ToolStripButton1.Text = "N-M3"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(64, 27)
        Me.ToolStripButton6.Text = "N-M2"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(72, 27)
        Me.ToolStripButton7.Text = "M3-M2"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(96, 27)
        Me.ToolStripButton8.Text = "Dominio 3D"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(82, 27)
        Me.ToolStripButton9.Text = "Aggiorna"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel20
        '
        Me.ToolStripLabel20.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripLabel20.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel20.Name = "ToolStripLabel20"
        Me.ToolStripLabel20.Size = New System.Drawing.Size(85, 27)
        Me.ToolStripLabel20.Text = "Curve di livello"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(23, 27)
        Me.ToolStripButton10.Text = "N"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(28, 27)
        Me.ToolStripButton11.Text = "M3"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(28, 27)
        Me.ToolStripButton12.Text = "M2"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton16.Image = CType(resources.GetObject("ToolStripButton16.Image"), System.Drawing.Image)
        Me.ToolStripButton16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton16.Size = New System.Drawing.Size(73, 27)
        Me.ToolStripButton16.Text = "M2 positivo"
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), System.Drawing.Image)
        Me.ToolStripButton15.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Size = New System.Drawing.Size(77, 27)
        Me.ToolStripButton15.Text = "M2 negativo"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton18.Image = CType(resources.GetObject("ToolStripButton18.Image"), System.Drawing.Image)
        Me.ToolStripButton18.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton18.Name = "ToolStripButton18"
        Me.ToolStripButton18.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton18.Text = "Elimina piani secanti"
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton19.Image = CType(resources.GetObject("ToolStripButton19.Image"), System.Drawing.Image)
        Me.ToolStripButton19.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton19.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton19.Text = "Visualizza storia della risposta"
        '
        'ToolStripButton17
        '
        Me.ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton17.Image = CType(resources.GetObject("ToolStripButton17.Image"), System.Drawing.Image)
        Me.ToolStripButton17.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton17.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripButton17.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton17.Text = "Visualizza punti esatti"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton13.Text = "Visualizza piani"
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), System.Drawing.Image)
        Me.ToolStripButton14.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton14.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton14.Text = "Visualizza valori"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.CGraph1)
        Me.TabPage1.Controls.Add(Me.ListView1)
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage1.Controls.Add(Me.ToolStrip4)
        Me.TabPage1.Controls.Add(Me.ToolStrip3)
        Me.TabPage1.Controls.Add(Me.ToolStrip2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(958, 561)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Diagramma Momento-Curvatura"
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.HideSelection = False
        Me.ListView1.Location = New System.Drawing.Point(3, 446)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(714, 112)
        Me.ListView1.TabIndex = 4
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.sigmaMaxReinfLabel, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.Label19, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.epsMaxReinfLabel, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label17, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.AsseNeutroLabel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.epsMaxClsLabel, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.sigmaMaxClsLabel, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.epsMinAccLabel, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.sigmaMinAccLabel, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.epsMaxAccLabel, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.sigmaMaxAccLabel, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.TextBox1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.currentMomentLabel, 1, 10)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(717, 96)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 11
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 9.090909!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(238, 462)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'sigmaMaxReinfLabel
        '
        Me.sigmaMaxReinfLabel.AutoSize = True
        Me.sigmaMaxReinfLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sigmaMaxReinfLabel.Location = New System.Drawing.Point(122, 370)
        Me.sigmaMaxReinfLabel.Name = "sigmaMaxReinfLabel"
        Me.sigmaMaxReinfLabel.Size = New System.Drawing.Size(112, 40)
        Me.sigmaMaxReinfLabel.TabIndex = 7
        Me.sigmaMaxReinfLabel.Text = "--"
        Me.sigmaMaxReinfLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label19.Location = New System.Drawing.Point(1, 370)
        Me.Label19.Margin = New System.Windows.Forms.Padding(0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(117, 40)
        Me.Label19.TabIndex = 11
        Me.Label19.Text = "Max tensione              rinforzo a fibra"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'epsMaxReinfLabel
        '
        Me.epsMaxReinfLabel.AutoSize = True
        Me.epsMaxReinfLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.epsMaxReinfLabel.Location = New System.Drawing.Point(122, 329)
        Me.epsMaxReinfLabel.Name = "epsMaxReinfLabel"
        Me.epsMaxReinfLabel.Size = New System.Drawing.Size(112, 40)
        Me.epsMaxReinfLabel.TabIndex = 6
        Me.epsMaxReinfLabel.Text = "--"
        Me.epsMaxReinfLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label17.Location = New System.Drawing.Point(1, 329)
        Me.Label17.Margin = New System.Windows.Forms.Padding(0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(117, 40)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "Max deformazione rinforzo a fibra"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label2.Location = New System.Drawing.Point(1, 42)
        Me.Label2.Margin = New System.Windows.Forms.Padding(0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 40)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Asse neutro"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label3.Location = New System.Drawing.Point(1, 83)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(117, 40)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Max deformazione calcestruzzo"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label4.Location = New System.Drawing.Point(1, 124)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 40)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Max tensione calcestruzzo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label5.Location = New System.Drawing.Point(1, 165)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(117, 40)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Min deformazione acciaio"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label6.Location = New System.Drawing.Point(1, 206)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 40)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Min tensione acciaio"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label7.Location = New System.Drawing.Point(1, 247)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(117, 40)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Max deformazione acciaio"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AsseNeutroLabel
        '
        Me.AsseNeutroLabel.AutoSize = True
        Me.AsseNeutroLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AsseNeutroLabel.Location = New System.Drawing.Point(122, 42)
        Me.AsseNeutroLabel.Name = "AsseNeutroLabel"
        Me.AsseNeutroLabel.Size = New System.Drawing.Size(112, 40)
        Me.AsseNeutroLabel.TabIndex = 1
        Me.AsseNeutroLabel.Text = "--"
        Me.AsseNeutroLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'epsMaxClsLabel
        '
        Me.epsMaxClsLabel.AutoSize = True
        Me.epsMaxClsLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.epsMaxClsLabel.Location = New System.Drawing.Point(122, 83)
        Me.epsMaxClsLabel.Name = "epsMaxClsLabel"
        Me.epsMaxClsLabel.Size = New System.Drawing.Size(112, 40)
        Me.epsMaxClsLabel.TabIndex = 1
        Me.epsMaxClsLabel.Text = "--"
        Me.epsMaxClsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'sigmaMaxClsLabel
        '
        Me.sigmaMaxClsLabel.AutoSize = True
        Me.sigmaMaxClsLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sigmaMaxClsLabel.Location = New System.Drawing.Point(122, 124)
        Me.sigmaMaxClsLabel.Name = "sigmaMaxClsLabel"
        Me.sigmaMaxClsLabel.Size = New System.Drawing.Size(112, 40)
        Me.sigmaMaxClsLabel.TabIndex = 1
        Me.sigmaMaxClsLabel.Text = "--"
        Me.sigmaMaxClsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'epsMinAccLabel
        '
        Me.epsMinAccLabel.AutoSize = True
        Me.epsMinAccLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.epsMinAccLabel.Location = New System.Drawing.Point(122, 165)
        Me.epsMinAccLabel.Name = "epsMinAccLabel"
        Me.epsMinAccLabel.Size = New System.Drawing.Size(112, 40)
        Me.epsMinAccLabel.TabIndex = 1
        Me.epsMinAccLabel.Text = "--"
        Me.epsMinAccLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'sigmaMinAccLabel
        '
        Me.sigmaMinAccLabel.AutoSize = True
        Me.sigmaMinAccLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sigmaMinAccLabel.Location = New System.Drawing.Point(122, 206)
        Me.sigmaMinAccLabel.Name = "sigmaMinAccLabel"
        Me.sigmaMinAccLabel.Size = New System.Drawing.Size(112, 40)
        Me.sigmaMinAccLabel.TabIndex = 1
        Me.sigmaMinAccLabel.Text = "--"
        Me.sigmaMinAccLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'epsMaxAccLabel
        '
        Me.epsMaxAccLabel.AutoSize = True
        Me.epsMaxAccLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.epsMaxAccLabel.Location = New System.Drawing.Point(122, 247)
        Me.epsMaxAccLabel.Name = "epsMaxAccLabel"
        Me.epsMaxAccLabel.Size = New System.Drawing.Size(112, 40)
        Me.epsMaxAccLabel.TabIndex = 1
        Me.epsMaxAccLabel.Text = "--"
        Me.epsMaxAccLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'sigmaMaxAccLabel
        '
        Me.sigmaMaxAccLabel.AutoSize = True
        Me.sigmaMaxAccLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sigmaMaxAccLabel.Location = New System.Drawing.Point(122, 288)
        Me.sigmaMaxAccLabel.Name = "sigmaMaxAccLabel"
        Me.sigmaMaxAccLabel.Size = New System.Drawing.Size(112, 40)
        Me.sigmaMaxAccLabel.TabIndex = 1
        Me.sigmaMaxAccLabel.Text = "--"
        Me.sigmaMaxAccLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox1.Location = New System.Drawing.Point(122, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(112, 20)
        Me.TextBox1.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Button1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.Button1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Silver
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(4, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(111, 34)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Curvatura"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label8.Location = New System.Drawing.Point(1, 288)
        Me.Label8.Margin = New System.Windows.Forms.Padding(0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(117, 40)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Max tensione acciaio"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(1, 411)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 50)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Momento"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'currentMomentLabel
        '
        Me.currentMomentLabel.AutoSize = True
        Me.currentMomentLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.currentMomentLabel.Location = New System.Drawing.Point(122, 411)
        Me.currentMomentLabel.Name = "currentMomentLabel"
        Me.currentMomentLabel.Size = New System.Drawing.Size(112, 50)
        Me.currentMomentLabel.TabIndex = 16
        Me.currentMomentLabel.Text = "--"
        Me.currentMomentLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ToolStrip4
        '
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Asse3ToolSBtn, Me.ToolStripLabel5, Me.ToolStripSeparator7, Me.ToolStripLabel16, Me.ToolStripTextBox12, Me.ToolStripTextBox13, Me.ToolStripLabel17, Me.ToolStripSeparator8, Me.ToolStripLabel18, Me.ToolStripTextBox14, Me.ToolStripTextBox15, Me.ToolStripLabel19})
        Me.ToolStrip4.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip4.Location = New System.Drawing.Point(3, 65)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.ToolStrip4.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip4.Size = New System.Drawing.Size(952, 31)
        Me.ToolStrip4.TabIndex = 3
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'Asse3ToolSBtn
        '
        Me.Asse3ToolSBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Asse3ToolSBtn.Image = CType(resources.GetObject("Asse3ToolSBtn.Image"), System.Drawing.Image)
        Me.Asse3ToolSBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Asse3ToolSBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Asse3ToolSBtn.Name = "Asse3ToolSBtn"
        Me.Asse3ToolSBtn.Size = New System.Drawing.Size(26, 27)
        Me.Asse3ToolSBtn.Text = "ToolStripButton4"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(40, 27)
        Me.ToolStripLabel5.Text = "Asse 3"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel16
        '
        Me.ToolStripLabel16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel16.Image = CType(resources.GetObject("ToolStripLabel16.Image"), System.Drawing.Image)
        Me.ToolStripLabel16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel16.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel16.Name = "ToolStripLabel16"
        Me.ToolStripLabel16.Size = New System.Drawing.Size(22, 27)
        Me.ToolStripLabel16.Text = "Momento plastico"
        '
        'ToolStripTextBox12
        '
        Me.ToolStripTextBox12.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox12.Name = "ToolStripTextBox12"
        Me.ToolStripTextBox12.ReadOnly = True
        Me.ToolStripTextBox12.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripTextBox13
        '
        Me.ToolStripTextBox13.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox13.Name = "ToolStripTextBox13"
        Me.ToolStripTextBox13.ReadOnly = True
        Me.ToolStripTextBox13.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripLabel17
        '
        Me.ToolStripLabel17.Name = "ToolStripLabel17"
        Me.ToolStripLabel17.Size = New System.Drawing.Size(42, 27)
        Me.ToolStripLabel17.Text = "kN cm"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel18
        '
        Me.ToolStripLabel18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel18.Image = CType(resources.GetObject("ToolStripLabel18.Image"), System.Drawing.Image)
        Me.ToolStripLabel18.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel18.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel18.Name = "ToolStripLabel18"
        Me.ToolStripLabel18.Size = New System.Drawing.Size(22, 27)
        Me.ToolStripLabel18.Text = "Curvatura ultima"
        '
        'ToolStripTextBox14
        '
        Me.ToolStripTextBox14.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox14.Name = "ToolStripTextBox14"
        Me.ToolStripTextBox14.ReadOnly = True
        Me.ToolStripTextBox14.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripTextBox15
        '
        Me.ToolStripTextBox15.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox15.Name = "ToolStripTextBox15"
        Me.ToolStripTextBox15.ReadOnly = True
        Me.ToolStripTextBox15.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripLabel19
        '
        Me.ToolStripLabel19.Name = "ToolStripLabel19"
        Me.ToolStripLabel19.Size = New System.Drawing.Size(35, 27)
        Me.ToolStripLabel19.Text = "1/cm"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Asse2ToolSBtn, Me.ToolStripLabel4, Me.ToolStripSeparator5, Me.ToolStripLabel10, Me.ToolStripTextBox7, Me.ToolStripTextBox8, Me.ToolStripLabel11, Me.ToolStripSeparator6, Me.ToolStripLabel12, Me.ToolStripTextBox9, Me.ToolStripTextBox10, Me.ToolStripLabel13})
        Me.ToolStrip3.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 34)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(952, 31)
        Me.ToolStrip3.TabIndex = 2
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'Asse2ToolSBtn
        '
        Me.Asse2ToolSBtn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Asse2ToolSBtn.Image = CType(resources.GetObject("Asse2ToolSBtn.Image"), System.Drawing.Image)
        Me.Asse2ToolSBtn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Asse2ToolSBtn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Asse2ToolSBtn.Name = "Asse2ToolSBtn"
        Me.Asse2ToolSBtn.Size = New System.Drawing.Size(26, 27)
        Me.Asse2ToolSBtn.Text = "ToolStripButton3"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(40, 27)
        Me.ToolStripLabel4.Text = "Asse 2"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel10
        '
        Me.ToolStripLabel10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel10.Image = CType(resources.GetObject("ToolStripLabel10.Image"), System.Drawing.Image)
        Me.ToolStripLabel10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel10.Name = "ToolStripLabel10"
        Me.ToolStripLabel10.Size = New System.Drawing.Size(22, 27)
        Me.ToolStripLabel10.Text = "Momento plastico"
        '
        'ToolStripTextBox7
        '
        Me.ToolStripTextBox7.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox7.Name = "ToolStripTextBox7"
        Me.ToolStripTextBox7.ReadOnly = True
        Me.ToolStripTextBox7.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripTextBox8
        '
        Me.ToolStripTextBox8.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox8.Name = "ToolStripTextBox8"
        Me.ToolStripTextBox8.ReadOnly = True
        Me.ToolStripTextBox8.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripLabel11
        '
        Me.ToolStripLabel11.Name = "ToolStripLabel11"
        Me.ToolStripLabel11.Size = New System.Drawing.Size(42, 27)
        Me.ToolStripLabel11.Text = "kN cm"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel12
        '
        Me.ToolStripLabel12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel12.Image = CType(resources.GetObject("ToolStripLabel12.Image"), System.Drawing.Image)
        Me.ToolStripLabel12.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel12.Name = "ToolStripLabel12"
        Me.ToolStripLabel12.Size = New System.Drawing.Size(22, 27)
        Me.ToolStripLabel12.Text = "Curvatura ultima"
        '
        'ToolStripTextBox9
        '
        Me.ToolStripTextBox9.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox9.Name = "ToolStripTextBox9"
        Me.ToolStripTextBox9.ReadOnly = True
        Me.ToolStripTextBox9.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripTextBox10
        '
        Me.ToolStripTextBox10.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox10.Name = "ToolStripTextBox10"
        Me.ToolStripTextBox10.ReadOnly = True
        Me.ToolStripTextBox10.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripLabel13
        '
        Me.ToolStripLabel13.Name = "ToolStripLabel13"
        Me.ToolStripLabel13.Size = New System.Drawing.Size(35, 27)
        Me.ToolStripLabel13.Text = "1/cm"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel6, Me.ToolStripSeparator2, Me.ToolStripLabel2, Me.ToolStripTextBox1, Me.ToolStripLabel3, Me.ToolStripSeparator3, Me.ToolStripLabel7, Me.ToolStripTextBox2, Me.ToolStripButton5})
        Me.ToolStrip2.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip2.Size = New System.Drawing.Size(952, 31)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(87, 27)
        Me.ToolStripLabel6.Text = "Sforzo normale"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"), System.Drawing.Image)
        Me.ToolStripLabel2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(22, 27)
        Me.ToolStripLabel2.Text = "Sforzo normale"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(22, 27)
        Me.ToolStripLabel3.Text = "kN"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(148, 27)
        Me.ToolStripLabel7.Text = "errore sullo sforzo normale"
        '
        'ToolStripTextBox2
        '
        Me.ToolStripTextBox2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripTextBox2.Name = "ToolStripTextBox2"
        Me.ToolStripTextBox2.ReadOnly = True
        Me.ToolStripTextBox2.Size = New System.Drawing.Size(100, 30)
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(82, 27)
        Me.ToolStripButton5.Text = "Aggiorna"
        '
        'CGraphM3M2
        '
        Me.CGraphM3M2.Location = New System.Drawing.Point(172, 235)
        Me.CGraphM3M2.Name = "CGraphM3M2"
        Me.CGraphM3M2.Size = New System.Drawing.Size(113, 76)
        Me.CGraphM3M2.TabIndex = 0
        '
        'CGraphNM2
        '
        Me.CGraphNM2.Location = New System.Drawing.Point(172, 153)
        Me.CGraphNM2.Name = "CGraphNM2"
        Me.CGraphNM2.Size = New System.Drawing.Size(113, 76)
        Me.CGraphNM2.TabIndex = 0
        '
        'CGraphNM3
        '
        Me.CGraphNM3.Location = New System.Drawing.Point(172, 71)
        Me.CGraphNM3.Name = "CGraphNM3"
        Me.CGraphNM3.Size = New System.Drawing.Size(113, 76)
        Me.CGraphNM3.TabIndex = 0
        '
        'CGraphNMM
        '
        Me.CGraphNMM.Camera = Nothing
        Me.CGraphNMM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraphNMM.Location = New System.Drawing.Point(0, 0)
        Me.CGraphNMM.Name = "CGraphNMM"
        Me.CGraphNMM.Size = New System.Drawing.Size(632, 525)
        Me.CGraphNMM.TabIndex = 0
        '
        'CGraph1
        '
        Me.CGraph1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CGraph1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraph1.Location = New System.Drawing.Point(3, 96)
        Me.CGraph1.Name = "CGraph1"
        Me.CGraph1.Size = New System.Drawing.Size(714, 350)
        Me.CGraph1.TabIndex = 0
        '
        'frmSectionNMBehaviour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(966, 682)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSectionNMBehaviour"
        Me.Text = "Domino M-N"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
