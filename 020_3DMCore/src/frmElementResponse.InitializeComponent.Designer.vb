Partial Class frmElementResponse
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmElementResponse))
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.nextBtn = New System.Windows.Forms.Button()
        Me.prevBtn = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CAnalysisBar1 = New _3DMCore.cAnalysisBar()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.SlidingPanel1 = New _3DMCore.SlidingPanel()
        Me.TabControl2 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton22 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.dgvDiagramData = New System.Windows.Forms.DataGridView()
        Me.Ascissa = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Valore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblDebug = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblDiagramTitle = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer9 = New System.Windows.Forms.SplitContainer()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.CGraphSpring = New BaseLyr.cGraph2()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.cbxForceOrStress = New System.Windows.Forms.ToolStripComboBox()
        Me.cbxShearDirection = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripContainer2 = New System.Windows.Forms.ToolStripContainer()
        Me.CGraphCoulomb = New BaseLyr.cGraph2()
        Me.TabControl3 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.CGraphHinge2 = New BaseLyr.cGraph2()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.CGraphHinge3 = New BaseLyr.cGraph2()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.CGraphHingeSum = New BaseLyr.cGraph2()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.idPanelsLabel = New System.Windows.Forms.Label()
        Me.selectedPanelsLabel = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.saveVintHistory = New System.Windows.Forms.Button()
        Me.saveVinfHistory = New System.Windows.Forms.Button()
        Me.saveNinfHistory = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.Label142 = New System.Windows.Forms.Label()
        Me.Label141 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label143 = New System.Windows.Forms.Label()
        Me.Label140 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.ImageListCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel4 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel5 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel8 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel6 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel7 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel9 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel10 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.VisualizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomTuttoToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomTuttoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.AsteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.IDDegliElementiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LegendaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.MolleDiInterfacciaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NonVisualizzareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzazioneNormaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaComePuntiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MolleDiagonaliToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NessunValoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaSforzoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VisualizzaAllungamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatiDelDiagrammaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelezionaTuttiIPannelliToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SelezionaTutteLeAsteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeselezionaTuttoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.NessunoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiagrammaDelloSpostamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Direzione11assialeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Direzione22taglianteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Direzione33taglianteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotazioneFlessionalenelPianoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotazioneFlessionaledirezione2ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RotazioneFlessionaledirezione33ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Diagramma11sforzoNormaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.TaglioautoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Diagramma22taglioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Diagramma33taglioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.MomentoFlettenteautoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MomentoFlettentedirezione22ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MomentoFlettentedirezione33ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeformazioneDiagonaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SforzoDiagonaleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeformazioneInterfacceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SforzoInterfacceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuFrame = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AstaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DominioMNToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.EvidenziaDiagrammiToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EvidenziaMolleToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EvidenziaElementiToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuPanel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PannelloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.EvidenziaDiagrammiToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EvidenziaMolleToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.EvidenziaElementiToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton18 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton20 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton21 = New System.Windows.Forms.ToolStripButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrResults = New System.Windows.Forms.Timer(Me.components)
        Me.trmAuto = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog2 = New System.Windows.Forms.SaveFileDialog()
        Me.SaveFileDialog3 = New System.Windows.Forms.SaveFileDialog()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.dgvDiagramData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer9.Panel1.SuspendLayout()
        Me.SplitContainer9.Panel2.SuspendLayout()
        Me.SplitContainer9.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.ToolStripContainer2.ContentPanel.SuspendLayout()
        Me.ToolStripContainer2.SuspendLayout()
        Me.TabControl3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuFrame.SuspendLayout()
        Me.ContextMenuPanel.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(942, 493)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripButton5, Me.ToolStripButton3, Me.ToolStripButton1, Me.ToolStripButton4, Me.ToolStripSeparator4, Me.ToolStripLabel5})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 31)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(1361, 30)
        Me.ToolStrip2.TabIndex = 3
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"), System.Drawing.Image)
        Me.ToolStripLabel2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(118, 27)
        Me.ToolStripLabel2.Text = "Modalità mouse:"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripButton5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(82, 27)
        Me.ToolStripButton5.Text = "Elementi"
        Me.ToolStripButton5.ToolTipText = "Modalità Elementi:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Permette di selezionare elementi della parete" & Global.Microsoft.VisualBasic.ChrW(32) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Usare Shift o Control insieme al bottone si" &
    "nistro del mouse per selezionare più elementi contemporaneamente" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripButton3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(94, 27)
        Me.ToolStripButton3.Text = "Diagrammi"
        Me.ToolStripButton3.ToolTipText = "Modalità Diagrammi" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Usare il mouse per evidenziare i diagramm" &
    "i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Trascinare con il bottone premuto su un diagramma per modificar" &
    "e la scala di rappresentazione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripButton1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton1.Text = "Chiudi"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripButton4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(109, 27)
        Me.ToolStripButton4.Text = "Molle/Sezioni"
        Me.ToolStripButton4.ToolTipText = "Modalità Molle/Sezioni" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Utilizzare il mouse per evidenziare molle (NLin" &
    "ks) o le sezioni critiche delle aste"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Italic)
        Me.ToolStripLabel5.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ToolStripLabel5.Image = CType(resources.GetObject("ToolStripLabel5.Image"), System.Drawing.Image)
        Me.ToolStripLabel5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(103, 27)
        Me.ToolStripLabel5.Text = "ToolStripLabel5"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 91)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer1.Size = New System.Drawing.Size(1361, 571)
        Me.SplitContainer1.SplitterDistance = 942
        Me.SplitContainer1.TabIndex = 4
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SplitContainer2.Panel1.Controls.Add(Me.nextBtn)
        Me.SplitContainer2.Panel1.Controls.Add(Me.prevBtn)
        Me.SplitContainer2.Panel1.Controls.Add(Me.PictureBox3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CAnalysisBar1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label10)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label12)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label23)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label24)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label11)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label16)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox2)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ComboBox1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.Label9)
        Me.SplitContainer2.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(942, 571)
        Me.SplitContainer2.SplitterDistance = 74
        Me.SplitContainer2.TabIndex = 1
        '
        'nextBtn
        '
        Me.nextBtn.Location = New System.Drawing.Point(659, 6)
        Me.nextBtn.Name = "nextBtn"
        Me.nextBtn.Size = New System.Drawing.Size(31, 20)
        Me.nextBtn.TabIndex = 11
        Me.nextBtn.Text = ">>"
        Me.nextBtn.UseVisualStyleBackColor = True
        '
        'prevBtn
        '
        Me.prevBtn.Location = New System.Drawing.Point(622, 6)
        Me.prevBtn.Name = "prevBtn"
        Me.prevBtn.Size = New System.Drawing.Size(31, 20)
        Me.prevBtn.TabIndex = 10
        Me.prevBtn.Text = "<<"
        Me.prevBtn.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(599, 6)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(17, 21)
        Me.PictureBox3.TabIndex = 9
        Me.PictureBox3.TabStop = False
        '
        'CAnalysisBar1
        '
        Me.CAnalysisBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CAnalysisBar1.Location = New System.Drawing.Point(546, 32)
        Me.CAnalysisBar1.Name = "CAnalysisBar1"
        Me.CAnalysisBar1.Size = New System.Drawing.Size(314, 25)
        Me.CAnalysisBar1.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Maroon
        Me.Label10.Location = New System.Drawing.Point(882, 31)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 20)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "--"
        Me.Label10.Visible = False
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Gray
        Me.Label12.Location = New System.Drawing.Point(862, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(63, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Deriva Max"
        Me.Label12.Visible = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Gray
        Me.Label23.Location = New System.Drawing.Point(15, 12)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(41, 13)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "Analisi"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label24.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Gray
        Me.Label24.Location = New System.Drawing.Point(554, 12)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(33, 13)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Avvia"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Gray
        Me.Label11.Location = New System.Drawing.Point(503, 12)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(36, 13)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "Passo"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(509, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 20)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "--"
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.Color.Silver
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox2.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"Passo"})
        Me.ComboBox2.Location = New System.Drawing.Point(379, 32)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(114, 25)
        Me.ComboBox2.TabIndex = 6
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.Color.Silver
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(12, 32)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(361, 25)
        Me.ComboBox1.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.DimGray
        Me.Label9.Location = New System.Drawing.Point(16, 16)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(404, 23)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Attendere: La lettura dei risultati è ancora in corso..."
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.SlidingPanel1)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer5.Size = New System.Drawing.Size(415, 571)
        Me.SplitContainer5.SplitterDistance = 114
        Me.SplitContainer5.TabIndex = 5
        '
        'SlidingPanel1
        '
        Me.SlidingPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SlidingPanel1.Location = New System.Drawing.Point(0, 0)
        Me.SlidingPanel1.Name = "SlidingPanel1"
        Me.SlidingPanel1.Size = New System.Drawing.Size(114, 571)
        Me.SlidingPanel1.SmallTitle = False
        Me.SlidingPanel1.TabControl = Me.TabControl2
        Me.SlidingPanel1.TabControl0 = Me.TabControl1
        Me.SlidingPanel1.TabIndex = 1
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(297, 96)
        Me.TabControl2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl2.TabIndex = 3
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(289, 67)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "TabPage3"
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(289, 67)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(70, 30)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(297, 471)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.ToolStrip3)
        Me.TabPage1.Controls.Add(Me.dgvDiagramData)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.lblDebug)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.lblDiagramTitle)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(289, 433)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Diagramma"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton22, Me.ToolStripLabel7})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(283, 30)
        Me.ToolStrip3.TabIndex = 3
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripButton22
        '
        Me.ToolStripButton22.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton22.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripButton22.CheckOnClick = True
        Me.ToolStripButton22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton22.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStripButton22.Image = CType(resources.GetObject("ToolStripButton22.Image"), System.Drawing.Image)
        Me.ToolStripButton22.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton22.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton22.Name = "ToolStripButton22"
        Me.ToolStripButton22.Size = New System.Drawing.Size(26, 27)
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(69, 27)
        Me.ToolStripLabel7.Text = "Diagramma"
        '
        'dgvDiagramData
        '
        Me.dgvDiagramData.AllowUserToAddRows = False
        Me.dgvDiagramData.AllowUserToDeleteRows = False
        Me.dgvDiagramData.AllowUserToResizeColumns = False
        Me.dgvDiagramData.AllowUserToResizeRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvDiagramData.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvDiagramData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvDiagramData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDiagramData.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgvDiagramData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvDiagramData.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDiagramData.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvDiagramData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDiagramData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Ascissa, Me.Valore})
        Me.dgvDiagramData.GridColor = System.Drawing.SystemColors.Control
        Me.dgvDiagramData.Location = New System.Drawing.Point(10, 268)
        Me.dgvDiagramData.Name = "dgvDiagramData"
        Me.dgvDiagramData.RowHeadersVisible = False
        Me.dgvDiagramData.Size = New System.Drawing.Size(266, 148)
        Me.dgvDiagramData.TabIndex = 1
        '
        'Ascissa
        '
        Me.Ascissa.HeaderText = "Ascissa"
        Me.Ascissa.Name = "Ascissa"
        '
        'Valore
        '
        Me.Valore.HeaderText = "Valore"
        Me.Valore.Name = "Valore"
        '
        'Label15
        '
        Me.Label15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label15.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(20, 234)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(222, 20)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "--"
        '
        'Label14
        '
        Me.Label14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.Label14.Location = New System.Drawing.Point(20, 189)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(249, 20)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "--"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label22.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Gray
        Me.Label22.Location = New System.Drawing.Point(10, 170)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(266, 14)
        Me.Label22.TabIndex = 0
        Me.Label22.Text = "Ascissa corrente"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label13.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Gray
        Me.Label13.Location = New System.Drawing.Point(10, 215)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(266, 14)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Valore corrente"
        '
        'lblDebug
        '
        Me.lblDebug.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDebug.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDebug.Location = New System.Drawing.Point(20, 103)
        Me.lblDebug.Name = "lblDebug"
        Me.lblDebug.Size = New System.Drawing.Size(249, 20)
        Me.lblDebug.TabIndex = 0
        Me.lblDebug.Text = "--"
        '
        'Label6
        '
        Me.Label6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(20, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(249, 20)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "--"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Gray
        Me.Label5.Location = New System.Drawing.Point(10, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(266, 14)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Risultante"
        '
        'lblDiagramTitle
        '
        Me.lblDiagramTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiagramTitle.AutoSize = True
        Me.lblDiagramTitle.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiagramTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDiagramTitle.Location = New System.Drawing.Point(9, 33)
        Me.lblDiagramTitle.Name = "lblDiagramTitle"
        Me.lblDiagramTitle.Size = New System.Drawing.Size(100, 21)
        Me.lblDiagramTitle.TabIndex = 0
        Me.lblDiagramTitle.Text = "Diagramma"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.SplitContainer7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(289, 433)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Grafico"
        '
        'SplitContainer7
        '
        Me.SplitContainer7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer7.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer7.Name = "SplitContainer7"
        Me.SplitContainer7.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.SplitContainer8)
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.Label7)
        Me.SplitContainer7.Size = New System.Drawing.Size(283, 427)
        Me.SplitContainer7.SplitterDistance = 214
        Me.SplitContainer7.TabIndex = 1
        '
        'SplitContainer8
        '
        Me.SplitContainer8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer8.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.SplitContainer9)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.TabControl3)
        Me.SplitContainer8.Panel2Collapsed = True
        Me.SplitContainer8.Size = New System.Drawing.Size(283, 214)
        Me.SplitContainer8.SplitterDistance = 94
        Me.SplitContainer8.TabIndex = 1
        '
        'SplitContainer9
        '
        Me.SplitContainer9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer9.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer9.Name = "SplitContainer9"
        Me.SplitContainer9.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer9.Panel1
        '
        Me.SplitContainer9.Panel1.Controls.Add(Me.ToolStripContainer1)
        '
        'SplitContainer9.Panel2
        '
        Me.SplitContainer9.Panel2.Controls.Add(Me.ToolStripContainer2)
        Me.SplitContainer9.Size = New System.Drawing.Size(283, 214)
        Me.SplitContainer9.SplitterDistance = 108
        Me.SplitContainer9.TabIndex = 1
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.CGraphSpring)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(283, 81)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(283, 108)
        Me.ToolStripContainer1.TabIndex = 2
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip4)
        '
        'CGraphSpring
        '
        Me.CGraphSpring.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraphSpring.Location = New System.Drawing.Point(0, 0)
        Me.CGraphSpring.Name = "CGraphSpring"
        Me.CGraphSpring.Size = New System.Drawing.Size(283, 81)
        Me.CGraphSpring.TabIndex = 0
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cbxForceOrStress, Me.cbxShearDirection})
        Me.ToolStrip4.Location = New System.Drawing.Point(3, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(280, 27)
        Me.ToolStrip4.TabIndex = 0
        '
        'cbxForceOrStress
        '
        Me.cbxForceOrStress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxForceOrStress.Items.AddRange(New Object() {"Force/Displacement", "Stress/Displacement"})
        Me.cbxForceOrStress.Name = "cbxForceOrStress"
        Me.cbxForceOrStress.Size = New System.Drawing.Size(220, 27)
        '
        'cbxShearDirection
        '
        Me.cbxShearDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxShearDirection.Items.AddRange(New Object() {"vertical stress", "horizontal stress"})
        Me.cbxShearDirection.Name = "cbxShearDirection"
        Me.cbxShearDirection.Size = New System.Drawing.Size(121, 23)
        '
        'ToolStripContainer2
        '
        '
        'ToolStripContainer2.ContentPanel
        '
        Me.ToolStripContainer2.ContentPanel.Controls.Add(Me.CGraphCoulomb)
        Me.ToolStripContainer2.ContentPanel.Size = New System.Drawing.Size(283, 77)
        Me.ToolStripContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer2.Name = "ToolStripContainer2"
        Me.ToolStripContainer2.Size = New System.Drawing.Size(283, 102)
        Me.ToolStripContainer2.TabIndex = 1
        Me.ToolStripContainer2.Text = "ToolStripContainer2"
        '
        'CGraphCoulomb
        '
        Me.CGraphCoulomb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraphCoulomb.Location = New System.Drawing.Point(0, 0)
        Me.CGraphCoulomb.Name = "CGraphCoulomb"
        Me.CGraphCoulomb.Size = New System.Drawing.Size(283, 77)
        Me.CGraphCoulomb.TabIndex = 0
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage6)
        Me.TabControl3.Controls.Add(Me.TabPage8)
        Me.TabControl3.Controls.Add(Me.TabPage9)
        Me.TabControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl3.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl3.Location = New System.Drawing.Point(0, 0)
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl3.SelectedIndex = 0
        Me.TabControl3.Size = New System.Drawing.Size(96, 100)
        Me.TabControl3.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl3.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Controls.Add(Me.CGraphHinge2)
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(88, 71)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Asse 2-2"
        '
        'CGraphHinge2
        '
        Me.CGraphHinge2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraphHinge2.Location = New System.Drawing.Point(3, 3)
        Me.CGraphHinge2.Name = "CGraphHinge2"
        Me.CGraphHinge2.Size = New System.Drawing.Size(82, 65)
        Me.CGraphHinge2.TabIndex = 0
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.White
        Me.TabPage8.Controls.Add(Me.CGraphHinge3)
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(88, 71)
        Me.TabPage8.TabIndex = 1
        Me.TabPage8.Text = "Asse 3-3"
        '
        'CGraphHinge3
        '
        Me.CGraphHinge3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraphHinge3.Location = New System.Drawing.Point(3, 3)
        Me.CGraphHinge3.Name = "CGraphHinge3"
        Me.CGraphHinge3.Size = New System.Drawing.Size(82, 65)
        Me.CGraphHinge3.TabIndex = 0
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.White
        Me.TabPage9.Controls.Add(Me.CGraphHingeSum)
        Me.TabPage9.Location = New System.Drawing.Point(4, 25)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(88, 71)
        Me.TabPage9.TabIndex = 2
        Me.TabPage9.Text = "Risultante"
        '
        'CGraphHingeSum
        '
        Me.CGraphHingeSum.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraphHingeSum.Location = New System.Drawing.Point(3, 3)
        Me.CGraphHingeSum.Name = "CGraphHingeSum"
        Me.CGraphHingeSum.Size = New System.Drawing.Size(82, 65)
        Me.CGraphHingeSum.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Gray
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(283, 209)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Informazioni non disponibili"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.Controls.Add(Me.SplitContainer3)
        Me.TabPage7.Location = New System.Drawing.Point(4, 34)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(289, 433)
        Me.TabPage7.TabIndex = 4
        Me.TabPage7.Text = "Pannello"
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.idPanelsLabel)
        Me.SplitContainer3.Panel1.Controls.Add(Me.selectedPanelsLabel)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label25)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label4)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer3.Panel1.Controls.Add(Me.saveVintHistory)
        Me.SplitContainer3.Panel1.Controls.Add(Me.saveVinfHistory)
        Me.SplitContainer3.Panel1.Controls.Add(Me.saveNinfHistory)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label17)
        Me.SplitContainer3.Panel1.Controls.Add(Me.UnitsControl10)
        Me.SplitContainer3.Panel1.Controls.Add(Me.UnitsControl9)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label20)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label19)
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label18)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.Label21)
        Me.SplitContainer3.Panel2Collapsed = True
        Me.SplitContainer3.Size = New System.Drawing.Size(283, 427)
        Me.SplitContainer3.SplitterDistance = 196
        Me.SplitContainer3.TabIndex = 5
        '
        'idPanelsLabel
        '
        Me.idPanelsLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.idPanelsLabel.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.idPanelsLabel.Location = New System.Drawing.Point(132, 20)
        Me.idPanelsLabel.Name = "idPanelsLabel"
        Me.idPanelsLabel.Size = New System.Drawing.Size(146, 71)
        Me.idPanelsLabel.TabIndex = 12
        Me.idPanelsLabel.Text = "Id Pannelli selezionati"
        '
        'selectedPanelsLabel
        '
        Me.selectedPanelsLabel.AutoSize = True
        Me.selectedPanelsLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.selectedPanelsLabel.Location = New System.Drawing.Point(6, 20)
        Me.selectedPanelsLabel.Name = "selectedPanelsLabel"
        Me.selectedPanelsLabel.Size = New System.Drawing.Size(120, 13)
        Me.selectedPanelsLabel.TabIndex = 11
        Me.selectedPanelsLabel.Text = "Pannelli selezionati:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(93, 321)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(112, 12)
        Me.Label25.TabIndex = 10
        Me.Label25.Text = "(V intermedio tra 2 pannelli)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(93, 292)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 12)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "(V alla base dei pannelli selezionati)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 6.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(93, 263)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 12)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "(N alla base dei pannelli selezionati)"
        '
        'saveVintHistory
        '
        Me.saveVintHistory.Location = New System.Drawing.Point(12, 315)
        Me.saveVintHistory.Name = "saveVintHistory"
        Me.saveVintHistory.Size = New System.Drawing.Size(75, 23)
        Me.saveVintHistory.TabIndex = 7
        Me.saveVintHistory.Text = "Salva Vint"
        Me.ToolTip1.SetToolTip(Me.saveVintHistory, "Esporta il Taglio tra due pannelli contigui")
        Me.saveVintHistory.UseVisualStyleBackColor = True
        Me.saveVintHistory.Visible = False
        '
        'saveVinfHistory
        '
        Me.saveVinfHistory.Location = New System.Drawing.Point(12, 286)
        Me.saveVinfHistory.Name = "saveVinfHistory"
        Me.saveVinfHistory.Size = New System.Drawing.Size(75, 23)
        Me.saveVinfHistory.TabIndex = 6
        Me.saveVinfHistory.Text = "Salva Vinf"
        Me.ToolTip1.SetToolTip(Me.saveVinfHistory, "Esporta il Taglio alla base del pannello")
        Me.saveVinfHistory.UseVisualStyleBackColor = True
        Me.saveVinfHistory.Visible = False
        '
        'saveNinfHistory
        '
        Me.saveNinfHistory.Location = New System.Drawing.Point(12, 257)
        Me.saveNinfHistory.Name = "saveNinfHistory"
        Me.saveNinfHistory.Size = New System.Drawing.Size(75, 23)
        Me.saveNinfHistory.TabIndex = 5
        Me.saveNinfHistory.Text = "Salva Ninf"
        Me.ToolTip1.SetToolTip(Me.saveNinfHistory, "Esporta lo Sforzo Normale alla base del pannello")
        Me.saveNinfHistory.UseVisualStyleBackColor = True
        Me.saveNinfHistory.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(6, 96)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(124, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Interfaccia superiore"
        '
        'UnitsControl10
        '
        Me.UnitsControl10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl10.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl10.Location = New System.Drawing.Point(97, 201)
        Me.UnitsControl10.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl10.Name = "UnitsControl10"
        Me.UnitsControl10.Size = New System.Drawing.Size(170, 45)
        Me.UnitsControl10.TabIndex = 4
        '
        'UnitsControl9
        '
        Me.UnitsControl9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl9.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl9.Location = New System.Drawing.Point(97, 115)
        Me.UnitsControl9.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl9.Name = "UnitsControl9"
        Me.UnitsControl9.Size = New System.Drawing.Size(170, 45)
        Me.UnitsControl9.TabIndex = 2
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 219)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(85, 13)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Sforzo normale"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(9, 133)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(85, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Sforzo normale"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(6, 182)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(118, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Interfaccia inferiore"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label21.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Gray
        Me.Label21.Location = New System.Drawing.Point(0, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(150, 46)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Informazioni non disponibili per l'elemento selezionato"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.SplitContainer6)
        Me.TabPage5.Location = New System.Drawing.Point(4, 34)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(289, 433)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "Sezione"
        '
        'SplitContainer6
        '
        Me.SplitContainer6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer6.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer6.Name = "SplitContainer6"
        Me.SplitContainer6.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.PictureBox2)
        Me.SplitContainer6.Panel1.Controls.Add(Me.Panel1)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer6.Size = New System.Drawing.Size(283, 427)
        Me.SplitContainer6.SplitterDistance = 320
        Me.SplitContainer6.TabIndex = 2
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Location = New System.Drawing.Point(0, 243)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(283, 77)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.RichTextBox1)
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.Label142)
        Me.Panel1.Controls.Add(Me.Label141)
        Me.Panel1.Controls.Add(Me.TextBox2)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.TextBox13)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.TextBox16)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label143)
        Me.Panel1.Controls.Add(Me.Label140)
        Me.Panel1.Controls.Add(Me.TextBox14)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(283, 243)
        Me.Panel1.TabIndex = 1
        '
        'RichTextBox1
        '
        Me.RichTextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.Location = New System.Drawing.Point(88, 171)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.Size = New System.Drawing.Size(180, 66)
        Me.RichTextBox1.TabIndex = 24
        Me.RichTextBox1.Text = "aaaa" & Global.Microsoft.VisualBasic.ChrW(10) & "bbbb" & Global.Microsoft.VisualBasic.ChrW(10) & "cccc"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton9})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(283, 30)
        Me.ToolStrip1.TabIndex = 23
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(131, 27)
        Me.ToolStripButton9.Text = "Visualizza dominio"
        '
        'Label142
        '
        Me.Label142.AutoSize = True
        Me.Label142.Location = New System.Drawing.Point(9, 177)
        Me.Label142.Name = "Label142"
        Me.Label142.Size = New System.Drawing.Size(54, 13)
        Me.Label142.TabIndex = 16
        Me.Label142.Text = "Armatura"
        '
        'Label141
        '
        Me.Label141.AutoSize = True
        Me.Label141.Location = New System.Drawing.Point(9, 118)
        Me.Label141.Name = "Label141"
        Me.Label141.Size = New System.Drawing.Size(65, 13)
        Me.Label141.TabIndex = 17
        Me.Label141.Text = "Dimensioni"
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(88, 63)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(180, 15)
        Me.TextBox2.TabIndex = 19
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(88, 39)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(180, 18)
        Me.TextBox1.TabIndex = 19
        '
        'TextBox13
        '
        Me.TextBox13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox13.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox13.Location = New System.Drawing.Point(88, 89)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        Me.TextBox13.Size = New System.Drawing.Size(180, 15)
        Me.TextBox13.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label8.Location = New System.Drawing.Point(9, 65)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Ascissa"
        '
        'TextBox16
        '
        Me.TextBox16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox16.Location = New System.Drawing.Point(88, 143)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        Me.TextBox16.Size = New System.Drawing.Size(180, 15)
        Me.TextBox16.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Nome"
        '
        'Label143
        '
        Me.Label143.AutoSize = True
        Me.Label143.Location = New System.Drawing.Point(9, 146)
        Me.Label143.Name = "Label143"
        Me.Label143.Size = New System.Drawing.Size(52, 13)
        Me.Label143.TabIndex = 14
        Me.Label143.Text = "Materiali"
        '
        'Label140
        '
        Me.Label140.AutoSize = True
        Me.Label140.Location = New System.Drawing.Point(9, 92)
        Me.Label140.Name = "Label140"
        Me.Label140.Size = New System.Drawing.Size(39, 13)
        Me.Label140.TabIndex = 15
        Me.Label140.Text = "Forma"
        '
        'TextBox14
        '
        Me.TextBox14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox14.Location = New System.Drawing.Point(88, 115)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        Me.TextBox14.Size = New System.Drawing.Size(180, 15)
        Me.TextBox14.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Gray
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(283, 103)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Informazioni non disponibili per l'elemento selezionato"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.TabControl2)
        Me.SplitContainer4.Size = New System.Drawing.Size(297, 571)
        Me.SplitContainer4.SplitterDistance = 471
        Me.SplitContainer4.TabIndex = 4
        '
        'ImageListCheck
        '
        Me.ImageListCheck.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageListCheck.ImageSize = New System.Drawing.Size(22, 23)
        Me.ImageListCheck.TransparentColor = System.Drawing.Color.Magenta
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2, Me.ToolStripStatusLabel3, Me.ToolStripStatusLabel4, Me.ToolStripStatusLabel5, Me.ToolStripStatusLabel8, Me.ToolStripStatusLabel6, Me.ToolStripStatusLabel7, Me.ToolStripStatusLabel9, Me.ToolStripStatusLabel10, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 662)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1361, 28)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Image = CType(resources.GetObject("ToolStripStatusLabel1.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(62, 23)
        Me.ToolStripStatusLabel1.Text = "Molla:"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(34, 23)
        Me.ToolStripStatusLabel2.Text = "u = 0"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(31, 23)
        Me.ToolStripStatusLabel3.Text = "f = 0"
        '
        'ToolStripStatusLabel4
        '
        Me.ToolStripStatusLabel4.Name = "ToolStripStatusLabel4"
        Me.ToolStripStatusLabel4.Size = New System.Drawing.Size(33, 23)
        Me.ToolStripStatusLabel4.Text = "stato"
        '
        'ToolStripStatusLabel5
        '
        Me.ToolStripStatusLabel5.Image = CType(resources.GetObject("ToolStripStatusLabel5.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripStatusLabel5.Name = "ToolStripStatusLabel5"
        Me.ToolStripStatusLabel5.Size = New System.Drawing.Size(94, 23)
        Me.ToolStripStatusLabel5.Text = "Diagramma:"
        '
        'ToolStripStatusLabel8
        '
        Me.ToolStripStatusLabel8.Name = "ToolStripStatusLabel8"
        Me.ToolStripStatusLabel8.Size = New System.Drawing.Size(17, 23)
        Me.ToolStripStatusLabel8.Text = "--"
        '
        'ToolStripStatusLabel6
        '
        Me.ToolStripStatusLabel6.Name = "ToolStripStatusLabel6"
        Me.ToolStripStatusLabel6.Size = New System.Drawing.Size(33, 23)
        Me.ToolStripStatusLabel6.Text = "x = 0"
        '
        'ToolStripStatusLabel7
        '
        Me.ToolStripStatusLabel7.Name = "ToolStripStatusLabel7"
        Me.ToolStripStatusLabel7.Size = New System.Drawing.Size(33, 23)
        Me.ToolStripStatusLabel7.Text = "y = 0"
        '
        'ToolStripStatusLabel9
        '
        Me.ToolStripStatusLabel9.Name = "ToolStripStatusLabel9"
        Me.ToolStripStatusLabel9.Size = New System.Drawing.Size(50, 23)
        Me.ToolStripStatusLabel9.Text = "max = 0"
        '
        'ToolStripStatusLabel10
        '
        Me.ToolStripStatusLabel10.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabel10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripStatusLabel10.Image = CType(resources.GetObject("ToolStripStatusLabel10.Image"), System.Drawing.Image)
        Me.ToolStripStatusLabel10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripStatusLabel10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripStatusLabel10.Name = "ToolStripStatusLabel10"
        Me.ToolStripStatusLabel10.Size = New System.Drawing.Size(192, 23)
        Me.ToolStripStatusLabel10.Text = "Lettura della risposta in corso..."
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 22)
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VisualizzaToolStripMenuItem, Me.ToolStripMenuItem5, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1361, 31)
        Me.MenuStrip1.TabIndex = 6
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'VisualizzaToolStripMenuItem
        '
        Me.VisualizzaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomTuttoToolStripMenuItem1, Me.ZoomTuttoToolStripMenuItem, Me.ToolStripSeparator10, Me.AsteToolStripMenuItem, Me.ToolStripSeparator14, Me.IDDegliElementiToolStripMenuItem, Me.LegendaToolStripMenuItem, Me.ToolStripSeparator12, Me.MolleDiInterfacciaToolStripMenuItem, Me.MolleDiagonaliToolStripMenuItem, Me.DatiDelDiagrammaToolStripMenuItem})
        Me.VisualizzaToolStripMenuItem.Name = "VisualizzaToolStripMenuItem"
        Me.VisualizzaToolStripMenuItem.Size = New System.Drawing.Size(69, 27)
        Me.VisualizzaToolStripMenuItem.Text = "Visualizza"
        '
        'ZoomTuttoToolStripMenuItem1
        '
        Me.ZoomTuttoToolStripMenuItem1.Image = CType(resources.GetObject("ZoomTuttoToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ZoomTuttoToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomTuttoToolStripMenuItem1.Name = "ZoomTuttoToolStripMenuItem1"
        Me.ZoomTuttoToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.ZoomTuttoToolStripMenuItem1.Size = New System.Drawing.Size(214, 30)
        Me.ZoomTuttoToolStripMenuItem1.Text = "Zoom tutto"
        '
        'ZoomTuttoToolStripMenuItem
        '
        Me.ZoomTuttoToolStripMenuItem.Image = CType(resources.GetObject("ZoomTuttoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ZoomTuttoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ZoomTuttoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ZoomTuttoToolStripMenuItem.Name = "ZoomTuttoToolStripMenuItem"
        Me.ZoomTuttoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.ZoomTuttoToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.ZoomTuttoToolStripMenuItem.Text = "Zoom selezione"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(211, 6)
        '
        'AsteToolStripMenuItem
        '
        Me.AsteToolStripMenuItem.Image = CType(resources.GetObject("AsteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AsteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AsteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AsteToolStripMenuItem.Name = "AsteToolStripMenuItem"
        Me.AsteToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.AsteToolStripMenuItem.Text = "Aste"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(211, 6)
        '
        'IDDegliElementiToolStripMenuItem
        '
        Me.IDDegliElementiToolStripMenuItem.Image = CType(resources.GetObject("IDDegliElementiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.IDDegliElementiToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.IDDegliElementiToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.IDDegliElementiToolStripMenuItem.Name = "IDDegliElementiToolStripMenuItem"
        Me.IDDegliElementiToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.IDDegliElementiToolStripMenuItem.Text = "ID degli elementi"
        '
        'LegendaToolStripMenuItem
        '
        Me.LegendaToolStripMenuItem.Image = CType(resources.GetObject("LegendaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LegendaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.LegendaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.LegendaToolStripMenuItem.Name = "LegendaToolStripMenuItem"
        Me.LegendaToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.LegendaToolStripMenuItem.Text = "Legenda"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(211, 6)
        '
        'MolleDiInterfacciaToolStripMenuItem
        '
        Me.MolleDiInterfacciaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NonVisualizzareToolStripMenuItem, Me.VisualizzazioneNormaleToolStripMenuItem, Me.VisualizzaComePuntiToolStripMenuItem})
        Me.MolleDiInterfacciaToolStripMenuItem.Image = CType(resources.GetObject("MolleDiInterfacciaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MolleDiInterfacciaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MolleDiInterfacciaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MolleDiInterfacciaToolStripMenuItem.Name = "MolleDiInterfacciaToolStripMenuItem"
        Me.MolleDiInterfacciaToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.MolleDiInterfacciaToolStripMenuItem.Text = "Molle di interfaccia"
        '
        'NonVisualizzareToolStripMenuItem
        '
        Me.NonVisualizzareToolStripMenuItem.Image = CType(resources.GetObject("NonVisualizzareToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NonVisualizzareToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NonVisualizzareToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NonVisualizzareToolStripMenuItem.Name = "NonVisualizzareToolStripMenuItem"
        Me.NonVisualizzareToolStripMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.NonVisualizzareToolStripMenuItem.Text = "Non visualizzare"
        '
        'VisualizzazioneNormaleToolStripMenuItem
        '
        Me.VisualizzazioneNormaleToolStripMenuItem.Image = CType(resources.GetObject("VisualizzazioneNormaleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VisualizzazioneNormaleToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzazioneNormaleToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VisualizzazioneNormaleToolStripMenuItem.Name = "VisualizzazioneNormaleToolStripMenuItem"
        Me.VisualizzazioneNormaleToolStripMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.VisualizzazioneNormaleToolStripMenuItem.Text = "Visualizzazione normale"
        '
        'VisualizzaComePuntiToolStripMenuItem
        '
        Me.VisualizzaComePuntiToolStripMenuItem.Image = CType(resources.GetObject("VisualizzaComePuntiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VisualizzaComePuntiToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaComePuntiToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.VisualizzaComePuntiToolStripMenuItem.Name = "VisualizzaComePuntiToolStripMenuItem"
        Me.VisualizzaComePuntiToolStripMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.VisualizzaComePuntiToolStripMenuItem.Text = "Visualizza come frecce"
        '
        'MolleDiagonaliToolStripMenuItem
        '
        Me.MolleDiagonaliToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NessunValoreToolStripMenuItem, Me.VisualizzaSforzoToolStripMenuItem, Me.VisualizzaAllungamentoToolStripMenuItem})
        Me.MolleDiagonaliToolStripMenuItem.Image = CType(resources.GetObject("MolleDiagonaliToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MolleDiagonaliToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MolleDiagonaliToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MolleDiagonaliToolStripMenuItem.Name = "MolleDiagonaliToolStripMenuItem"
        Me.MolleDiagonaliToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.MolleDiagonaliToolStripMenuItem.Text = "Molle diagonali"
        '
        'NessunValoreToolStripMenuItem
        '
        Me.NessunValoreToolStripMenuItem.Image = CType(resources.GetObject("NessunValoreToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NessunValoreToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NessunValoreToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NessunValoreToolStripMenuItem.Name = "NessunValoreToolStripMenuItem"
        Me.NessunValoreToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.NessunValoreToolStripMenuItem.Text = "Nessuna indicazione"
        '
        'VisualizzaSforzoToolStripMenuItem
        '
        Me.VisualizzaSforzoToolStripMenuItem.Image = CType(resources.GetObject("VisualizzaSforzoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VisualizzaSforzoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaSforzoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.VisualizzaSforzoToolStripMenuItem.Name = "VisualizzaSforzoToolStripMenuItem"
        Me.VisualizzaSforzoToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.VisualizzaSforzoToolStripMenuItem.Text = "Indica sforzo"
        '
        'VisualizzaAllungamentoToolStripMenuItem
        '
        Me.VisualizzaAllungamentoToolStripMenuItem.Image = CType(resources.GetObject("VisualizzaAllungamentoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VisualizzaAllungamentoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.VisualizzaAllungamentoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.VisualizzaAllungamentoToolStripMenuItem.Name = "VisualizzaAllungamentoToolStripMenuItem"
        Me.VisualizzaAllungamentoToolStripMenuItem.Size = New System.Drawing.Size(189, 30)
        Me.VisualizzaAllungamentoToolStripMenuItem.Text = "Indica allungamento"
        '
        'DatiDelDiagrammaToolStripMenuItem
        '
        Me.DatiDelDiagrammaToolStripMenuItem.Name = "DatiDelDiagrammaToolStripMenuItem"
        Me.DatiDelDiagrammaToolStripMenuItem.Size = New System.Drawing.Size(214, 30)
        Me.DatiDelDiagrammaToolStripMenuItem.Text = "Dati del diagramma"
        Me.DatiDelDiagrammaToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SelezionaTuttiIPannelliToolStripMenuItem, Me.SelezionaTutteLeAsteToolStripMenuItem, Me.ToolStripSeparator11, Me.DeselezionaTuttoToolStripMenuItem})
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripMenuItem5.Text = "Selezione"
        '
        'SelezionaTuttiIPannelliToolStripMenuItem
        '
        Me.SelezionaTuttiIPannelliToolStripMenuItem.Image = CType(resources.GetObject("SelezionaTuttiIPannelliToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SelezionaTuttiIPannelliToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SelezionaTuttiIPannelliToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SelezionaTuttiIPannelliToolStripMenuItem.Name = "SelezionaTuttiIPannelliToolStripMenuItem"
        Me.SelezionaTuttiIPannelliToolStripMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.SelezionaTuttiIPannelliToolStripMenuItem.Text = "Seleziona tutti i pannelli"
        '
        'SelezionaTutteLeAsteToolStripMenuItem
        '
        Me.SelezionaTutteLeAsteToolStripMenuItem.Image = CType(resources.GetObject("SelezionaTutteLeAsteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SelezionaTutteLeAsteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SelezionaTutteLeAsteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SelezionaTutteLeAsteToolStripMenuItem.Name = "SelezionaTutteLeAsteToolStripMenuItem"
        Me.SelezionaTutteLeAsteToolStripMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.SelezionaTutteLeAsteToolStripMenuItem.Text = "Seleziona tutte le aste"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(202, 6)
        '
        'DeselezionaTuttoToolStripMenuItem
        '
        Me.DeselezionaTuttoToolStripMenuItem.Image = CType(resources.GetObject("DeselezionaTuttoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeselezionaTuttoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeselezionaTuttoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeselezionaTuttoToolStripMenuItem.Name = "DeselezionaTuttoToolStripMenuItem"
        Me.DeselezionaTuttoToolStripMenuItem.Size = New System.Drawing.Size(205, 30)
        Me.DeselezionaTuttoToolStripMenuItem.Text = "Deseleziona tutto"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NessunoToolStripMenuItem, Me.DiagrammaDelloSpostamentoToolStripMenuItem, Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem, Me.DeformazioneDiagonaleToolStripMenuItem, Me.SforzoDiagonaleToolStripMenuItem, Me.DeformazioneInterfacceToolStripMenuItem, Me.SforzoInterfacceToolStripMenuItem})
        Me.ToolStripMenuItem1.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ToolStripMenuItem1.Image = CType(resources.GetObject("ToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(181, 27)
        Me.ToolStripMenuItem1.Text = "Diagramma corrente"
        '
        'NessunoToolStripMenuItem
        '
        Me.NessunoToolStripMenuItem.Image = CType(resources.GetObject("NessunoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NessunoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NessunoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.NessunoToolStripMenuItem.Name = "NessunoToolStripMenuItem"
        Me.NessunoToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.None
        Me.NessunoToolStripMenuItem.Size = New System.Drawing.Size(311, 30)
        Me.NessunoToolStripMenuItem.Text = "Nessuno"
        '
        'DiagrammaDelloSpostamentoToolStripMenuItem
        '
        Me.DiagrammaDelloSpostamentoToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Direzione11assialeToolStripMenuItem, Me.ToolStripSeparator9, Me.SpostamentoTrasversalenelPianoToolStripMenuItem, Me.Direzione22taglianteToolStripMenuItem, Me.Direzione33taglianteToolStripMenuItem, Me.ToolStripSeparator8, Me.RotazioneFlessionalenelPianoToolStripMenuItem, Me.RotazioneFlessionaledirezione2ToolStripMenuItem, Me.RotazioneFlessionaledirezione33ToolStripMenuItem})
        Me.DiagrammaDelloSpostamentoToolStripMenuItem.Image = CType(resources.GetObject("DiagrammaDelloSpostamentoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DiagrammaDelloSpostamentoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DiagrammaDelloSpostamentoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.DiagrammaDelloSpostamentoToolStripMenuItem.Name = "DiagrammaDelloSpostamentoToolStripMenuItem"
        Me.DiagrammaDelloSpostamentoToolStripMenuItem.Size = New System.Drawing.Size(311, 30)
        Me.DiagrammaDelloSpostamentoToolStripMenuItem.Text = "Spostamenti/rotazioni"
        '
        'Direzione11assialeToolStripMenuItem
        '
        Me.Direzione11assialeToolStripMenuItem.Image = CType(resources.GetObject("Direzione11assialeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Direzione11assialeToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Direzione11assialeToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Direzione11assialeToolStripMenuItem.Name = "Direzione11assialeToolStripMenuItem"
        Me.Direzione11assialeToolStripMenuItem.Size = New System.Drawing.Size(372, 30)
        Me.Direzione11assialeToolStripMenuItem.Text = "Spostamento assiale (direzione 1-1)"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(369, 6)
        '
        'SpostamentoTrasversalenelPianoToolStripMenuItem
        '
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem.Image = CType(resources.GetObject("SpostamentoTrasversalenelPianoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem.Name = "SpostamentoTrasversalenelPianoToolStripMenuItem"
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem.Size = New System.Drawing.Size(372, 30)
        Me.SpostamentoTrasversalenelPianoToolStripMenuItem.Text = "Spostamento trasversale (nel piano)"
        '
        'Direzione22taglianteToolStripMenuItem
        '
        Me.Direzione22taglianteToolStripMenuItem.Image = CType(resources.GetObject("Direzione22taglianteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Direzione22taglianteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Direzione22taglianteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Direzione22taglianteToolStripMenuItem.Name = "Direzione22taglianteToolStripMenuItem"
        Me.Direzione22taglianteToolStripMenuItem.Size = New System.Drawing.Size(372, 30)
        Me.Direzione22taglianteToolStripMenuItem.Text = "Spostamento trasversale (direzione 2-2)"
        '
        'Direzione33taglianteToolStripMenuItem
        '
        Me.Direzione33taglianteToolStripMenuItem.Image = CType(resources.GetObject("Direzione33taglianteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Direzione33taglianteToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Direzione33taglianteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Direzione33taglianteToolStripMenuItem.Name = "Direzione33taglianteToolStripMenuItem"
        Me.Direzione33taglianteToolStripMenuItem.Size = New System.Drawing.Size(372, 30)
        Me.Direzione33taglianteToolStripMenuItem.Text = "Spostamento trasversale (direzione 3-3)"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(369, 6)
        '
        'RotazioneFlessionalenelPianoToolStripMenuItem
        '
        Me.RotazioneFlessionalenelPianoToolStripMenuItem.Image = CType(resources.GetObject("RotazioneFlessionalenelPianoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RotazioneFlessionalenelPianoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RotazioneFlessionalenelPianoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.RotazioneFlessionalenelPianoToolStripMenuItem.Name = "RotazioneFlessionalenelPianoToolStripMenuItem"
        Me.RotazioneFlessionalenelPianoToolStripMenuItem.Size = New System.Drawing.Size(372, 30)
        Me.RotazioneFlessionalenelPianoToolStripMenuItem.Text = "Rotazione flessionale (nel piano)"
        '
        'RotazioneFlessionaledirezione2ToolStripMenuItem
        '
        Me.RotazioneFlessionaledirezione2ToolStripMenuItem.Image = CType(resources.GetObject("RotazioneFlessionaledirezione2ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RotazioneFlessionaledirezione2ToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RotazioneFlessionaledirezione2ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.RotazioneFlessionaledirezione2ToolStripMenuItem.Name = "RotazioneFlessionaledirezione2ToolStripMenuItem"
        Me.RotazioneFlessionaledirezione2ToolStripMenuItem.Size = New System.Drawing.Size(372, 30)
        Me.RotazioneFlessionaledirezione2ToolStripMenuItem.Text = "Rotazione flessionale (direzione 2-2)"
        '
        'RotazioneFlessionaledirezione33ToolStripMenuItem
        '
        Me.RotazioneFlessionaledirezione33ToolStripMenuItem.Image = CType(resources.GetObject("RotazioneFlessionaledirezione33ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RotazioneFlessionaledirezione33ToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RotazioneFlessionaledirezione33ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.RotazioneFlessionaledirezione33ToolStripMenuItem.Name = "RotazioneFlessionaledirezione33ToolStripMenuItem"
        Me.RotazioneFlessionaledirezione33ToolStripMenuItem.Size = New System.Drawing.Size(372, 30)
        Me.RotazioneFlessionaledirezione33ToolStripMenuItem.Text = "Rotazione flessionale (direzione 3-3)"
        '
        'DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem
        '
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Diagramma11sforzoNormaleToolStripMenuItem, Me.ToolStripSeparator6, Me.TaglioautoToolStripMenuItem, Me.Diagramma22taglioToolStripMenuItem, Me.Diagramma33taglioToolStripMenuItem, Me.ToolStripSeparator7, Me.MomentoFlettenteautoToolStripMenuItem, Me.MomentoFlettentedirezione22ToolStripMenuItem, Me.MomentoFlettentedirezione33ToolStripMenuItem})
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Image = CType(resources.GetObject("DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Name = "DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem"
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Size = New System.Drawing.Size(311, 30)
        Me.DiagrammaDelleCaratteroisticheDellaSollecitazioneToolStripMenuItem.Text = "Caratteristiche della sollecitazione"
        '
        'Diagramma11sforzoNormaleToolStripMenuItem
        '
        Me.Diagramma11sforzoNormaleToolStripMenuItem.Image = CType(resources.GetObject("Diagramma11sforzoNormaleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Diagramma11sforzoNormaleToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Diagramma11sforzoNormaleToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Diagramma11sforzoNormaleToolStripMenuItem.Name = "Diagramma11sforzoNormaleToolStripMenuItem"
        Me.Diagramma11sforzoNormaleToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.Diagramma11sforzoNormaleToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.Diagramma11sforzoNormaleToolStripMenuItem.Text = "Sforzo normale (direzione 1-1)"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(338, 6)
        '
        'TaglioautoToolStripMenuItem
        '
        Me.TaglioautoToolStripMenuItem.Image = CType(resources.GetObject("TaglioautoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TaglioautoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TaglioautoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.TaglioautoToolStripMenuItem.Name = "TaglioautoToolStripMenuItem"
        Me.TaglioautoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.TaglioautoToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.TaglioautoToolStripMenuItem.Text = "Taglio (nel piano)"
        '
        'Diagramma22taglioToolStripMenuItem
        '
        Me.Diagramma22taglioToolStripMenuItem.Image = CType(resources.GetObject("Diagramma22taglioToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Diagramma22taglioToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Diagramma22taglioToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Diagramma22taglioToolStripMenuItem.Name = "Diagramma22taglioToolStripMenuItem"
        Me.Diagramma22taglioToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.Diagramma22taglioToolStripMenuItem.Text = "Taglio (direzione 2-2)"
        '
        'Diagramma33taglioToolStripMenuItem
        '
        Me.Diagramma33taglioToolStripMenuItem.Image = CType(resources.GetObject("Diagramma33taglioToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Diagramma33taglioToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Diagramma33taglioToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.Diagramma33taglioToolStripMenuItem.Name = "Diagramma33taglioToolStripMenuItem"
        Me.Diagramma33taglioToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.Diagramma33taglioToolStripMenuItem.Text = "Taglio (direzione 3-3)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(338, 6)
        '
        'MomentoFlettenteautoToolStripMenuItem
        '
        Me.MomentoFlettenteautoToolStripMenuItem.Image = CType(resources.GetObject("MomentoFlettenteautoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MomentoFlettenteautoToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MomentoFlettenteautoToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MomentoFlettenteautoToolStripMenuItem.Name = "MomentoFlettenteautoToolStripMenuItem"
        Me.MomentoFlettenteautoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.MomentoFlettenteautoToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.MomentoFlettenteautoToolStripMenuItem.Text = "Momento flettente (nel piano)"
        '
        'MomentoFlettentedirezione22ToolStripMenuItem
        '
        Me.MomentoFlettentedirezione22ToolStripMenuItem.Image = CType(resources.GetObject("MomentoFlettentedirezione22ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MomentoFlettentedirezione22ToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MomentoFlettentedirezione22ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MomentoFlettentedirezione22ToolStripMenuItem.Name = "MomentoFlettentedirezione22ToolStripMenuItem"
        Me.MomentoFlettentedirezione22ToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.MomentoFlettentedirezione22ToolStripMenuItem.Text = "Momento flettente (direzione 2-2)"
        '
        'MomentoFlettentedirezione33ToolStripMenuItem
        '
        Me.MomentoFlettentedirezione33ToolStripMenuItem.Image = CType(resources.GetObject("MomentoFlettentedirezione33ToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MomentoFlettentedirezione33ToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MomentoFlettentedirezione33ToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.MomentoFlettentedirezione33ToolStripMenuItem.Name = "MomentoFlettentedirezione33ToolStripMenuItem"
        Me.MomentoFlettentedirezione33ToolStripMenuItem.Size = New System.Drawing.Size(341, 30)
        Me.MomentoFlettentedirezione33ToolStripMenuItem.Text = "Momento flettente (direzione 3-3)"
        '
        'DeformazioneDiagonaleToolStripMenuItem
        '
        Me.DeformazioneDiagonaleToolStripMenuItem.Image = CType(resources.GetObject("DeformazioneDiagonaleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeformazioneDiagonaleToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeformazioneDiagonaleToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.DeformazioneDiagonaleToolStripMenuItem.Name = "DeformazioneDiagonaleToolStripMenuItem"
        Me.DeformazioneDiagonaleToolStripMenuItem.Size = New System.Drawing.Size(311, 30)
        Me.DeformazioneDiagonaleToolStripMenuItem.Text = "Deformazione diagonale"
        '
        'SforzoDiagonaleToolStripMenuItem
        '
        Me.SforzoDiagonaleToolStripMenuItem.Image = CType(resources.GetObject("SforzoDiagonaleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SforzoDiagonaleToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SforzoDiagonaleToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SforzoDiagonaleToolStripMenuItem.Name = "SforzoDiagonaleToolStripMenuItem"
        Me.SforzoDiagonaleToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.SforzoDiagonaleToolStripMenuItem.Size = New System.Drawing.Size(311, 30)
        Me.SforzoDiagonaleToolStripMenuItem.Text = "Sforzo diagonale"
        '
        'DeformazioneInterfacceToolStripMenuItem
        '
        Me.DeformazioneInterfacceToolStripMenuItem.Image = CType(resources.GetObject("DeformazioneInterfacceToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DeformazioneInterfacceToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DeformazioneInterfacceToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.DeformazioneInterfacceToolStripMenuItem.Name = "DeformazioneInterfacceToolStripMenuItem"
        Me.DeformazioneInterfacceToolStripMenuItem.Size = New System.Drawing.Size(311, 30)
        Me.DeformazioneInterfacceToolStripMenuItem.Text = "Deformazione interfacce"
        '
        'SforzoInterfacceToolStripMenuItem
        '
        Me.SforzoInterfacceToolStripMenuItem.Image = CType(resources.GetObject("SforzoInterfacceToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SforzoInterfacceToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SforzoInterfacceToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.White
        Me.SforzoInterfacceToolStripMenuItem.Name = "SforzoInterfacceToolStripMenuItem"
        Me.SforzoInterfacceToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.SforzoInterfacceToolStripMenuItem.Size = New System.Drawing.Size(311, 30)
        Me.SforzoInterfacceToolStripMenuItem.Text = "Sforzo interfacce"
        '
        'ContextMenuFrame
        '
        Me.ContextMenuFrame.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AstaToolStripMenuItem, Me.DominioMNToolStripMenuItem1, Me.ToolStripSeparator2, Me.EvidenziaDiagrammiToolStripMenuItem1, Me.EvidenziaMolleToolStripMenuItem1, Me.EvidenziaElementiToolStripMenuItem1})
        Me.ContextMenuFrame.Name = "ContextMenuFrameHinge"
        Me.ContextMenuFrame.Size = New System.Drawing.Size(211, 160)
        '
        'AstaToolStripMenuItem
        '
        Me.AstaToolStripMenuItem.BackColor = System.Drawing.SystemColors.ControlLight
        Me.AstaToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.AstaToolStripMenuItem.Image = CType(resources.GetObject("AstaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AstaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AstaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AstaToolStripMenuItem.Name = "AstaToolStripMenuItem"
        Me.AstaToolStripMenuItem.Size = New System.Drawing.Size(210, 30)
        Me.AstaToolStripMenuItem.Text = "Asta"
        '
        'DominioMNToolStripMenuItem1
        '
        Me.DominioMNToolStripMenuItem1.Image = CType(resources.GetObject("DominioMNToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.DominioMNToolStripMenuItem1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DominioMNToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DominioMNToolStripMenuItem1.Name = "DominioMNToolStripMenuItem1"
        Me.DominioMNToolStripMenuItem1.Size = New System.Drawing.Size(210, 30)
        Me.DominioMNToolStripMenuItem1.Text = "Dominio MN..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(207, 6)
        '
        'EvidenziaDiagrammiToolStripMenuItem1
        '
        Me.EvidenziaDiagrammiToolStripMenuItem1.Image = CType(resources.GetObject("EvidenziaDiagrammiToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.EvidenziaDiagrammiToolStripMenuItem1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EvidenziaDiagrammiToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EvidenziaDiagrammiToolStripMenuItem1.Name = "EvidenziaDiagrammiToolStripMenuItem1"
        Me.EvidenziaDiagrammiToolStripMenuItem1.Size = New System.Drawing.Size(210, 30)
        Me.EvidenziaDiagrammiToolStripMenuItem1.Text = "Evidenzia diagrammi"
        '
        'EvidenziaMolleToolStripMenuItem1
        '
        Me.EvidenziaMolleToolStripMenuItem1.Image = CType(resources.GetObject("EvidenziaMolleToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.EvidenziaMolleToolStripMenuItem1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EvidenziaMolleToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EvidenziaMolleToolStripMenuItem1.Name = "EvidenziaMolleToolStripMenuItem1"
        Me.EvidenziaMolleToolStripMenuItem1.Size = New System.Drawing.Size(210, 30)
        Me.EvidenziaMolleToolStripMenuItem1.Text = "Evidenzia sezioni critiche"
        '
        'EvidenziaElementiToolStripMenuItem1
        '
        Me.EvidenziaElementiToolStripMenuItem1.Image = CType(resources.GetObject("EvidenziaElementiToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.EvidenziaElementiToolStripMenuItem1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EvidenziaElementiToolStripMenuItem1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EvidenziaElementiToolStripMenuItem1.Name = "EvidenziaElementiToolStripMenuItem1"
        Me.EvidenziaElementiToolStripMenuItem1.Size = New System.Drawing.Size(210, 30)
        Me.EvidenziaElementiToolStripMenuItem1.Text = "Evidenzia elementi"
        '
        'ContextMenuPanel
        '
        Me.ContextMenuPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PannelloToolStripMenuItem, Me.ToolStripSeparator3, Me.EvidenziaDiagrammiToolStripMenuItem2, Me.EvidenziaMolleToolStripMenuItem2, Me.EvidenziaElementiToolStripMenuItem2})
        Me.ContextMenuPanel.Name = "ContextMenuFrameHinge"
        Me.ContextMenuPanel.Size = New System.Drawing.Size(191, 130)
        '
        'PannelloToolStripMenuItem
        '
        Me.PannelloToolStripMenuItem.BackColor = System.Drawing.SystemColors.ControlLight
        Me.PannelloToolStripMenuItem.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.PannelloToolStripMenuItem.Image = CType(resources.GetObject("PannelloToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PannelloToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.PannelloToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PannelloToolStripMenuItem.Name = "PannelloToolStripMenuItem"
        Me.PannelloToolStripMenuItem.Size = New System.Drawing.Size(190, 30)
        Me.PannelloToolStripMenuItem.Text = "Pannello"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(187, 6)
        '
        'EvidenziaDiagrammiToolStripMenuItem2
        '
        Me.EvidenziaDiagrammiToolStripMenuItem2.Image = CType(resources.GetObject("EvidenziaDiagrammiToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.EvidenziaDiagrammiToolStripMenuItem2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EvidenziaDiagrammiToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EvidenziaDiagrammiToolStripMenuItem2.Name = "EvidenziaDiagrammiToolStripMenuItem2"
        Me.EvidenziaDiagrammiToolStripMenuItem2.Size = New System.Drawing.Size(190, 30)
        Me.EvidenziaDiagrammiToolStripMenuItem2.Text = "Evidenzia diagrammi"
        '
        'EvidenziaMolleToolStripMenuItem2
        '
        Me.EvidenziaMolleToolStripMenuItem2.Image = CType(resources.GetObject("EvidenziaMolleToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.EvidenziaMolleToolStripMenuItem2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EvidenziaMolleToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EvidenziaMolleToolStripMenuItem2.Name = "EvidenziaMolleToolStripMenuItem2"
        Me.EvidenziaMolleToolStripMenuItem2.Size = New System.Drawing.Size(190, 30)
        Me.EvidenziaMolleToolStripMenuItem2.Text = "Evidenzia molle"
        '
        'EvidenziaElementiToolStripMenuItem2
        '
        Me.EvidenziaElementiToolStripMenuItem2.Image = CType(resources.GetObject("EvidenziaElementiToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.EvidenziaElementiToolStripMenuItem2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EvidenziaElementiToolStripMenuItem2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EvidenziaElementiToolStripMenuItem2.Name = "EvidenziaElementiToolStripMenuItem2"
        Me.EvidenziaElementiToolStripMenuItem2.Size = New System.Drawing.Size(190, 30)
        Me.EvidenziaElementiToolStripMenuItem2.Text = "Evidenzia elementi"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripButton7, Me.ToolStripButton8, Me.ToolStripSeparator1, Me.ToolStripLabel3, Me.ToolStripButton19, Me.ToolStripButton17, Me.ToolStripButton6, Me.ToolStripSeparator5, Me.ToolStripLabel6, Me.ToolStripButton10, Me.ToolStripButton11, Me.ToolStripButton18, Me.ToolStripButton12, Me.ToolStripButton13, Me.ToolStripButton16, Me.ToolStripButton15, Me.ToolStripSeparator13, Me.ToolStripLabel4, Me.ToolStripButton14, Me.ToolStripButton2, Me.ToolStripButton20, Me.ToolStripButton21})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 61)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(1361, 30)
        Me.ToolStrip5.TabIndex = 7
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(64, 27)
        Me.ToolStripLabel1.Text = "Zoom:"
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(39, 27)
        Me.ToolStripButton7.Text = "Tutto"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(60, 27)
        Me.ToolStripButton8.Text = "Selezione"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ToolStripLabel3.Image = CType(resources.GetObject("ToolStripLabel3.Image"), System.Drawing.Image)
        Me.ToolStripLabel3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(81, 27)
        Me.ToolStripLabel3.Text = "Seleziona:"
        '
        'ToolStripButton19
        '
        Me.ToolStripButton19.Image = CType(resources.GetObject("ToolStripButton19.Image"), System.Drawing.Image)
        Me.ToolStripButton19.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton19.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton19.Size = New System.Drawing.Size(108, 27)
        Me.ToolStripButton19.Text = "Tutti i pannelli"
        '
        'ToolStripButton17
        '
        Me.ToolStripButton17.Image = CType(resources.GetObject("ToolStripButton17.Image"), System.Drawing.Image)
        Me.ToolStripButton17.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton17.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripButton17.Size = New System.Drawing.Size(96, 27)
        Me.ToolStripButton17.Text = "Tutte le aste"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Image = CType(resources.GetObject("ToolStripButton6.Image"), System.Drawing.Image)
        Me.ToolStripButton6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton6.Name = "ToolStripButton6"
        Me.ToolStripButton6.Size = New System.Drawing.Size(95, 27)
        Me.ToolStripButton6.Text = "Deseleziona"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ToolStripLabel6.Image = CType(resources.GetObject("ToolStripLabel6.Image"), System.Drawing.Image)
        Me.ToolStripLabel6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(94, 27)
        Me.ToolStripLabel6.Text = "Diagramma:"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton10.Text = "Nessuno"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton11.Text = "v"
        Me.ToolStripButton11.ToolTipText = "Diagramma dello spostamento trasversale (nel piano) nelle aste"
        '
        'ToolStripButton18
        '
        Me.ToolStripButton18.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton18.Image = CType(resources.GetObject("ToolStripButton18.Image"), System.Drawing.Image)
        Me.ToolStripButton18.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton18.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton18.Name = "ToolStripButton18"
        Me.ToolStripButton18.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton18.Text = "N"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton12.Text = "T"
        Me.ToolStripButton12.ToolTipText = "Diagramma del taglio (nel piano) nelle aste"
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton13.Text = "M"
        Me.ToolStripButton13.ToolTipText = "Diagramma del momento (nel piano) nelle aste"
        '
        'ToolStripButton16
        '
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton16.Image = CType(resources.GetObject("ToolStripButton16.Image"), System.Drawing.Image)
        Me.ToolStripButton16.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton16.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton16.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton16.Text = "M"
        Me.ToolStripButton16.ToolTipText = "Diagramma dello sforzo diagonale nei pannelli"
        '
        'ToolStripButton15
        '
        Me.ToolStripButton15.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton15.Image = CType(resources.GetObject("ToolStripButton15.Image"), System.Drawing.Image)
        Me.ToolStripButton15.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton15.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton15.Text = "M"
        Me.ToolStripButton15.ToolTipText = "Diagramma dello sforzo di interfaccia nei pannelli"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(98, 27)
        Me.ToolStripLabel4.Text = "Scala diagrammi:"
        '
        'ToolStripButton14
        '
        Me.ToolStripButton14.Image = CType(resources.GetObject("ToolStripButton14.Image"), System.Drawing.Image)
        Me.ToolStripButton14.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton14.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton14.Text = "Blocca"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(82, 27)
        Me.ToolStripButton2.Text = "Ripristina"
        '
        'ToolStripButton20
        '
        Me.ToolStripButton20.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton20.Image = CType(resources.GetObject("ToolStripButton20.Image"), System.Drawing.Image)
        Me.ToolStripButton20.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton20.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton20.Name = "ToolStripButton20"
        Me.ToolStripButton20.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton20.Text = "Riduci scala diagrammi"
        '
        'ToolStripButton21
        '
        Me.ToolStripButton21.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton21.Image = CType(resources.GetObject("ToolStripButton21.Image"), System.Drawing.Image)
        Me.ToolStripButton21.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton21.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton21.Name = "ToolStripButton21"
        Me.ToolStripButton21.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButton21.Text = "Aumenta scala diagrammi"
        '
        'tmrResults
        '
        Me.tmrResults.Interval = 1000
        '
        'trmAuto
        '
        Me.trmAuto.Interval = 1000
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "graph"
        Me.SaveFileDialog1.Filter = "File di Excel|*.xlsx"
        '
        'SaveFileDialog2
        '
        Me.SaveFileDialog2.FileName = "graph"
        Me.SaveFileDialog2.Filter = "File di Excel|*.xlsx"
        '
        'SaveFileDialog3
        '
        Me.SaveFileDialog3.FileName = "graph"
        Me.SaveFileDialog3.Filter = "File di Excel|*.xlsx"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Ascissa"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 132
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Valore"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 133
        '
        'frmElementResponse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1361, 690)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip5)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmElementResponse"
        Me.Text = "Risposta dell'elemento"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        CType(Me.dgvDiagramData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        Me.SplitContainer9.Panel1.ResumeLayout(False)
        Me.SplitContainer9.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer9.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ToolStripContainer2.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer2.ResumeLayout(False)
        Me.ToolStripContainer2.PerformLayout()
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel1.PerformLayout()
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuFrame.ResumeLayout(False)
        Me.ContextMenuPanel.ResumeLayout(False)
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
