' InitializeComponent of frmPOvr18 (frmPOvr18.CustomGraphsAndExternalData.vb calls it), laying out the WithEvents fields of
' frmPOvr18.vb and frmPOvr18*.Designer.vb as frmPOvr's designer lays out its own, which frmPOvr18 follows:
' the guide panel of the stand-alone vulnerability program (SplitContainer5.Panel1, with the capacity
' curve import group), the curve graphs on the left (TabControl2), the assessment steps on the right
' (TabControl1, one tab per ToolStrip3 button) and the Q* graph (CGraph4) on the vulnerability tab.
Partial Class frmPOvr18
    Inherits ThemeManagementUI.FormBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.pushsetTSCombo = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.DatiCurvaPushvoverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SistemaBilineareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StimaDiVulnerabilitàToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SuMATLABToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportSullaStimaDiVulnerabilitàToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.CurrentCodeToolSL = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.versionTSL = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NuovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ApriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.SalvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaConNomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoSuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.importCurveGroupBox = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.DirCombo = New System.Windows.Forms.ComboBox()
        Me.importCapacityCurveBtn = New System.Windows.Forms.Button()
        Me.curremtRB = New System.Windows.Forms.RadioButton()
        Me.allRB = New System.Windows.Forms.RadioButton()
        Me.DeleteBtn = New System.Windows.Forms.Button()
        Me.updateEstimationBtn = New System.Windows.Forms.Button()
        Me.riskIndexBtn = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl2 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.ShowStepCB = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.StepCutNUpDw = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CGraph1 = New _3DMCore.cGraphPushSet()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CGraph2 = New _3DMCore.cGraphPushSet()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CGraph3 = New _3DMCore.cGraphS()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox5 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripComboBox2 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ComboBoxModoVibrare = New System.Windows.Forms.ComboBox()
        Me.SplitContainerCurvaRidotta = New System.Windows.Forms.SplitContainer()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.UnitsControl3 = New _3DMCore.UnitsControl()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ListView4 = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader6 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader5 = New System.Windows.Forms.ColumnHeader()
        Me.ListViewCurvaRidottaParametriModali = New System.Windows.Forms.ListView()
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.ListView6 = New System.Windows.Forms.ListView()
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.lwLimitStateDefinitions = New System.Windows.Forms.ListView()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.lwLimitStates = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ListView7 = New System.Windows.Forms.ListView()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CGauge1 = New Res3dm.cGauge()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ListView5 = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader8 = New System.Windows.Forms.ColumnHeader()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CGauge2 = New Res3dm.cGauge()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Vb_RB = New System.Windows.Forms.RadioButton()
        Me.Cb_RB = New System.Windows.Forms.RadioButton()
        Me.CGraph4 = New _3DMCore.cGraphPushSet(System.Drawing.Color.White, "d* (cm)", "Cb")
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PercentageToolStripMenuItem = New System.Windows.Forms.ToolStripTextBox()
        Me.LimitStateToolStripMenuItem = New System.Windows.Forms.ToolStripComboBox()
        Me.ImmettiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog3 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog4 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog5 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog6 = New System.Windows.Forms.SaveFileDialog()
        Me.Save3DMVNativeFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Open3DMVNativeFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.CapacityCurveOpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.importCurveGroupBox.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        Me.ToolStrip6.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.SplitContainerCurvaRidotta, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerCurvaRidotta.Panel1.SuspendLayout()
        Me.SplitContainerCurvaRidotta.Panel2.SuspendLayout()
        Me.SplitContainerCurvaRidotta.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.StepCutNUpDw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton3, Me.ToolStripSeparator3, Me.ToolStripLabel1, Me.pushsetTSCombo, Me.ToolStripButton4, Me.ToolStripSeparator7, Me.ToolStripDropDownButton1, Me.ToolStripButton1, Me.CurrentCodeToolSL})
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Text = "Modello"
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Text = "Curva di capacità"
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'pushsetTSCombo
        '
        Me.pushsetTSCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pushsetTSCombo.Size = New System.Drawing.Size(220, 25)
        Me.pushsetTSCombo.ToolTipText = "Curva di capacità corrente"
        Me.pushsetTSCombo.Name = "pushsetTSCombo"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Text = "Pareti"
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.Text = "Esporta"
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatiCurvaPushvoverToolStripMenuItem, Me.ToolStripSeparator2, Me.SistemaBilineareToolStripMenuItem, Me.StimaDiVulnerabilitàToolStripMenuItem, Me.ToolStripSeparator1, Me.SuMATLABToolStripMenuItem, Me.ToolStripSeparator13, Me.ProvaToolStripMenuItem, Me.ReportSullaStimaDiVulnerabilitàToolStripMenuItem})
        '
        'DatiCurvaPushvoverToolStripMenuItem
        '
        Me.DatiCurvaPushvoverToolStripMenuItem.Text = "Dati curva pushover..."
        Me.DatiCurvaPushvoverToolStripMenuItem.Name = "DatiCurvaPushvoverToolStripMenuItem"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'SistemaBilineareToolStripMenuItem
        '
        Me.SistemaBilineareToolStripMenuItem.Text = "Sistema bilineare..."
        Me.SistemaBilineareToolStripMenuItem.Name = "SistemaBilineareToolStripMenuItem"
        '
        'StimaDiVulnerabilitàToolStripMenuItem
        '
        Me.StimaDiVulnerabilitàToolStripMenuItem.Text = "Stima di vulnerabilità..."
        Me.StimaDiVulnerabilitàToolStripMenuItem.Name = "StimaDiVulnerabilitàToolStripMenuItem"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'SuMATLABToolStripMenuItem
        '
        Me.SuMATLABToolStripMenuItem.Text = "Su MATLAB..."
        Me.SuMATLABToolStripMenuItem.Name = "SuMATLABToolStripMenuItem"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        '
        'ProvaToolStripMenuItem
        '
        Me.ProvaToolStripMenuItem.Text = "Immagini dei grafici..."
        Me.ProvaToolStripMenuItem.Name = "ProvaToolStripMenuItem"
        '
        'ReportSullaStimaDiVulnerabilitàToolStripMenuItem
        '
        Me.ReportSullaStimaDiVulnerabilitàToolStripMenuItem.Text = "Relazione sulla stima di vulnerabilità"
        Me.ReportSullaStimaDiVulnerabilitàToolStripMenuItem.Name = "ReportSullaStimaDiVulnerabilitàToolStripMenuItem"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.Image = My.Resources.Resources.sm_ok_and_close
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Text = "Chiudi"
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'CurrentCodeToolSL
        '
        Me.CurrentCodeToolSL.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CurrentCodeToolSL.Text = "Normativa"
        Me.CurrentCodeToolSL.Name = "CurrentCodeToolSL"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.versionTSL})
        '
        'versionTSL
        '
        Me.versionTSL.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.versionTSL.Name = "versionTSL"
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer5.Size = New System.Drawing.Size(1200, 750)
        Me.SplitContainer5.SplitterDistance = 260
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainer5.Panel1.Controls.Add(Me.MenuStrip1)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Text = "File"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuovoToolStripMenuItem, Me.ToolStripSeparator6, Me.ApriToolStripMenuItem, Me.ToolStripSeparator5, Me.SalvaToolStripMenuItem, Me.SalvaConNomeToolStripMenuItem, Me.ToolStripSeparator4, Me.EsciToolStripMenuItem})
        '
        'NuovoToolStripMenuItem
        '
        Me.NuovoToolStripMenuItem.Text = "Nuovo"
        Me.NuovoToolStripMenuItem.Name = "NuovoToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        '
        'ApriToolStripMenuItem
        '
        Me.ApriToolStripMenuItem.Text = "Apri..."
        Me.ApriToolStripMenuItem.Name = "ApriToolStripMenuItem"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        '
        'SalvaToolStripMenuItem
        '
        Me.SalvaToolStripMenuItem.Text = "Salva"
        Me.SalvaToolStripMenuItem.Name = "SalvaToolStripMenuItem"
        '
        'SalvaConNomeToolStripMenuItem
        '
        Me.SalvaConNomeToolStripMenuItem.Text = "Salva con nome..."
        Me.SalvaConNomeToolStripMenuItem.Name = "SalvaConNomeToolStripMenuItem"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'EsciToolStripMenuItem
        '
        Me.EsciToolStripMenuItem.Text = "Esci"
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripMenuItem2.Text = "?"
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoSuToolStripMenuItem})
        '
        'InfoSuToolStripMenuItem
        '
        Me.InfoSuToolStripMenuItem.Text = "Informazioni su..."
        Me.InfoSuToolStripMenuItem.Name = "InfoSuToolStripMenuItem"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.WrapContents = False
        Me.FlowLayoutPanel1.AutoScroll = True
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel3)
        Me.FlowLayoutPanel1.Controls.Add(Me.importCurveGroupBox)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel2)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel1)
        '
        'Panel3
        '
        Me.Panel3.Size = New System.Drawing.Size(250, 70)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Controls.Add(Me.LinkLabel3)
        Me.Panel3.Controls.Add(Me.Label20)
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 3)
        Me.Label20.Size = New System.Drawing.Size(244, 40)
        Me.Label20.Text = "1. Impostare i parametri del modello e della normativa"
        Me.Label20.Name = "Label20"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(3, 46)
        Me.LinkLabel3.Text = "Parametri del modello"
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Name = "LinkLabel3"
        '
        'importCurveGroupBox
        '
        Me.importCurveGroupBox.Size = New System.Drawing.Size(250, 210)
        Me.importCurveGroupBox.Text = "2. Curve di capacità"
        Me.importCurveGroupBox.Enabled = False
        Me.importCurveGroupBox.Name = "importCurveGroupBox"
        Me.importCurveGroupBox.Controls.Add(Me.riskIndexBtn)
        Me.importCurveGroupBox.Controls.Add(Me.updateEstimationBtn)
        Me.importCurveGroupBox.Controls.Add(Me.allRB)
        Me.importCurveGroupBox.Controls.Add(Me.curremtRB)
        Me.importCurveGroupBox.Controls.Add(Me.DeleteBtn)
        Me.importCurveGroupBox.Controls.Add(Me.importCapacityCurveBtn)
        Me.importCurveGroupBox.Controls.Add(Me.DirCombo)
        Me.importCurveGroupBox.Controls.Add(Me.Label26)
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(8, 24)
        Me.Label26.Text = "Direzione"
        Me.Label26.Name = "Label26"
        '
        'DirCombo
        '
        Me.DirCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DirCombo.Location = New System.Drawing.Point(90, 20)
        Me.DirCombo.Size = New System.Drawing.Size(150, 21)
        Me.DirCombo.Name = "DirCombo"
        '
        'importCapacityCurveBtn
        '
        Me.importCapacityCurveBtn.Location = New System.Drawing.Point(8, 50)
        Me.importCapacityCurveBtn.Size = New System.Drawing.Size(232, 24)
        Me.importCapacityCurveBtn.Text = "Importa curva di capacità..."
        Me.importCapacityCurveBtn.UseVisualStyleBackColor = True
        Me.importCapacityCurveBtn.Name = "importCapacityCurveBtn"
        '
        'curremtRB
        '
        Me.curremtRB.AutoSize = True
        Me.curremtRB.Location = New System.Drawing.Point(8, 82)
        Me.curremtRB.Text = "Curva corrente"
        Me.curremtRB.Checked = True
        Me.curremtRB.TabStop = True
        Me.curremtRB.UseVisualStyleBackColor = True
        Me.curremtRB.Name = "curremtRB"
        '
        'allRB
        '
        Me.allRB.AutoSize = True
        Me.allRB.Location = New System.Drawing.Point(130, 82)
        Me.allRB.Text = "Tutte le curve"
        Me.allRB.UseVisualStyleBackColor = True
        Me.allRB.Name = "allRB"
        '
        'DeleteBtn
        '
        Me.DeleteBtn.Location = New System.Drawing.Point(8, 108)
        Me.DeleteBtn.Size = New System.Drawing.Size(232, 24)
        Me.DeleteBtn.Text = "Elimina"
        Me.DeleteBtn.UseVisualStyleBackColor = True
        Me.DeleteBtn.Name = "DeleteBtn"
        '
        'updateEstimationBtn
        '
        Me.updateEstimationBtn.Location = New System.Drawing.Point(8, 140)
        Me.updateEstimationBtn.Size = New System.Drawing.Size(232, 24)
        Me.updateEstimationBtn.Text = "Aggiorna la stima"
        Me.updateEstimationBtn.UseVisualStyleBackColor = True
        Me.updateEstimationBtn.Name = "updateEstimationBtn"
        '
        'riskIndexBtn
        '
        Me.riskIndexBtn.Location = New System.Drawing.Point(8, 172)
        Me.riskIndexBtn.Size = New System.Drawing.Size(232, 24)
        Me.riskIndexBtn.Text = "Indice di rischio..."
        Me.riskIndexBtn.UseVisualStyleBackColor = True
        Me.riskIndexBtn.Name = "riskIndexBtn"
        '
        'Panel2
        '
        Me.Panel2.Size = New System.Drawing.Size(250, 70)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Controls.Add(Me.LinkLabel1)
        Me.Panel2.Controls.Add(Me.Label21)
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(3, 3)
        Me.Label21.Size = New System.Drawing.Size(244, 40)
        Me.Label21.Text = "3. Controllare i risultati della stima di vulnerabilità"
        Me.Label21.Name = "Label21"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(3, 46)
        Me.LinkLabel1.Text = "Informazioni"
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Name = "LinkLabel1"
        '
        'Panel1
        '
        Me.Panel1.Size = New System.Drawing.Size(250, 70)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.Label22)
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(3, 3)
        Me.Label22.Size = New System.Drawing.Size(244, 40)
        Me.Label22.Text = "4. Salvare il modello"
        Me.Label22.Name = "Label22"
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(3, 46)
        Me.LinkLabel2.Text = "Informazioni"
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Name = "LinkLabel2"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Size = New System.Drawing.Size(936, 750)
        Me.SplitContainer1.SplitterDistance = 620
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip4)
        '
        'ToolStrip3
        '
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ShowItemToolTips = False
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton12, Me.ToolStripSeparator12, Me.ToolStripButton9, Me.ToolStripSeparator8, Me.ToolStripButton8, Me.ToolStripSeparator9, Me.ToolStripButton6, Me.ToolStripSeparator10, Me.ToolStripButton5, Me.ToolStripSeparator11, Me.ToolStripButton7, Me.ToolStripButton11})
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton12.Text = "Curva"
        Me.ToolStripButton12.Name = "ToolStripButton12"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton9.Text = "Punto di controllo"
        Me.ToolStripButton9.Name = "ToolStripButton9"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton8.Text = "Sistema equivalente"
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton6.Text = "Bilineare"
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton5.Text = "Stati limite"
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.Text = "Vulnerabilità"
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton11.Text = "Dettagli"
        Me.ToolStripButton11.Name = "ToolStripButton11"
        '
        'TabControl2
        '
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Text = "Curva di capacità"
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Size = New System.Drawing.Size(612, 700)
        Me.SplitContainer2.SplitterDistance = 56
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.StepCutNUpDw)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label6)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ShowStepCB)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.CGraph1)
        '
        'ShowStepCB
        '
        Me.ShowStepCB.AutoSize = True
        Me.ShowStepCB.Dock = System.Windows.Forms.DockStyle.Right
        Me.ShowStepCB.Text = "Mostra i passi"
        Me.ShowStepCB.UseVisualStyleBackColor = True
        Me.ShowStepCB.Name = "ShowStepCB"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label6.Text = "Passo"
        Me.Label6.Name = "Label6"
        '
        'StepCutNUpDw
        '
        Me.StepCutNUpDw.Dock = System.Windows.Forms.DockStyle.Right
        Me.StepCutNUpDw.Size = New System.Drawing.Size(60, 20)
        Me.StepCutNUpDw.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.StepCutNUpDw.Name = "StepCutNUpDw"
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label1.Name = "Label1"
        '
        'CGraph1
        '
        Me.CGraph1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraph1.Name = "CGraph1"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Text = "Derive di piano"
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer3.Size = New System.Drawing.Size(612, 700)
        Me.SplitContainer3.SplitterDistance = 56
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label4)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.CGraph2)
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label4.Name = "Label4"
        '
        'CGraph2
        '
        Me.CGraph2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraph2.Name = "CGraph2"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Text = "Grafico personalizzato"
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Controls.Add(Me.CGraph3)
        Me.TabPage4.Controls.Add(Me.ToolStrip7)
        Me.TabPage4.Controls.Add(Me.ToolStrip6)
        '
        'CGraph3
        '
        Me.CGraph3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraph3.Name = "CGraph3"
        '
        'ToolStrip7
        '
        Me.ToolStrip7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel8, Me.ToolStripComboBox5})
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Text = "Parete"
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        '
        'ToolStripComboBox5
        '
        Me.ToolStripComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox5.Size = New System.Drawing.Size(200, 25)
        Me.ToolStripComboBox5.Name = "ToolStripComboBox5"
        '
        'ToolStrip6
        '
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.ToolStripComboBox2, Me.ToolStripButton19})
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Text = "Nodo"
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        '
        'ToolStripComboBox2
        '
        Me.ToolStripComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolStripComboBox2.Size = New System.Drawing.Size(200, 25)
        Me.ToolStripComboBox2.Name = "ToolStripComboBox2"
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton19.Text = "Esporta dati..."
        Me.ToolStripButton19.Name = "ToolStripButton19"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.BackColor = System.Drawing.Color.Silver
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripButton13})
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Text = "Dettagli"
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton13.Text = "Nascondi"
        Me.ToolStripButton13.Name = "ToolStripButton13"
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Text = "Curva"
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Controls.Add(Me.Button5)
        Me.TabPage3.Controls.Add(Me.Label23)
        Me.TabPage3.Controls.Add(Me.Label9)
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 8)
        Me.Label9.Size = New System.Drawing.Size(320, 60)
        Me.Label9.ForeColor = System.Drawing.Color.Maroon
        Me.Label9.Name = "Label9"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 76)
        Me.Label23.Size = New System.Drawing.Size(320, 40)
        Me.Label23.Text = "Capacità ultima (SLC)"
        Me.Label23.Name = "Label23"
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(8, 120)
        Me.Button5.Size = New System.Drawing.Size(200, 24)
        Me.Button5.Text = "Modifica capacità ultima..."
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Name = "Button5"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Text = "Punto di controllo"
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Controls.Add(Me.CheckBox2)
        Me.TabPage6.Controls.Add(Me.Label15)
        Me.TabPage6.Controls.Add(Me.ListBox2)
        Me.TabPage6.Controls.Add(Me.ListBox1)
        Me.TabPage6.Controls.Add(Me.Label12)
        Me.TabPage6.Controls.Add(Me.Label13)
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(8, 8)
        Me.Label13.Text = "Livello"
        Me.Label13.Name = "Label13"
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(8, 26)
        Me.ListBox1.Size = New System.Drawing.Size(150, 160)
        Me.ListBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ListBox1.ForeColor = System.Drawing.Color.Blue
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Name = "ListBox1"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(170, 8)
        Me.Label12.Text = "Punto"
        Me.Label12.Name = "Label12"
        '
        'ListBox2
        '
        Me.ListBox2.Location = New System.Drawing.Point(170, 26)
        Me.ListBox2.Size = New System.Drawing.Size(150, 160)
        Me.ListBox2.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Name = "ListBox2"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 194)
        Me.Label15.Size = New System.Drawing.Size(320, 40)
        Me.Label15.Name = "Label15"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(8, 240)
        Me.CheckBox2.Text = "Curve monocromatiche"
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Name = "CheckBox2"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Text = "Sistema equivalente"
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Controls.Add(Me.SplitContainerCurvaRidotta)
        Me.TabPage5.Controls.Add(Me.ComboBoxModoVibrare)
        Me.TabPage5.Controls.Add(Me.PictureBox1)
        Me.TabPage5.Controls.Add(Me.UnitsControl2)
        Me.TabPage5.Controls.Add(Me.Label16)
        Me.TabPage5.Controls.Add(Me.UnitsControl4)
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.ComboBox1)
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(8, 8)
        Me.ComboBox1.Size = New System.Drawing.Size(320, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Items.AddRange(New Object() {"Forma proporzionale alle masse e alle quote", "Forma definita dall'utente", "Fattore Gamma e Massa Efficace definiti dall'utente", "Fattore Gamma e Massa Efficace calcolati da analisi modale"})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(8, 38)
        Me.Label10.Text = "Fattore di partecipazione"
        Me.Label10.Name = "Label10"
        '
        'UnitsControl4
        '
        Me.UnitsControl4.Location = New System.Drawing.Point(170, 34)
        Me.UnitsControl4.Size = New System.Drawing.Size(158, 22)
        Me.UnitsControl4.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl4.Name = "UnitsControl4"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(8, 64)
        Me.Label16.Text = "Massa efficace"
        Me.Label16.Name = "Label16"
        '
        'UnitsControl2
        '
        Me.UnitsControl2.Location = New System.Drawing.Point(170, 60)
        Me.UnitsControl2.Size = New System.Drawing.Size(158, 22)
        Me.UnitsControl2.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl2.Name = "UnitsControl2"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(8, 90)
        Me.PictureBox1.Size = New System.Drawing.Size(100, 150)
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Name = "PictureBox1"
        '
        'ComboBoxModoVibrare
        '
        Me.ComboBoxModoVibrare.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxModoVibrare.FormattingEnabled = True
        Me.ComboBoxModoVibrare.Location = New System.Drawing.Point(120, 90)
        Me.ComboBoxModoVibrare.Size = New System.Drawing.Size(80, 21)
        Me.ComboBoxModoVibrare.Name = "ComboBoxModoVibrare"
        '
        'SplitContainerCurvaRidotta
        '
        Me.SplitContainerCurvaRidotta.Location = New System.Drawing.Point(8, 248)
        Me.SplitContainerCurvaRidotta.Size = New System.Drawing.Size(330, 260)
        Me.SplitContainerCurvaRidotta.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.SplitContainerCurvaRidotta.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainerCurvaRidotta.Name = "SplitContainerCurvaRidotta"
        '
        'SplitContainerCurvaRidotta.Panel1
        '
        Me.SplitContainerCurvaRidotta.Panel1.Controls.Add(Me.ListView4)
        Me.SplitContainerCurvaRidotta.Panel1.Controls.Add(Me.Button1)
        Me.SplitContainerCurvaRidotta.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainerCurvaRidotta.Panel1.Controls.Add(Me.Label8)
        '
        'SplitContainerCurvaRidotta.Panel2
        '
        Me.SplitContainerCurvaRidotta.Panel2.Controls.Add(Me.ListViewCurvaRidottaParametriModali)
        '
        'Label8
        '
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(128, 64, 0)
        Me.Label8.Text = "Masse e forma dei punti"
        Me.Label8.Name = "Label8"
        '
        'GroupBox2
        '
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Size = New System.Drawing.Size(330, 50)
        Me.GroupBox2.Text = "Massa aggiunta"
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.UnitsControl3)
        '
        'UnitsControl3
        '
        Me.UnitsControl3.Location = New System.Drawing.Point(6, 18)
        Me.UnitsControl3.Size = New System.Drawing.Size(158, 22)
        Me.UnitsControl3.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl3.Name = "UnitsControl3"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(170, 17)
        Me.Button3.Size = New System.Drawing.Size(80, 24)
        Me.Button3.Text = "Applica"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Name = "Button3"
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button1.Text = "Forma definita dallutente..."
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Name = "Button1"
        '
        'ListView4
        '
        Me.ListView4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView4.FullRowSelect = True
        Me.ListView4.GridLines = True
        Me.ListView4.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView4.HideSelection = False
        Me.ListView4.UseCompatibleStateImageBehavior = False
        Me.ListView4.View = System.Windows.Forms.View.Details
        Me.ListView4.Name = "ListView4"
        Me.ListView4.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader2, Me.ColumnHeader6, Me.ColumnHeader5})
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "N."
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Quota"
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Massa"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Forma"
        '
        'ListViewCurvaRidottaParametriModali
        '
        Me.ListViewCurvaRidottaParametriModali.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewCurvaRidottaParametriModali.FullRowSelect = True
        Me.ListViewCurvaRidottaParametriModali.GridLines = True
        Me.ListViewCurvaRidottaParametriModali.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewCurvaRidottaParametriModali.HideSelection = False
        Me.ListViewCurvaRidottaParametriModali.UseCompatibleStateImageBehavior = False
        Me.ListViewCurvaRidottaParametriModali.View = System.Windows.Forms.View.Details
        Me.ListViewCurvaRidottaParametriModali.Name = "ListViewCurvaRidottaParametriModali"
        Me.ListViewCurvaRidottaParametriModali.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader16, Me.ColumnHeader17, Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader21})
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Modo"
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.Text = "Periodo"
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Massa"
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "% Massa X"
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "% Massa Y"
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "% Massa modale"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.Text = "Bilineare"
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Controls.Add(Me.ListView2)
        Me.TabPage7.Controls.Add(Me.ListView1)
        Me.TabPage7.Controls.Add(Me.ListView6)
        '
        'ListView6
        '
        Me.ListView6.Dock = System.Windows.Forms.DockStyle.Top
        Me.ListView6.Size = New System.Drawing.Size(330, 180)
        Me.ListView6.FullRowSelect = True
        Me.ListView6.GridLines = True
        Me.ListView6.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView6.HideSelection = False
        Me.ListView6.UseCompatibleStateImageBehavior = False
        Me.ListView6.View = System.Windows.Forms.View.Details
        Me.ListView6.Name = "ListView6"
        Me.ListView6.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader10})
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Parametro"
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Valore"
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.HideSelection = False
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader14, Me.ColumnHeader15})
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Parametro"
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Valore"
        '
        'ListView2
        '
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListView2.Size = New System.Drawing.Size(330, 120)
        Me.ListView2.FullRowSelect = True
        Me.ListView2.GridLines = True
        Me.ListView2.HideSelection = False
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        Me.ListView2.Visible = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader22, Me.ColumnHeader23})
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "Parametro"
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Valore"
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.White
        Me.TabPage9.Text = "Stati limite"
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Controls.Add(Me.SplitContainer4)
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer4.Size = New System.Drawing.Size(330, 500)
        Me.SplitContainer4.SplitterDistance = 150
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.lwLimitStateDefinitions)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Button14)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label3)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.lwLimitStates)
        Me.SplitContainer4.Panel2.Controls.Add(Me.ToolStrip5)
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Text = "Stati limite della normativa"
        Me.Label3.Name = "Label3"
        '
        'Button14
        '
        Me.Button14.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button14.Text = "Aggiungi"
        Me.Button14.Enabled = False
        Me.Button14.UseVisualStyleBackColor = True
        Me.Button14.Name = "Button14"
        '
        'lwLimitStateDefinitions
        '
        Me.lwLimitStateDefinitions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lwLimitStateDefinitions.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.lwLimitStateDefinitions.FullRowSelect = True
        Me.lwLimitStateDefinitions.HideSelection = False
        Me.lwLimitStateDefinitions.SmallImageList = Me.ImageList1
        Me.lwLimitStateDefinitions.UseCompatibleStateImageBehavior = False
        Me.lwLimitStateDefinitions.View = System.Windows.Forms.View.List
        Me.lwLimitStateDefinitions.Name = "lwLimitStateDefinitions"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton18, Me.ToolStripButton14, Me.ToolStripButton15, Me.ToolStripButton16, Me.ToolStripButton17})
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.Image = My.Resources.Resources.sm_limitstate_no
        Me.ToolStripButton18.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton18.Text = "Disattiva"
        Me.ToolStripButton18.Name = "ToolStripButton18"
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.Text = "Modifica..."
        Me.ToolStripButton14.Name = "ToolStripButton14"
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.Text = "Elimina"
        Me.ToolStripButton15.Name = "ToolStripButton15"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.Text = "Proprietà"
        Me.ToolStripButton16.Name = "ToolStripButton16"
        '
        'ToolStripButton17
        '
        Me.ToolStripButton17.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton17.Text = "Normativa"
        Me.ToolStripButton17.Name = "ToolStripButton17"
        '
        'lwLimitStates
        '
        Me.lwLimitStates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lwLimitStates.FullRowSelect = True
        Me.lwLimitStates.GridLines = True
        Me.lwLimitStates.HideSelection = False
        Me.lwLimitStates.SmallImageList = Me.ImageList1
        Me.lwLimitStates.UseCompatibleStateImageBehavior = False
        Me.lwLimitStates.View = System.Windows.Forms.View.Details
        Me.lwLimitStates.Name = "lwLimitStates"
        Me.lwLimitStates.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader3, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader11})
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Stato limite"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Criterio"
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Capacità"
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Domanda"
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Rapporto"
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.White
        Me.TabPage8.Text = "Stima di vulnerabilità"
        Me.TabPage8.AutoScroll = True
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Controls.Add(Me.CGraph4)
        Me.TabPage8.Controls.Add(Me.Cb_RB)
        Me.TabPage8.Controls.Add(Me.Vb_RB)
        Me.TabPage8.Controls.Add(Me.GroupBox1)
        Me.TabPage8.Controls.Add(Me.Label5)
        Me.TabPage8.Controls.Add(Me.CGauge1)
        Me.TabPage8.Controls.Add(Me.Label18)
        Me.TabPage8.Controls.Add(Me.Label14)
        Me.TabPage8.Controls.Add(Me.ListView7)
        Me.TabPage8.Controls.Add(Me.ListView5)
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 8)
        Me.Label14.Text = "Stato limite"
        Me.Label14.Name = "Label14"
        '
        'ListView7
        '
        Me.ListView7.Location = New System.Drawing.Point(8, 26)
        Me.ListView7.Size = New System.Drawing.Size(150, 90)
        Me.ListView7.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.ListView7.FullRowSelect = True
        Me.ListView7.HideSelection = False
        Me.ListView7.MultiSelect = False
        Me.ListView7.SmallImageList = Me.ImageList1
        Me.ListView7.UseCompatibleStateImageBehavior = False
        Me.ListView7.View = System.Windows.Forms.View.List
        Me.ListView7.Name = "ListView7"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(170, 8)
        Me.Label18.Text = "Rapporto capacità/domanda"
        Me.Label18.Name = "Label18"
        '
        'CGauge1
        '
        Me.CGauge1.Location = New System.Drawing.Point(170, 26)
        Me.CGauge1.Size = New System.Drawing.Size(154, 140)
        Me.CGauge1.BackColor = System.Drawing.Color.Transparent
        Me.CGauge1.Max = 2.0!
        Me.CGauge1.Min = 0.0!
        Me.CGauge1.NTicks = 5
        Me.CGauge1.Red = 1.0!
        Me.CGauge1.Name = "CGauge1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(170, 168)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label5.Text = "Spostamenti"
        Me.Label5.Name = "Label5"
        '
        'ListView5
        '
        Me.ListView5.Location = New System.Drawing.Point(8, 190)
        Me.ListView5.Size = New System.Drawing.Size(320, 160)
        Me.ListView5.FullRowSelect = True
        Me.ListView5.GridLines = True
        Me.ListView5.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView5.HideSelection = False
        Me.ListView5.UseCompatibleStateImageBehavior = False
        Me.ListView5.View = System.Windows.Forms.View.Details
        Me.ListView5.Name = "ListView5"
        Me.ListView5.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8})
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Parametro"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Valore"
        '
        'GroupBox1
        '
        Me.GroupBox1.Location = New System.Drawing.Point(8, 356)
        Me.GroupBox1.Size = New System.Drawing.Size(320, 190)
        Me.GroupBox1.Text = "Verifica in forze"
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Controls.Add(Me.UnitsControl6)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.UnitsControl5)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.CGauge2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 22)
        Me.Label11.Text = "Capacità"
        Me.Label11.Name = "Label11"
        '
        'UnitsControl5
        '
        Me.UnitsControl5.Location = New System.Drawing.Point(70, 18)
        Me.UnitsControl5.Size = New System.Drawing.Size(110, 22)
        Me.UnitsControl5.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl5.Name = "UnitsControl5"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 50)
        Me.Label17.Text = "Domanda"
        Me.Label17.Name = "Label17"
        '
        'UnitsControl6
        '
        Me.UnitsControl6.Location = New System.Drawing.Point(70, 46)
        Me.UnitsControl6.Size = New System.Drawing.Size(110, 22)
        Me.UnitsControl6.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl6.Name = "UnitsControl6"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 78)
        Me.Label2.Text = "Rapporto"
        Me.Label2.Name = "Label2"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(70, 78)
        Me.Label24.Text = "--"
        Me.Label24.Name = "Label24"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(70, 100)
        Me.Label19.ForeColor = System.Drawing.Color.Gray
        Me.Label19.Text = "--"
        Me.Label19.Name = "Label19"
        '
        'CGauge2
        '
        Me.CGauge2.Location = New System.Drawing.Point(186, 14)
        Me.CGauge2.Size = New System.Drawing.Size(128, 128)
        Me.CGauge2.BackColor = System.Drawing.Color.Transparent
        Me.CGauge2.Max = 2.0!
        Me.CGauge2.Min = 0.0!
        Me.CGauge2.NTicks = 5
        Me.CGauge2.Red = 1.0!
        Me.CGauge2.Name = "CGauge2"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(186, 150)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label7.Text = "Forze"
        Me.Label7.Name = "Label7"
        '
        'Vb_RB
        '
        Me.Vb_RB.AutoSize = True
        Me.Vb_RB.Location = New System.Drawing.Point(8, 554)
        Me.Vb_RB.Text = "Vb"
        Me.Vb_RB.UseVisualStyleBackColor = True
        Me.Vb_RB.Name = "Vb_RB"
        '
        'Cb_RB
        '
        Me.Cb_RB.AutoSize = True
        Me.Cb_RB.Location = New System.Drawing.Point(70, 554)
        Me.Cb_RB.Text = "Cb"
        Me.Cb_RB.Checked = True
        Me.Cb_RB.TabStop = True
        Me.Cb_RB.UseVisualStyleBackColor = True
        Me.Cb_RB.Name = "Cb_RB"
        '
        'CGraph4
        '
        Me.CGraph4.Location = New System.Drawing.Point(8, 578)
        Me.CGraph4.Size = New System.Drawing.Size(320, 240)
        Me.CGraph4.Name = "CGraph4"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.White
        '
        'ImageList2
        '
        Me.ImageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PercentageToolStripMenuItem, Me.LimitStateToolStripMenuItem, Me.ImmettiToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        '
        'PercentageToolStripMenuItem
        '
        Me.PercentageToolStripMenuItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PercentageToolStripMenuItem.Name = "PercentageToolStripMenuItem"
        '
        'LimitStateToolStripMenuItem
        '
        Me.LimitStateToolStripMenuItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LimitStateToolStripMenuItem.Name = "LimitStateToolStripMenuItem"
        '
        'ImmettiToolStripMenuItem
        '
        Me.ImmettiToolStripMenuItem.Text = "Immetti"
        Me.ImmettiToolStripMenuItem.Name = "ImmettiToolStripMenuItem"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'SaveFileDialog2
        '
        Me.SaveFileDialog2.Filter = "MATLAB (*.m)|*.m|All files (*.*)|*.*"
        '
        'SaveFileDialog3
        '
        Me.SaveFileDialog3.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'SaveFileDialog4
        '
        Me.SaveFileDialog4.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'SaveFileDialog5
        '
        Me.SaveFileDialog5.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'SaveFileDialog6
        '
        Me.SaveFileDialog6.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'Save3DMVNativeFileDialog
        '
        '
        'Open3DMVNativeFileDialog
        '
        '
        'CapacityCurveOpenFileDialog
        '
        Me.CapacityCurveOpenFileDialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*"
        '
        'FolderBrowserDialog1
        '
        '
        'frmPOvr18
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1200, 800)
        Me.Controls.Add(Me.SplitContainer5)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmPOvr18"
        Me.ShowInTaskbar = False
        Me.Text = "Curve di capacità e stima di vulnerabilità"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.Panel2.PerformLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.importCurveGroupBox.ResumeLayout(False)
        Me.importCurveGroupBox.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabControl2.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.Panel2.PerformLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabControl1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.SplitContainerCurvaRidotta.Panel1.ResumeLayout(False)
        Me.SplitContainerCurvaRidotta.Panel1.PerformLayout()
        Me.SplitContainerCurvaRidotta.Panel2.ResumeLayout(False)
        Me.SplitContainerCurvaRidotta.Panel2.PerformLayout()
        CType(Me.SplitContainerCurvaRidotta, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerCurvaRidotta.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.StepCutNUpDw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
