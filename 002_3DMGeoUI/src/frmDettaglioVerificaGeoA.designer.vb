Partial Class frmDettaglioVerificaGeoA
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDettaglioVerificaGeoA))
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ucStep = New _3DMCore.UnitsControl()
        Me.ucML = New _3DMCore.UnitsControl()
        Me.ucMB = New _3DMCore.UnitsControl()
        Me.ucVL = New _3DMCore.UnitsControl()
        Me.ucVB = New _3DMCore.UnitsControl()
        Me.uc_q = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ucNsd = New _3DMCore.UnitsControl()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.LabelCombinazione = New System.Windows.Forms.Label()
        Me.LabelCondizione = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RichTextBoxOmogeneo = New System.Windows.Forms.RichTextBox()
        Me.LabelCoesioneCND2 = New System.Windows.Forms.Label()
        Me.LabelAttrCND = New System.Windows.Forms.Label()
        Me.LabelOmogeneo = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LabelCoesioneCND1 = New System.Windows.Forms.Label()
        Me.LabelCoesioneCD1 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ucFalda = New _3DMCore.UnitsControl()
        Me.LabelIdFondazione = New System.Windows.Forms.Label()
        Me.LabelFalda = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LabelAttr = New System.Windows.Forms.Label()
        Me.ucL = New _3DMCore.UnitsControl()
        Me.ucCoesione = New _3DMCore.UnitsControl()
        Me.ucD = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LabelAttrCD = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ucPhi = New _3DMCore.UnitsControl()
        Me.ucB = New _3DMCore.UnitsControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LabelVerifica = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ucNq = New _3DMCore.UnitsControl()
        Me.ucNc = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ucNg = New _3DMCore.UnitsControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.ucDq = New _3DMCore.UnitsControl()
        Me.ucDc = New _3DMCore.UnitsControl()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.ucDg = New _3DMCore.UnitsControl()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.ucIq = New _3DMCore.UnitsControl()
        Me.ucIc = New _3DMCore.UnitsControl()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ucIg = New _3DMCore.UnitsControl()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ucGq = New _3DMCore.UnitsControl()
        Me.ucGc = New _3DMCore.UnitsControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ucGg = New _3DMCore.UnitsControl()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ucBeta = New _3DMCore.UnitsControl()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.ucPq = New _3DMCore.UnitsControl()
        Me.ucPc = New _3DMCore.UnitsControl()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.ucIrCritico = New _3DMCore.UnitsControl()
        Me.ucG = New _3DMCore.UnitsControl()
        Me.ucIr = New _3DMCore.UnitsControl()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.ucPg = New _3DMCore.UnitsControl()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.LabelTipoRottura = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.ucZq = New _3DMCore.UnitsControl()
        Me.ucZc = New _3DMCore.UnitsControl()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ucAmax = New _3DMCore.UnitsControl()
        Me.ucBetaS = New _3DMCore.UnitsControl()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.ucKhk = New _3DMCore.UnitsControl()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.ucKhi = New _3DMCore.UnitsControl()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.ucZg = New _3DMCore.UnitsControl()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.ucB1 = New _3DMCore.UnitsControl()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ucL1 = New _3DMCore.UnitsControl()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ucBq = New _3DMCore.UnitsControl()
        Me.ucBc = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ucBg = New _3DMCore.UnitsControl()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.ucAlpha = New _3DMCore.UnitsControl()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ucSq = New _3DMCore.UnitsControl()
        Me.ucSc = New _3DMCore.UnitsControl()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.ucSg = New _3DMCore.UnitsControl()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.RichTextBoxEc8Error = New System.Windows.Forms.RichTextBox()
        Me.LabelEc8F1 = New System.Windows.Forms.Label()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.UnitsControlEC8_Ng = New _3DMCore.UnitsControl()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.UnitsControlEC8_Ro = New _3DMCore.UnitsControl()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.UnitsControlEC8_av = New _3DMCore.UnitsControl()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.UnitsControlEC8_ag = New _3DMCore.UnitsControl()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.UnitsControlEC8_Grd = New _3DMCore.UnitsControl()
        Me.PictureBoxTabCND = New System.Windows.Forms.PictureBox()
        Me.PictureBoxF_CD = New System.Windows.Forms.PictureBox()
        Me.PictureBoxNmaxCD = New System.Windows.Forms.PictureBox()
        Me.UnitsControlEc8_F = New _3DMCore.UnitsControl()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.PictureBoxF_CND = New System.Windows.Forms.PictureBox()
        Me.UnitsControlEc8_Nmax = New _3DMCore.UnitsControl()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.PictureBoxNmaxCND = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTabCD = New System.Windows.Forms.PictureBox()
        Me.UnitsControlEc8_M = New _3DMCore.UnitsControl()
        Me.UnitsControlEc8_V = New _3DMCore.UnitsControl()
        Me.UnitsControlEc8_N = New _3DMCore.UnitsControl()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.uc_qSd = New _3DMCore.UnitsControl()
        Me.uc_Nrd = New _3DMCore.UnitsControl()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.LabelMinore = New System.Windows.Forms.Label()
        Me.LabelMinore2 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.uc_Nsd = New _3DMCore.UnitsControl()
        Me.uc_qRd = New _3DMCore.UnitsControl()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CGauge1 = New Res3dm.cGauge()
        Me.ucFs = New _3DMCore.UnitsControl()
        Me.LabelTipoRottura2 = New System.Windows.Forms.Label()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTabCND, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxF_CD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNmaxCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxF_CND, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxNmaxCND, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTabCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label15)
        Me.GroupBox12.Controls.Add(Me.ucStep)
        Me.GroupBox12.Controls.Add(Me.ucML)
        Me.GroupBox12.Controls.Add(Me.ucMB)
        Me.GroupBox12.Controls.Add(Me.ucVL)
        Me.GroupBox12.Controls.Add(Me.ucVB)
        Me.GroupBox12.Controls.Add(Me.uc_q)
        Me.GroupBox12.Controls.Add(Me.Label1)
        Me.GroupBox12.Controls.Add(Me.ucNsd)
        Me.GroupBox12.Controls.Add(Me.Label62)
        Me.GroupBox12.Controls.Add(Me.Label60)
        Me.GroupBox12.Controls.Add(Me.Label61)
        Me.GroupBox12.Controls.Add(Me.Label59)
        Me.GroupBox12.Controls.Add(Me.Label58)
        Me.GroupBox12.Controls.Add(Me.Label57)
        Me.GroupBox12.Controls.Add(Me.Label34)
        Me.GroupBox12.Controls.Add(Me.LabelCombinazione)
        Me.GroupBox12.Controls.Add(Me.LabelCondizione)
        Me.GroupBox12.Controls.Add(Me.Label36)
        Me.GroupBox12.Controls.Add(Me.Label37)
        Me.GroupBox12.Controls.Add(Me.Label38)
        Me.GroupBox12.Controls.Add(Me.Label39)
        Me.GroupBox12.Location = New System.Drawing.Point(364, 6)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(314, 421)
        Me.GroupBox12.TabIndex = 5
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Sollecitazioni trasmesse dalla trave di fondazione al terreno"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 29)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(86, 13)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "Passo dell'analisi"
        '
        'ucStep
        '
        Me.ucStep.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucStep.BackColor = System.Drawing.Color.Transparent
        Me.ucStep.Location = New System.Drawing.Point(107, 25)
        Me.ucStep.Margin = New System.Windows.Forms.Padding(0)
        Me.ucStep.Name = "ucStep"
        Me.ucStep.Size = New System.Drawing.Size(149, 25)
        Me.ucStep.TabIndex = 3
        '
        'ucML
        '
        Me.ucML.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucML.BackColor = System.Drawing.Color.Transparent
        Me.ucML.Location = New System.Drawing.Point(107, 304)
        Me.ucML.Margin = New System.Windows.Forms.Padding(0)
        Me.ucML.Name = "ucML"
        Me.ucML.Size = New System.Drawing.Size(149, 25)
        Me.ucML.TabIndex = 2
        '
        'ucMB
        '
        Me.ucMB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucMB.BackColor = System.Drawing.Color.Transparent
        Me.ucMB.Location = New System.Drawing.Point(107, 255)
        Me.ucMB.Margin = New System.Windows.Forms.Padding(0)
        Me.ucMB.Name = "ucMB"
        Me.ucMB.Size = New System.Drawing.Size(149, 25)
        Me.ucMB.TabIndex = 2
        '
        'ucVL
        '
        Me.ucVL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVL.BackColor = System.Drawing.Color.Transparent
        Me.ucVL.Location = New System.Drawing.Point(107, 206)
        Me.ucVL.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVL.Name = "ucVL"
        Me.ucVL.Size = New System.Drawing.Size(149, 25)
        Me.ucVL.TabIndex = 2
        '
        'ucVB
        '
        Me.ucVB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVB.BackColor = System.Drawing.Color.Transparent
        Me.ucVB.Location = New System.Drawing.Point(107, 157)
        Me.ucVB.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVB.Name = "ucVB"
        Me.ucVB.Size = New System.Drawing.Size(149, 25)
        Me.ucVB.TabIndex = 2
        '
        'uc_q
        '
        Me.uc_q.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_q.BackColor = System.Drawing.Color.Transparent
        Me.uc_q.Location = New System.Drawing.Point(107, 113)
        Me.uc_q.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_q.Name = "uc_q"
        Me.uc_q.Size = New System.Drawing.Size(149, 25)
        Me.uc_q.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(59, 119)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(13, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "q"
        '
        'ucNsd
        '
        Me.ucNsd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucNsd.BackColor = System.Drawing.Color.Transparent
        Me.ucNsd.Location = New System.Drawing.Point(107, 67)
        Me.ucNsd.Margin = New System.Windows.Forms.Padding(0)
        Me.ucNsd.Name = "ucNsd"
        Me.ucNsd.Size = New System.Drawing.Size(149, 25)
        Me.ucNsd.TabIndex = 2
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(71, 317)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(29, 13)
        Me.Label62.TabIndex = 1
        Me.Label62.Text = "L,Sd"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(69, 219)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(29, 13)
        Me.Label60.TabIndex = 1
        Me.Label60.Text = "L,Sd"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(69, 270)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(30, 13)
        Me.Label61.TabIndex = 1
        Me.Label61.Text = "B,Sd"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(69, 171)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(30, 13)
        Me.Label59.TabIndex = 1
        Me.Label59.Text = "B,Sd"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(69, 88)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(20, 13)
        Me.Label58.TabIndex = 1
        Me.Label58.Text = "Sd"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(69, 130)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(20, 13)
        Me.Label57.TabIndex = 1
        Me.Label57.Text = "Sd"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(59, 75)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(15, 13)
        Me.Label34.TabIndex = 1
        Me.Label34.Text = "N"
        '
        'LabelCombinazione
        '
        Me.LabelCombinazione.AutoSize = True
        Me.LabelCombinazione.Location = New System.Drawing.Point(12, 388)
        Me.LabelCombinazione.Name = "LabelCombinazione"
        Me.LabelCombinazione.Size = New System.Drawing.Size(139, 13)
        Me.LabelCombinazione.TabIndex = 1
        Me.LabelCombinazione.Text = "La combinazione di carico è"
        '
        'LabelCondizione
        '
        Me.LabelCondizione.AutoSize = True
        Me.LabelCondizione.Location = New System.Drawing.Point(12, 359)
        Me.LabelCondizione.Name = "LabelCondizione"
        Me.LabelCondizione.Size = New System.Drawing.Size(125, 13)
        Me.LabelCondizione.TabIndex = 1
        Me.LabelCondizione.Text = "La condizione di carico è"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(60, 307)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(16, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "M"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(60, 258)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(16, 13)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "M"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(60, 210)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(14, 13)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "V"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(60, 161)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(14, 13)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "V"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RichTextBoxOmogeneo)
        Me.GroupBox1.Controls.Add(Me.LabelCoesioneCND2)
        Me.GroupBox1.Controls.Add(Me.LabelAttrCND)
        Me.GroupBox1.Controls.Add(Me.LabelOmogeneo)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.LabelCoesioneCND1)
        Me.GroupBox1.Controls.Add(Me.LabelCoesioneCD1)
        Me.GroupBox1.Controls.Add(Me.Label24)
        Me.GroupBox1.Controls.Add(Me.ucFalda)
        Me.GroupBox1.Controls.Add(Me.LabelIdFondazione)
        Me.GroupBox1.Controls.Add(Me.LabelFalda)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LabelAttr)
        Me.GroupBox1.Controls.Add(Me.ucL)
        Me.GroupBox1.Controls.Add(Me.ucCoesione)
        Me.GroupBox1.Controls.Add(Me.ucD)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.LabelAttrCD)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ucPhi)
        Me.GroupBox1.Controls.Add(Me.ucB)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(307, 421)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Parametri geotecnici della fondazione"
        '
        'RichTextBoxOmogeneo
        '
        Me.RichTextBoxOmogeneo.Location = New System.Drawing.Point(23, 280)
        Me.RichTextBoxOmogeneo.Name = "RichTextBoxOmogeneo"
        Me.RichTextBoxOmogeneo.Size = New System.Drawing.Size(268, 64)
        Me.RichTextBoxOmogeneo.TabIndex = 3
        Me.RichTextBoxOmogeneo.Text = "RichTextBoxOmogeneo"
        '
        'LabelCoesioneCND2
        '
        Me.LabelCoesioneCND2.AutoSize = True
        Me.LabelCoesioneCND2.Location = New System.Drawing.Point(91, 184)
        Me.LabelCoesioneCND2.Name = "LabelCoesioneCND2"
        Me.LabelCoesioneCND2.Size = New System.Drawing.Size(13, 13)
        Me.LabelCoesioneCND2.TabIndex = 1
        Me.LabelCoesioneCND2.Text = "u"
        '
        'LabelAttrCND
        '
        Me.LabelAttrCND.AutoSize = True
        Me.LabelAttrCND.Location = New System.Drawing.Point(93, 225)
        Me.LabelAttrCND.Name = "LabelAttrCND"
        Me.LabelAttrCND.Size = New System.Drawing.Size(13, 13)
        Me.LabelAttrCND.TabIndex = 1
        Me.LabelAttrCND.Text = "u"
        '
        'LabelOmogeneo
        '
        Me.LabelOmogeneo.Location = New System.Drawing.Point(21, 248)
        Me.LabelOmogeneo.Name = "LabelOmogeneo"
        Me.LabelOmogeneo.Size = New System.Drawing.Size(280, 26)
        Me.LabelOmogeneo.TabIndex = 1
        Me.LabelOmogeneo.Text = "I parametri geotecnici sono stati ottenuti omogeneizzando " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "quelli relativi ai seguen" & _
    "ti strati di terreno:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(23, 388)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(106, 13)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Profondità della falda"
        '
        'LabelCoesioneCND1
        '
        Me.LabelCoesioneCND1.AutoSize = True
        Me.LabelCoesioneCND1.Location = New System.Drawing.Point(81, 174)
        Me.LabelCoesioneCND1.Name = "LabelCoesioneCND1"
        Me.LabelCoesioneCND1.Size = New System.Drawing.Size(13, 13)
        Me.LabelCoesioneCND1.TabIndex = 1
        Me.LabelCoesioneCND1.Text = "c"
        '
        'LabelCoesioneCD1
        '
        Me.LabelCoesioneCD1.AutoSize = True
        Me.LabelCoesioneCD1.Location = New System.Drawing.Point(79, 173)
        Me.LabelCoesioneCD1.Name = "LabelCoesioneCD1"
        Me.LabelCoesioneCD1.Size = New System.Drawing.Size(15, 13)
        Me.LabelCoesioneCD1.TabIndex = 1
        Me.LabelCoesioneCD1.Text = "c'"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(21, 359)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(102, 13)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Falda in fondazione:"
        '
        'ucFalda
        '
        Me.ucFalda.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucFalda.BackColor = System.Drawing.Color.Transparent
        Me.ucFalda.Location = New System.Drawing.Point(142, 384)
        Me.ucFalda.Margin = New System.Windows.Forms.Padding(0)
        Me.ucFalda.Name = "ucFalda"
        Me.ucFalda.Size = New System.Drawing.Size(149, 25)
        Me.ucFalda.TabIndex = 2
        '
        'LabelIdFondazione
        '
        Me.LabelIdFondazione.AutoSize = True
        Me.LabelIdFondazione.Location = New System.Drawing.Point(148, 25)
        Me.LabelIdFondazione.Name = "LabelIdFondazione"
        Me.LabelIdFondazione.Size = New System.Drawing.Size(16, 13)
        Me.LabelIdFondazione.TabIndex = 1
        Me.LabelIdFondazione.Text = "..."
        '
        'LabelFalda
        '
        Me.LabelFalda.AutoSize = True
        Me.LabelFalda.Location = New System.Drawing.Point(129, 359)
        Me.LabelFalda.Name = "LabelFalda"
        Me.LabelFalda.Size = New System.Drawing.Size(16, 13)
        Me.LabelFalda.TabIndex = 1
        Me.LabelFalda.Text = "..."
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(21, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Fondazione selezionata: "
        '
        'LabelAttr
        '
        Me.LabelAttr.AutoSize = True
        Me.LabelAttr.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.LabelAttr.Location = New System.Drawing.Point(81, 212)
        Me.LabelAttr.Name = "LabelAttr"
        Me.LabelAttr.Size = New System.Drawing.Size(13, 13)
        Me.LabelAttr.TabIndex = 1
        Me.LabelAttr.Text = "j"
        '
        'ucL
        '
        Me.ucL.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucL.BackColor = System.Drawing.Color.Transparent
        Me.ucL.Location = New System.Drawing.Point(128, 87)
        Me.ucL.Margin = New System.Windows.Forms.Padding(0)
        Me.ucL.Name = "ucL"
        Me.ucL.Size = New System.Drawing.Size(149, 25)
        Me.ucL.TabIndex = 2
        '
        'ucCoesione
        '
        Me.ucCoesione.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCoesione.BackColor = System.Drawing.Color.Transparent
        Me.ucCoesione.Location = New System.Drawing.Point(128, 167)
        Me.ucCoesione.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCoesione.Name = "ucCoesione"
        Me.ucCoesione.Size = New System.Drawing.Size(149, 25)
        Me.ucCoesione.TabIndex = 2
        '
        'ucD
        '
        Me.ucD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucD.BackColor = System.Drawing.Color.Transparent
        Me.ucD.Location = New System.Drawing.Point(128, 127)
        Me.ucD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucD.Name = "ucD"
        Me.ucD.Size = New System.Drawing.Size(149, 25)
        Me.ucD.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(79, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "B"
        '
        'LabelAttrCD
        '
        Me.LabelAttrCD.AutoSize = True
        Me.LabelAttrCD.Location = New System.Drawing.Point(94, 212)
        Me.LabelAttrCD.Name = "LabelAttrCD"
        Me.LabelAttrCD.Size = New System.Drawing.Size(9, 13)
        Me.LabelAttrCD.TabIndex = 1
        Me.LabelAttrCD.Text = "'"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(79, 93)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(13, 13)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "L"
        '
        'ucPhi
        '
        Me.ucPhi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPhi.BackColor = System.Drawing.Color.Transparent
        Me.ucPhi.Location = New System.Drawing.Point(128, 206)
        Me.ucPhi.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPhi.Name = "ucPhi"
        Me.ucPhi.Size = New System.Drawing.Size(149, 25)
        Me.ucPhi.TabIndex = 2
        '
        'ucB
        '
        Me.ucB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucB.BackColor = System.Drawing.Color.Transparent
        Me.ucB.Location = New System.Drawing.Point(128, 50)
        Me.ucB.Margin = New System.Windows.Forms.Padding(0)
        Me.ucB.Name = "ucB"
        Me.ucB.Size = New System.Drawing.Size(149, 25)
        Me.ucB.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(79, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "D"
        '
        'LabelVerifica
        '
        Me.LabelVerifica.AutoSize = True
        Me.LabelVerifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVerifica.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelVerifica.Location = New System.Drawing.Point(43, 96)
        Me.LabelVerifica.Name = "LabelVerifica"
        Me.LabelVerifica.Size = New System.Drawing.Size(114, 20)
        Me.LabelVerifica.TabIndex = 1
        Me.LabelVerifica.Text = "LabelVerifica"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(44, 51)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(124, 13)
        Me.Label50.TabIndex = 1
        Me.Label50.Text = "Coefficiente di sicurezza:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(709, 498)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox12)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(701, 469)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Parametri di input"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.SplitContainer1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(701, 469)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Fattori di capacità portante e Fattori correttivi"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox9)
        Me.SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.RichTextBoxEc8Error)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelEc8F1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox9)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label81)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEC8_Ng)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox8)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label80)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEC8_Ro)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label79)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEC8_av)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox7)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label78)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEC8_ag)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox6)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox5)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label77)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEC8_Grd)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxTabCND)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxF_CD)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxNmaxCD)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEc8_F)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label76)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxF_CND)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEc8_Nmax)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label75)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxNmaxCND)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBoxTabCD)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEc8_M)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEc8_V)
        Me.SplitContainer1.Panel2.Controls.Add(Me.UnitsControlEc8_N)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label74)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label73)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label64)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label65)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label21)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label20)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Size = New System.Drawing.Size(695, 463)
        Me.SplitContainer1.SplitterDistance = 370
        Me.SplitContainer1.TabIndex = 7
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ucNq)
        Me.GroupBox2.Controls.Add(Me.ucNc)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.ucNg)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(223, 113)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Fattori di capacità portante"
        '
        'ucNq
        '
        Me.ucNq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucNq.BackColor = System.Drawing.Color.Transparent
        Me.ucNq.Location = New System.Drawing.Point(62, 74)
        Me.ucNq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucNq.Name = "ucNq"
        Me.ucNq.Size = New System.Drawing.Size(149, 25)
        Me.ucNq.TabIndex = 2
        '
        'ucNc
        '
        Me.ucNc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucNc.BackColor = System.Drawing.Color.Transparent
        Me.ucNc.Location = New System.Drawing.Point(62, 47)
        Me.ucNc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucNc.Name = "ucNc"
        Me.ucNc.Size = New System.Drawing.Size(149, 25)
        Me.ucNc.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 54)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(21, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Nc"
        '
        'ucNg
        '
        Me.ucNg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucNg.BackColor = System.Drawing.Color.Transparent
        Me.ucNg.Location = New System.Drawing.Point(62, 21)
        Me.ucNg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucNg.Name = "ucNg"
        Me.ucNg.Size = New System.Drawing.Size(149, 25)
        Me.ucNg.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(21, 13)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Ng"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 79)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Nq"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.ucDq)
        Me.GroupBox8.Controls.Add(Me.ucDc)
        Me.GroupBox8.Controls.Add(Me.Label28)
        Me.GroupBox8.Controls.Add(Me.ucDg)
        Me.GroupBox8.Controls.Add(Me.Label29)
        Me.GroupBox8.Controls.Add(Me.Label30)
        Me.GroupBox8.Location = New System.Drawing.Point(232, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(223, 122)
        Me.GroupBox8.TabIndex = 5
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Fattori correttivi dovuti alla profondità del piano di posa D"
        '
        'ucDq
        '
        Me.ucDq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucDq.BackColor = System.Drawing.Color.Transparent
        Me.ucDq.Location = New System.Drawing.Point(62, 85)
        Me.ucDq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucDq.Name = "ucDq"
        Me.ucDq.Size = New System.Drawing.Size(149, 25)
        Me.ucDq.TabIndex = 2
        '
        'ucDc
        '
        Me.ucDc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucDc.BackColor = System.Drawing.Color.Transparent
        Me.ucDc.Location = New System.Drawing.Point(62, 58)
        Me.ucDc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucDc.Name = "ucDc"
        Me.ucDc.Size = New System.Drawing.Size(149, 25)
        Me.ucDc.TabIndex = 2
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(12, 65)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(21, 13)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "Dc"
        '
        'ucDg
        '
        Me.ucDg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucDg.BackColor = System.Drawing.Color.Transparent
        Me.ucDg.Location = New System.Drawing.Point(62, 32)
        Me.ucDg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucDg.Name = "ucDg"
        Me.ucDg.Size = New System.Drawing.Size(149, 25)
        Me.ucDg.TabIndex = 2
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 39)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(21, 13)
        Me.Label29.TabIndex = 1
        Me.Label29.Text = "Dg"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(12, 90)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(21, 13)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Dq"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ucIq)
        Me.GroupBox7.Controls.Add(Me.ucIc)
        Me.GroupBox7.Controls.Add(Me.Label25)
        Me.GroupBox7.Controls.Add(Me.ucIg)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Location = New System.Drawing.Point(232, 131)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(223, 112)
        Me.GroupBox7.TabIndex = 5
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Fattori correttivi dovuti all'inclinazione del carico"
        '
        'ucIq
        '
        Me.ucIq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucIq.BackColor = System.Drawing.Color.Transparent
        Me.ucIq.Location = New System.Drawing.Point(62, 80)
        Me.ucIq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucIq.Name = "ucIq"
        Me.ucIq.Size = New System.Drawing.Size(149, 25)
        Me.ucIq.TabIndex = 2
        '
        'ucIc
        '
        Me.ucIc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucIc.BackColor = System.Drawing.Color.Transparent
        Me.ucIc.Location = New System.Drawing.Point(62, 53)
        Me.ucIc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucIc.Name = "ucIc"
        Me.ucIc.Size = New System.Drawing.Size(149, 25)
        Me.ucIc.TabIndex = 2
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(12, 60)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(16, 13)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Ic"
        '
        'ucIg
        '
        Me.ucIg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucIg.BackColor = System.Drawing.Color.Transparent
        Me.ucIg.Location = New System.Drawing.Point(62, 27)
        Me.ucIg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucIg.Name = "ucIg"
        Me.ucIg.Size = New System.Drawing.Size(149, 25)
        Me.ucIg.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 34)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(16, 13)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Ig"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(12, 85)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(16, 13)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "Iq"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.ucGq)
        Me.GroupBox3.Controls.Add(Me.ucGc)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.ucGg)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.ucBeta)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 119)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(223, 164)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Fattori correttivi dovuti all'inclinazione del piano di campagna"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label6.Location = New System.Drawing.Point(13, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 20)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "b"
        '
        'ucGq
        '
        Me.ucGq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGq.BackColor = System.Drawing.Color.Transparent
        Me.ucGq.Location = New System.Drawing.Point(62, 119)
        Me.ucGq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGq.Name = "ucGq"
        Me.ucGq.Size = New System.Drawing.Size(149, 25)
        Me.ucGq.TabIndex = 2
        '
        'ucGc
        '
        Me.ucGc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGc.BackColor = System.Drawing.Color.Transparent
        Me.ucGc.Location = New System.Drawing.Point(62, 92)
        Me.ucGc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGc.Name = "ucGc"
        Me.ucGc.Size = New System.Drawing.Size(149, 25)
        Me.ucGc.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 99)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(21, 13)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Gc"
        '
        'ucGg
        '
        Me.ucGg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucGg.BackColor = System.Drawing.Color.Transparent
        Me.ucGg.Location = New System.Drawing.Point(62, 66)
        Me.ucGg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucGg.Name = "ucGg"
        Me.ucGg.Size = New System.Drawing.Size(149, 25)
        Me.ucGg.TabIndex = 2
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(12, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Gg"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(12, 124)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "Gq"
        '
        'ucBeta
        '
        Me.ucBeta.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucBeta.BackColor = System.Drawing.Color.Transparent
        Me.ucBeta.Location = New System.Drawing.Point(61, 39)
        Me.ucBeta.Margin = New System.Windows.Forms.Padding(0)
        Me.ucBeta.Name = "ucBeta"
        Me.ucBeta.Size = New System.Drawing.Size(149, 25)
        Me.ucBeta.TabIndex = 2
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.ucPq)
        Me.GroupBox11.Controls.Add(Me.ucPc)
        Me.GroupBox11.Controls.Add(Me.Label42)
        Me.GroupBox11.Controls.Add(Me.ucIrCritico)
        Me.GroupBox11.Controls.Add(Me.ucG)
        Me.GroupBox11.Controls.Add(Me.ucIr)
        Me.GroupBox11.Controls.Add(Me.Label46)
        Me.GroupBox11.Controls.Add(Me.Label47)
        Me.GroupBox11.Controls.Add(Me.ucPg)
        Me.GroupBox11.Controls.Add(Me.Label45)
        Me.GroupBox11.Controls.Add(Me.LabelTipoRottura)
        Me.GroupBox11.Controls.Add(Me.Label43)
        Me.GroupBox11.Controls.Add(Me.Label44)
        Me.GroupBox11.Location = New System.Drawing.Point(461, 3)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(223, 216)
        Me.GroupBox11.TabIndex = 5
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Fattori correttivi dovuti al tipo di rottura"
        '
        'ucPq
        '
        Me.ucPq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPq.BackColor = System.Drawing.Color.Transparent
        Me.ucPq.Location = New System.Drawing.Point(60, 181)
        Me.ucPq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPq.Name = "ucPq"
        Me.ucPq.Size = New System.Drawing.Size(149, 25)
        Me.ucPq.TabIndex = 2
        '
        'ucPc
        '
        Me.ucPc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPc.BackColor = System.Drawing.Color.Transparent
        Me.ucPc.Location = New System.Drawing.Point(60, 154)
        Me.ucPc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPc.Name = "ucPc"
        Me.ucPc.Size = New System.Drawing.Size(149, 25)
        Me.ucPc.TabIndex = 2
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(10, 161)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(20, 13)
        Me.Label42.TabIndex = 1
        Me.Label42.Text = "Pc"
        '
        'ucIrCritico
        '
        Me.ucIrCritico.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucIrCritico.BackColor = System.Drawing.Color.Transparent
        Me.ucIrCritico.Location = New System.Drawing.Point(60, 100)
        Me.ucIrCritico.Margin = New System.Windows.Forms.Padding(0)
        Me.ucIrCritico.Name = "ucIrCritico"
        Me.ucIrCritico.Size = New System.Drawing.Size(149, 25)
        Me.ucIrCritico.TabIndex = 2
        '
        'ucG
        '
        Me.ucG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucG.BackColor = System.Drawing.Color.Transparent
        Me.ucG.Location = New System.Drawing.Point(60, 46)
        Me.ucG.Margin = New System.Windows.Forms.Padding(0)
        Me.ucG.Name = "ucG"
        Me.ucG.Size = New System.Drawing.Size(149, 25)
        Me.ucG.TabIndex = 2
        '
        'ucIr
        '
        Me.ucIr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucIr.BackColor = System.Drawing.Color.Transparent
        Me.ucIr.Location = New System.Drawing.Point(60, 73)
        Me.ucIr.Margin = New System.Windows.Forms.Padding(0)
        Me.ucIr.Name = "ucIr"
        Me.ucIr.Size = New System.Drawing.Size(149, 25)
        Me.ucIr.TabIndex = 2
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(10, 107)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(44, 13)
        Me.Label46.TabIndex = 1
        Me.Label46.Text = "Ir,critico"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(10, 53)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(15, 13)
        Me.Label47.TabIndex = 1
        Me.Label47.Text = "G"
        '
        'ucPg
        '
        Me.ucPg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPg.BackColor = System.Drawing.Color.Transparent
        Me.ucPg.Location = New System.Drawing.Point(60, 128)
        Me.ucPg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPg.Name = "ucPg"
        Me.ucPg.Size = New System.Drawing.Size(149, 25)
        Me.ucPg.TabIndex = 2
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(10, 80)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(13, 13)
        Me.Label45.TabIndex = 1
        Me.Label45.Text = "Ir"
        '
        'LabelTipoRottura
        '
        Me.LabelTipoRottura.AutoSize = True
        Me.LabelTipoRottura.Location = New System.Drawing.Point(12, 23)
        Me.LabelTipoRottura.Name = "LabelTipoRottura"
        Me.LabelTipoRottura.Size = New System.Drawing.Size(66, 13)
        Me.LabelTipoRottura.TabIndex = 1
        Me.LabelTipoRottura.Text = "Tipo Rottura"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(10, 135)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(20, 13)
        Me.Label43.TabIndex = 1
        Me.Label43.Text = "Pg"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(10, 186)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(20, 13)
        Me.Label44.TabIndex = 1
        Me.Label44.Text = "Pq"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label68)
        Me.GroupBox10.Controls.Add(Me.ucZq)
        Me.GroupBox10.Controls.Add(Me.ucZc)
        Me.GroupBox10.Controls.Add(Me.Label35)
        Me.GroupBox10.Controls.Add(Me.ucAmax)
        Me.GroupBox10.Controls.Add(Me.ucBetaS)
        Me.GroupBox10.Controls.Add(Me.Label67)
        Me.GroupBox10.Controls.Add(Me.ucKhk)
        Me.GroupBox10.Controls.Add(Me.Label70)
        Me.GroupBox10.Controls.Add(Me.Label69)
        Me.GroupBox10.Controls.Add(Me.ucKhi)
        Me.GroupBox10.Controls.Add(Me.Label66)
        Me.GroupBox10.Controls.Add(Me.ucZg)
        Me.GroupBox10.Controls.Add(Me.Label40)
        Me.GroupBox10.Controls.Add(Me.Label41)
        Me.GroupBox10.Location = New System.Drawing.Point(461, 225)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(223, 231)
        Me.GroupBox10.TabIndex = 5
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Fattori correttivi dovuti all'azione ralsalix"
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(28, 66)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(12, 13)
        Me.Label68.TabIndex = 1
        Me.Label68.Text = "s"
        '
        'ucZq
        '
        Me.ucZq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucZq.BackColor = System.Drawing.Color.Transparent
        Me.ucZq.Location = New System.Drawing.Point(60, 192)
        Me.ucZq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucZq.Name = "ucZq"
        Me.ucZq.Size = New System.Drawing.Size(149, 25)
        Me.ucZq.TabIndex = 2
        '
        'ucZc
        '
        Me.ucZc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucZc.BackColor = System.Drawing.Color.Transparent
        Me.ucZc.Location = New System.Drawing.Point(60, 164)
        Me.ucZc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucZc.Name = "ucZc"
        Me.ucZc.Size = New System.Drawing.Size(149, 25)
        Me.ucZc.TabIndex = 2
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(13, 169)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(20, 13)
        Me.Label35.TabIndex = 1
        Me.Label35.Text = "Zc"
        '
        'ucAmax
        '
        Me.ucAmax.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAmax.BackColor = System.Drawing.Color.Transparent
        Me.ucAmax.Location = New System.Drawing.Point(60, 24)
        Me.ucAmax.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAmax.Name = "ucAmax"
        Me.ucAmax.Size = New System.Drawing.Size(149, 25)
        Me.ucAmax.TabIndex = 2
        '
        'ucBetaS
        '
        Me.ucBetaS.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucBetaS.BackColor = System.Drawing.Color.Transparent
        Me.ucBetaS.Location = New System.Drawing.Point(60, 52)
        Me.ucBetaS.Margin = New System.Windows.Forms.Padding(0)
        Me.ucBetaS.Name = "ucBetaS"
        Me.ucBetaS.Size = New System.Drawing.Size(149, 25)
        Me.ucBetaS.TabIndex = 2
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label67.Location = New System.Drawing.Point(14, 53)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(19, 20)
        Me.Label67.TabIndex = 1
        Me.Label67.Text = "b"
        '
        'ucKhk
        '
        Me.ucKhk.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucKhk.BackColor = System.Drawing.Color.Transparent
        Me.ucKhk.Location = New System.Drawing.Point(60, 80)
        Me.ucKhk.Margin = New System.Windows.Forms.Padding(0)
        Me.ucKhk.Name = "ucKhk"
        Me.ucKhk.Size = New System.Drawing.Size(149, 25)
        Me.ucKhk.TabIndex = 2
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(12, 30)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(33, 13)
        Me.Label70.TabIndex = 1
        Me.Label70.Text = "Amax"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(13, 87)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(26, 13)
        Me.Label69.TabIndex = 1
        Me.Label69.Text = "Khk"
        '
        'ucKhi
        '
        Me.ucKhi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucKhi.BackColor = System.Drawing.Color.Transparent
        Me.ucKhi.Location = New System.Drawing.Point(60, 108)
        Me.ucKhi.Margin = New System.Windows.Forms.Padding(0)
        Me.ucKhi.Name = "ucKhi"
        Me.ucKhi.Size = New System.Drawing.Size(149, 25)
        Me.ucKhi.TabIndex = 2
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(13, 114)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(22, 13)
        Me.Label66.TabIndex = 1
        Me.Label66.Text = "Khi"
        '
        'ucZg
        '
        Me.ucZg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucZg.BackColor = System.Drawing.Color.Transparent
        Me.ucZg.Location = New System.Drawing.Point(60, 136)
        Me.ucZg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucZg.Name = "ucZg"
        Me.ucZg.Size = New System.Drawing.Size(149, 25)
        Me.ucZg.TabIndex = 2
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(13, 141)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(20, 13)
        Me.Label40.TabIndex = 1
        Me.Label40.Text = "Zg"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(13, 196)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(20, 13)
        Me.Label41.TabIndex = 1
        Me.Label41.Text = "Zq"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.ucB1)
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.ucL1)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Location = New System.Drawing.Point(232, 367)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(223, 89)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Dimensioni della fondazione corretti per effetto dell'eccentricità del carico"
        '
        'ucB1
        '
        Me.ucB1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucB1.BackColor = System.Drawing.Color.Transparent
        Me.ucB1.Location = New System.Drawing.Point(62, 30)
        Me.ucB1.Margin = New System.Windows.Forms.Padding(0)
        Me.ucB1.Name = "ucB1"
        Me.ucB1.Size = New System.Drawing.Size(149, 25)
        Me.ucB1.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(16, 63)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "L'"
        '
        'ucL1
        '
        Me.ucL1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucL1.BackColor = System.Drawing.Color.Transparent
        Me.ucL1.Location = New System.Drawing.Point(62, 57)
        Me.ucL1.Margin = New System.Windows.Forms.Padding(0)
        Me.ucL1.Name = "ucL1"
        Me.ucL1.Size = New System.Drawing.Size(149, 25)
        Me.ucL1.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "B'"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.ucBq)
        Me.GroupBox4.Controls.Add(Me.ucBc)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.ucBg)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.ucAlpha)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 290)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(223, 166)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Fattori correttivi dovuti all'inclinazione del piano di posa della fondazione"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(11, 39)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(20, 20)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "a"
        '
        'ucBq
        '
        Me.ucBq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucBq.BackColor = System.Drawing.Color.Transparent
        Me.ucBq.Location = New System.Drawing.Point(62, 118)
        Me.ucBq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucBq.Name = "ucBq"
        Me.ucBq.Size = New System.Drawing.Size(149, 25)
        Me.ucBq.TabIndex = 2
        '
        'ucBc
        '
        Me.ucBc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucBc.BackColor = System.Drawing.Color.Transparent
        Me.ucBc.Location = New System.Drawing.Point(62, 91)
        Me.ucBc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucBc.Name = "ucBc"
        Me.ucBc.Size = New System.Drawing.Size(149, 25)
        Me.ucBc.TabIndex = 2
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 98)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(20, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "Bc"
        '
        'ucBg
        '
        Me.ucBg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucBg.BackColor = System.Drawing.Color.Transparent
        Me.ucBg.Location = New System.Drawing.Point(62, 65)
        Me.ucBg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucBg.Name = "ucBg"
        Me.ucBg.Size = New System.Drawing.Size(149, 25)
        Me.ucBg.TabIndex = 2
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 72)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(20, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Bg"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 123)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(20, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Bq"
        '
        'ucAlpha
        '
        Me.ucAlpha.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAlpha.BackColor = System.Drawing.Color.Transparent
        Me.ucAlpha.Location = New System.Drawing.Point(62, 38)
        Me.ucAlpha.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAlpha.Name = "ucAlpha"
        Me.ucAlpha.Size = New System.Drawing.Size(149, 25)
        Me.ucAlpha.TabIndex = 2
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.ucSq)
        Me.GroupBox9.Controls.Add(Me.ucSc)
        Me.GroupBox9.Controls.Add(Me.Label31)
        Me.GroupBox9.Controls.Add(Me.ucSg)
        Me.GroupBox9.Controls.Add(Me.Label32)
        Me.GroupBox9.Controls.Add(Me.Label33)
        Me.GroupBox9.Location = New System.Drawing.Point(232, 249)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(223, 112)
        Me.GroupBox9.TabIndex = 5
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Fattori correttivi dovuti alla forma della fondazione"
        '
        'ucSq
        '
        Me.ucSq.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucSq.BackColor = System.Drawing.Color.Transparent
        Me.ucSq.Location = New System.Drawing.Point(62, 81)
        Me.ucSq.Margin = New System.Windows.Forms.Padding(0)
        Me.ucSq.Name = "ucSq"
        Me.ucSq.Size = New System.Drawing.Size(149, 25)
        Me.ucSq.TabIndex = 2
        '
        'ucSc
        '
        Me.ucSc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucSc.BackColor = System.Drawing.Color.Transparent
        Me.ucSc.Location = New System.Drawing.Point(62, 54)
        Me.ucSc.Margin = New System.Windows.Forms.Padding(0)
        Me.ucSc.Name = "ucSc"
        Me.ucSc.Size = New System.Drawing.Size(149, 25)
        Me.ucSc.TabIndex = 2
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(12, 61)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(20, 13)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Sc"
        '
        'ucSg
        '
        Me.ucSg.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucSg.BackColor = System.Drawing.Color.Transparent
        Me.ucSg.Location = New System.Drawing.Point(62, 28)
        Me.ucSg.Margin = New System.Windows.Forms.Padding(0)
        Me.ucSg.Name = "ucSg"
        Me.ucSg.Size = New System.Drawing.Size(149, 25)
        Me.ucSg.TabIndex = 2
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(12, 35)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(20, 13)
        Me.Label32.TabIndex = 1
        Me.Label32.Text = "Sg"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(12, 86)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(20, 13)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Sq"
        '
        'RichTextBoxEc8Error
        '
        Me.RichTextBoxEc8Error.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBoxEc8Error.ForeColor = System.Drawing.Color.Red
        Me.RichTextBoxEc8Error.Location = New System.Drawing.Point(5, 416)
        Me.RichTextBoxEc8Error.Name = "RichTextBoxEc8Error"
        Me.RichTextBoxEc8Error.ReadOnly = True
        Me.RichTextBoxEc8Error.Size = New System.Drawing.Size(489, 41)
        Me.RichTextBoxEc8Error.TabIndex = 42
        Me.RichTextBoxEc8Error.Text = "RichTextBoxEc8Error"
        '
        'LabelEc8F1
        '
        Me.LabelEc8F1.AutoSize = True
        Me.LabelEc8F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelEc8F1.Location = New System.Drawing.Point(388, 17)
        Me.LabelEc8F1.Name = "LabelEc8F1"
        Me.LabelEc8F1.Size = New System.Drawing.Size(25, 24)
        Me.LabelEc8F1.TabIndex = 41
        Me.LabelEc8F1.Text = "..."
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(280, 169)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(39, 23)
        Me.PictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox9.TabIndex = 39
        Me.PictureBox9.TabStop = False
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label81.Location = New System.Drawing.Point(324, 168)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(21, 24)
        Me.Label81.TabIndex = 38
        Me.Label81.Text = "="
        '
        'UnitsControlEC8_Ng
        '
        Me.UnitsControlEC8_Ng.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEC8_Ng.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEC8_Ng.Location = New System.Drawing.Point(348, 167)
        Me.UnitsControlEC8_Ng.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEC8_Ng.Name = "UnitsControlEC8_Ng"
        Me.UnitsControlEC8_Ng.Size = New System.Drawing.Size(140, 34)
        Me.UnitsControlEC8_Ng.TabIndex = 37
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(280, 216)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(39, 23)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox8.TabIndex = 36
        Me.PictureBox8.TabStop = False
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label80.Location = New System.Drawing.Point(324, 215)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(21, 24)
        Me.Label80.TabIndex = 35
        Me.Label80.Text = "="
        '
        'UnitsControlEC8_Ro
        '
        Me.UnitsControlEC8_Ro.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEC8_Ro.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEC8_Ro.Location = New System.Drawing.Point(348, 214)
        Me.UnitsControlEC8_Ro.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEC8_Ro.Name = "UnitsControlEC8_Ro"
        Me.UnitsControlEC8_Ro.Size = New System.Drawing.Size(140, 34)
        Me.UnitsControlEC8_Ro.TabIndex = 34
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label79.Location = New System.Drawing.Point(324, 260)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(21, 24)
        Me.Label79.TabIndex = 33
        Me.Label79.Text = "="
        '
        'UnitsControlEC8_av
        '
        Me.UnitsControlEC8_av.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEC8_av.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEC8_av.Location = New System.Drawing.Point(348, 257)
        Me.UnitsControlEC8_av.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEC8_av.Name = "UnitsControlEC8_av"
        Me.UnitsControlEC8_av.Size = New System.Drawing.Size(140, 34)
        Me.UnitsControlEC8_av.TabIndex = 32
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(283, 261)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(39, 23)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox7.TabIndex = 31
        Me.PictureBox7.TabStop = False
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label78.Location = New System.Drawing.Point(100, 260)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(21, 24)
        Me.Label78.TabIndex = 30
        Me.Label78.Text = "="
        '
        'UnitsControlEC8_ag
        '
        Me.UnitsControlEC8_ag.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEC8_ag.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEC8_ag.Location = New System.Drawing.Point(124, 257)
        Me.UnitsControlEC8_ag.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEC8_ag.Name = "UnitsControlEC8_ag"
        Me.UnitsControlEC8_ag.Size = New System.Drawing.Size(140, 33)
        Me.UnitsControlEC8_ag.TabIndex = 29
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(55, 260)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(39, 23)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox6.TabIndex = 28
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(55, 216)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(39, 23)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox5.TabIndex = 27
        Me.PictureBox5.TabStop = False
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label77.Location = New System.Drawing.Point(100, 215)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(21, 24)
        Me.Label77.TabIndex = 26
        Me.Label77.Text = "="
        '
        'UnitsControlEC8_Grd
        '
        Me.UnitsControlEC8_Grd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEC8_Grd.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEC8_Grd.Location = New System.Drawing.Point(124, 214)
        Me.UnitsControlEC8_Grd.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEC8_Grd.Name = "UnitsControlEC8_Grd"
        Me.UnitsControlEC8_Grd.Size = New System.Drawing.Size(140, 33)
        Me.UnitsControlEC8_Grd.TabIndex = 25
        '
        'PictureBoxTabCND
        '
        Me.PictureBoxTabCND.Image = CType(resources.GetObject("PictureBoxTabCND.Image"), System.Drawing.Image)
        Me.PictureBoxTabCND.Location = New System.Drawing.Point(504, 92)
        Me.PictureBoxTabCND.Name = "PictureBoxTabCND"
        Me.PictureBoxTabCND.Size = New System.Drawing.Size(177, 369)
        Me.PictureBoxTabCND.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxTabCND.TabIndex = 24
        Me.PictureBoxTabCND.TabStop = False
        '
        'PictureBoxF_CD
        '
        Me.PictureBoxF_CD.Image = CType(resources.GetObject("PictureBoxF_CD.Image"), System.Drawing.Image)
        Me.PictureBoxF_CD.Location = New System.Drawing.Point(210, 304)
        Me.PictureBoxF_CD.Name = "PictureBoxF_CD"
        Me.PictureBoxF_CD.Size = New System.Drawing.Size(113, 46)
        Me.PictureBoxF_CD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxF_CD.TabIndex = 23
        Me.PictureBoxF_CD.TabStop = False
        '
        'PictureBoxNmaxCD
        '
        Me.PictureBoxNmaxCD.Image = CType(resources.GetObject("PictureBoxNmaxCD.Image"), System.Drawing.Image)
        Me.PictureBoxNmaxCD.Location = New System.Drawing.Point(141, 357)
        Me.PictureBoxNmaxCD.Name = "PictureBoxNmaxCD"
        Me.PictureBoxNmaxCD.Size = New System.Drawing.Size(182, 48)
        Me.PictureBoxNmaxCD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxNmaxCD.TabIndex = 22
        Me.PictureBoxNmaxCD.TabStop = False
        '
        'UnitsControlEc8_F
        '
        Me.UnitsControlEc8_F.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEc8_F.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEc8_F.Location = New System.Drawing.Point(348, 309)
        Me.UnitsControlEc8_F.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEc8_F.Name = "UnitsControlEc8_F"
        Me.UnitsControlEc8_F.Size = New System.Drawing.Size(140, 33)
        Me.UnitsControlEc8_F.TabIndex = 21
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(324, 313)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(21, 24)
        Me.Label76.TabIndex = 20
        Me.Label76.Text = "="
        '
        'PictureBoxF_CND
        '
        Me.PictureBoxF_CND.Image = CType(resources.GetObject("PictureBoxF_CND.Image"), System.Drawing.Image)
        Me.PictureBoxF_CND.Location = New System.Drawing.Point(193, 297)
        Me.PictureBoxF_CND.Name = "PictureBoxF_CND"
        Me.PictureBoxF_CND.Size = New System.Drawing.Size(125, 52)
        Me.PictureBoxF_CND.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxF_CND.TabIndex = 19
        Me.PictureBoxF_CND.TabStop = False
        '
        'UnitsControlEc8_Nmax
        '
        Me.UnitsControlEc8_Nmax.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEc8_Nmax.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEc8_Nmax.Location = New System.Drawing.Point(348, 363)
        Me.UnitsControlEc8_Nmax.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEc8_Nmax.Name = "UnitsControlEc8_Nmax"
        Me.UnitsControlEc8_Nmax.Size = New System.Drawing.Size(140, 33)
        Me.UnitsControlEc8_Nmax.TabIndex = 18
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(324, 367)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(21, 24)
        Me.Label75.TabIndex = 17
        Me.Label75.Text = "="
        '
        'PictureBoxNmaxCND
        '
        Me.PictureBoxNmaxCND.Image = CType(resources.GetObject("PictureBoxNmaxCND.Image"), System.Drawing.Image)
        Me.PictureBoxNmaxCND.Location = New System.Drawing.Point(189, 358)
        Me.PictureBoxNmaxCND.Name = "PictureBoxNmaxCND"
        Me.PictureBoxNmaxCND.Size = New System.Drawing.Size(134, 42)
        Me.PictureBoxNmaxCND.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxNmaxCND.TabIndex = 16
        Me.PictureBoxNmaxCND.TabStop = False
        '
        'PictureBoxTabCD
        '
        Me.PictureBoxTabCD.Image = CType(resources.GetObject("PictureBoxTabCD.Image"), System.Drawing.Image)
        Me.PictureBoxTabCD.Location = New System.Drawing.Point(504, 94)
        Me.PictureBoxTabCD.Name = "PictureBoxTabCD"
        Me.PictureBoxTabCD.Size = New System.Drawing.Size(177, 369)
        Me.PictureBoxTabCD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxTabCD.TabIndex = 15
        Me.PictureBoxTabCD.TabStop = False
        '
        'UnitsControlEc8_M
        '
        Me.UnitsControlEc8_M.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEc8_M.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEc8_M.Location = New System.Drawing.Point(124, 169)
        Me.UnitsControlEc8_M.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEc8_M.Name = "UnitsControlEc8_M"
        Me.UnitsControlEc8_M.Size = New System.Drawing.Size(142, 33)
        Me.UnitsControlEc8_M.TabIndex = 14
        '
        'UnitsControlEc8_V
        '
        Me.UnitsControlEc8_V.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEc8_V.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEc8_V.Location = New System.Drawing.Point(124, 125)
        Me.UnitsControlEc8_V.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEc8_V.Name = "UnitsControlEc8_V"
        Me.UnitsControlEc8_V.Size = New System.Drawing.Size(142, 33)
        Me.UnitsControlEc8_V.TabIndex = 13
        '
        'UnitsControlEc8_N
        '
        Me.UnitsControlEc8_N.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlEc8_N.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControlEc8_N.Location = New System.Drawing.Point(124, 74)
        Me.UnitsControlEc8_N.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlEc8_N.Name = "UnitsControlEc8_N"
        Me.UnitsControlEc8_N.Size = New System.Drawing.Size(142, 33)
        Me.UnitsControlEc8_N.TabIndex = 12
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label74.Location = New System.Drawing.Point(100, 171)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(21, 24)
        Me.Label74.TabIndex = 11
        Me.Label74.Text = "="
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(100, 128)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(21, 24)
        Me.Label73.TabIndex = 10
        Me.Label73.Text = "="
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label64.Location = New System.Drawing.Point(100, 78)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(21, 24)
        Me.Label64.TabIndex = 9
        Me.Label64.Text = "="
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(4, 160)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(102, 48)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 8
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(9, 117)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(85, 44)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 7
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(9, 67)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(85, 44)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 6
        Me.PictureBox2.TabStop = False
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(361, 17)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(21, 24)
        Me.Label65.TabIndex = 5
        Me.Label65.Text = "="
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(517, 17)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 24)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "(F.1)"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Symbol", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label20.Location = New System.Drawing.Point(469, 17)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 23)
        Me.Label20.TabIndex = 1
        Me.Label20.Text = "£ 0"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(346, 57)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.GroupBox13)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(701, 469)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Risultati della verifica"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.uc_qSd)
        Me.GroupBox13.Controls.Add(Me.uc_Nrd)
        Me.GroupBox13.Controls.Add(Me.Label51)
        Me.GroupBox13.Controls.Add(Me.LabelMinore)
        Me.GroupBox13.Controls.Add(Me.LabelMinore2)
        Me.GroupBox13.Controls.Add(Me.Label48)
        Me.GroupBox13.Controls.Add(Me.uc_Nsd)
        Me.GroupBox13.Controls.Add(Me.uc_qRd)
        Me.GroupBox13.Controls.Add(Me.Label71)
        Me.GroupBox13.Controls.Add(Me.Label63)
        Me.GroupBox13.Controls.Add(Me.Label72)
        Me.GroupBox13.Controls.Add(Me.Label22)
        Me.GroupBox13.Controls.Add(Me.Label54)
        Me.GroupBox13.Controls.Add(Me.Label49)
        Me.GroupBox13.Controls.Add(Me.Label56)
        Me.GroupBox13.Controls.Add(Me.Label55)
        Me.GroupBox13.Controls.Add(Me.Label53)
        Me.GroupBox13.Controls.Add(Me.Label52)
        Me.GroupBox13.Location = New System.Drawing.Point(6, 24)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(668, 178)
        Me.GroupBox13.TabIndex = 12
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Carico limite e verifica di sicurezza"
        '
        'uc_qSd
        '
        Me.uc_qSd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_qSd.BackColor = System.Drawing.Color.Transparent
        Me.uc_qSd.Location = New System.Drawing.Point(174, 39)
        Me.uc_qSd.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_qSd.Name = "uc_qSd"
        Me.uc_qSd.Size = New System.Drawing.Size(149, 38)
        Me.uc_qSd.TabIndex = 8
        '
        'uc_Nrd
        '
        Me.uc_Nrd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_Nrd.BackColor = System.Drawing.Color.Transparent
        Me.uc_Nrd.Location = New System.Drawing.Point(510, 101)
        Me.uc_Nrd.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_Nrd.Name = "uc_Nrd"
        Me.uc_Nrd.Size = New System.Drawing.Size(149, 38)
        Me.uc_Nrd.TabIndex = 2
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(124, 47)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(13, 13)
        Me.Label51.TabIndex = 7
        Me.Label51.Text = "q"
        '
        'LabelMinore
        '
        Me.LabelMinore.AutoSize = True
        Me.LabelMinore.Location = New System.Drawing.Point(326, 47)
        Me.LabelMinore.Name = "LabelMinore"
        Me.LabelMinore.Size = New System.Drawing.Size(13, 13)
        Me.LabelMinore.TabIndex = 1
        Me.LabelMinore.Text = "<"
        '
        'LabelMinore2
        '
        Me.LabelMinore2.AutoSize = True
        Me.LabelMinore2.Location = New System.Drawing.Point(326, 112)
        Me.LabelMinore2.Name = "LabelMinore2"
        Me.LabelMinore2.Size = New System.Drawing.Size(13, 13)
        Me.LabelMinore2.TabIndex = 1
        Me.LabelMinore2.Text = "<"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(462, 112)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(15, 13)
        Me.Label48.TabIndex = 1
        Me.Label48.Text = "N"
        '
        'uc_Nsd
        '
        Me.uc_Nsd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_Nsd.BackColor = System.Drawing.Color.Transparent
        Me.uc_Nsd.Location = New System.Drawing.Point(174, 101)
        Me.uc_Nsd.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_Nsd.Name = "uc_Nsd"
        Me.uc_Nsd.Size = New System.Drawing.Size(149, 38)
        Me.uc_Nsd.TabIndex = 9
        '
        'uc_qRd
        '
        Me.uc_qRd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.uc_qRd.BackColor = System.Drawing.Color.Transparent
        Me.uc_qRd.Location = New System.Drawing.Point(510, 39)
        Me.uc_qRd.Margin = New System.Windows.Forms.Padding(0)
        Me.uc_qRd.Name = "uc_qRd"
        Me.uc_qRd.Size = New System.Drawing.Size(149, 38)
        Me.uc_qRd.TabIndex = 2
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(12, 112)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(85, 13)
        Me.Label71.TabIndex = 1
        Me.Label71.Text = "Sforzo risultante:"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(349, 112)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(107, 13)
        Me.Label63.TabIndex = 1
        Me.Label63.Text = "Resistenza risultante:"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(10, 47)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(112, 13)
        Me.Label72.TabIndex = 1
        Me.Label72.Text = "Pressione sollecitante:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(392, 47)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(62, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Resistenza:"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(471, 55)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(21, 13)
        Me.Label54.TabIndex = 1
        Me.Label54.Text = "Rd"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(460, 47)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(13, 13)
        Me.Label49.TabIndex = 1
        Me.Label49.Text = "q"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(472, 123)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(21, 13)
        Me.Label56.TabIndex = 6
        Me.Label56.Text = "Rd"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(134, 123)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(20, 13)
        Me.Label55.TabIndex = 6
        Me.Label55.Text = "Sd"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(134, 55)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(20, 13)
        Me.Label53.TabIndex = 6
        Me.Label53.Text = "Sd"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(124, 112)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(15, 13)
        Me.Label52.TabIndex = 6
        Me.Label52.Text = "N"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CGauge1)
        Me.GroupBox6.Controls.Add(Me.ucFs)
        Me.GroupBox6.Controls.Add(Me.LabelTipoRottura2)
        Me.GroupBox6.Controls.Add(Me.LabelVerifica)
        Me.GroupBox6.Controls.Add(Me.Label50)
        Me.GroupBox6.Location = New System.Drawing.Point(6, 230)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(668, 191)
        Me.GroupBox6.TabIndex = 11
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Coefficiente di sicurezza e tipo di rottura"
        '
        'CGauge1
        '
        Me.CGauge1.BackColor = System.Drawing.Color.Transparent
        Me.CGauge1.BackgroundString = Nothing
        Me.CGauge1.CenterX = 87.5!
        Me.CGauge1.CenterY = 69.5!
        Me.CGauge1.Current = 200.0!
        Me.CGauge1.Location = New System.Drawing.Point(449, 30)
        Me.CGauge1.Max = 400.0!
        Me.CGauge1.Min = 0.0!
        Me.CGauge1.Name = "CGauge1"
        Me.CGauge1.NTicks = 9
        Me.CGauge1.NumericFormat = Nothing
        Me.CGauge1.PostFix = Nothing
        Me.CGauge1.Red = 100.0!
        Me.CGauge1.Size = New System.Drawing.Size(175, 139)
        Me.CGauge1.TabIndex = 10
        '
        'ucFs
        '
        Me.ucFs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucFs.BackColor = System.Drawing.Color.Transparent
        Me.ucFs.Location = New System.Drawing.Point(174, 42)
        Me.ucFs.Margin = New System.Windows.Forms.Padding(0)
        Me.ucFs.Name = "ucFs"
        Me.ucFs.Size = New System.Drawing.Size(202, 38)
        Me.ucFs.TabIndex = 2
        '
        'LabelTipoRottura2
        '
        Me.LabelTipoRottura2.AutoSize = True
        Me.LabelTipoRottura2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTipoRottura2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelTipoRottura2.Location = New System.Drawing.Point(43, 143)
        Me.LabelTipoRottura2.Name = "LabelTipoRottura2"
        Me.LabelTipoRottura2.Size = New System.Drawing.Size(158, 20)
        Me.LabelTipoRottura2.TabIndex = 1
        Me.LabelTipoRottura2.Text = "LabelTipoRottura2"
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
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.LightGray
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 518)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStrip2.Size = New System.Drawing.Size(735, 30)
        Me.ToolStrip2.TabIndex = 34
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'frmDettaglioVerificaGeoA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(735, 548)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDettaglioVerificaGeoA"
        Me.Text = "3DMgeo - Dettaglio verifica capacità portante (SLU.GEO.A)"
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTabCND, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxF_CD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNmaxCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxF_CND, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxNmaxCND, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTabCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
