Partial Class frmSchedaTerreno
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ComboBox36 = New System.Windows.Forms.ComboBox()
        Me.TabControl2 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ComboBoxTypeSoilEC8 = New System.Windows.Forms.ComboBox()
        Me.gbCD_SLU = New System.Windows.Forms.GroupBox()
        Me.LabelCD_SLU = New System.Windows.Forms.Label()
        Me.cbCD_SLU = New System.Windows.Forms.CheckBox()
        Me.bCD_SLU = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelCoesione = New System.Windows.Forms.Label()
        Me.RichLabelAngoloAttrito = New _3DMCore.RichLabel()
        Me.LabelAngoloAttrito = New System.Windows.Forms.Label()
        Me.RichLabelCoesioneDrenata = New _3DMCore.RichLabel()
        Me.gbCND_SLU = New System.Windows.Forms.GroupBox()
        Me.LabelCND_SLU = New System.Windows.Forms.Label()
        Me.cbCND_SLU = New System.Windows.Forms.CheckBox()
        Me.bCND_SLU = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.RichLabelCoesioneNonDrenata = New _3DMCore.RichLabel()
        Me.LabelCoesioneNonDrenata = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.cbCD_SLE = New System.Windows.Forms.CheckBox()
        Me.gbCND_SLE = New System.Windows.Forms.GroupBox()
        Me.cbCND_SLE = New System.Windows.Forms.CheckBox()
        Me.LabelCND_SLE = New System.Windows.Forms.Label()
        Me.bCND_SLE = New System.Windows.Forms.Button()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelEed = New System.Windows.Forms.Label()
        Me.RichLabelEu = New _3DMCore.RichLabel()
        Me.LabelEu = New System.Windows.Forms.Label()
        Me.RichLabelEed = New _3DMCore.RichLabel()
        Me.gbCD_SLE = New System.Windows.Forms.GroupBox()
        Me.LabelCD_SLE = New System.Windows.Forms.Label()
        Me.bCD_SLE = New System.Windows.Forms.Button()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelNspt = New System.Windows.Forms.Label()
        Me.RichLabelNspt = New _3DMCore.RichLabel()
        Me.LabelE_CD = New System.Windows.Forms.Label()
        Me.RichLabelE_CD = New _3DMCore.RichLabel()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.rDescrizioneEstesa = New System.Windows.Forms.RichTextBox()
        Me.rDescrizioneBreve = New System.Windows.Forms.RichTextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Button65 = New System.Windows.Forms.Button()
        Me.cbValoriDefault = New System.Windows.Forms.CheckBox()
        Me.cbTipoTerreno = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel()
        Me.RichLabelVelocitàVs = New _3DMCore.RichLabel()
        Me.RichLabelGammaEff = New _3DMCore.RichLabel()
        Me.RichLabelGamma = New _3DMCore.RichLabel()
        Me.LabelGamma = New System.Windows.Forms.Label()
        Me.LabelGammaEff = New System.Windows.Forms.Label()
        Me.LabelVs = New System.Windows.Forms.Label()
        Me.ButtonAltriParametri = New System.Windows.Forms.Button()
        Me.ButtonModifica1 = New System.Windows.Forms.Button()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.CPictureChoice1 = New _3DMCore.cPictureChoice()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox_CND_SLU = New System.Windows.Forms.GroupBox()
        Me.ButtonCND = New System.Windows.Forms.Button()
        Me.ucCoesioneNonDrenata = New _3DMCore.UnitsControl()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox_CD_SLU = New System.Windows.Forms.GroupBox()
        Me.ButtonCD = New System.Windows.Forms.Button()
        Me.ucAngoloAttritoDrenata = New _3DMCore.UnitsControl()
        Me.ucCoesioneDrenata = New _3DMCore.UnitsControl()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.RadioButtonVs = New System.Windows.Forms.RadioButton()
        Me.RadioButtonG = New System.Windows.Forms.RadioButton()
        Me.ucVelocitaVs = New _3DMCore.UnitsControl()
        Me.ucG = New _3DMCore.UnitsControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBoxCalcolaPeso = New System.Windows.Forms.CheckBox()
        Me.GroupBoxCalcolaPeso = New System.Windows.Forms.GroupBox()
        Me.ucContenutoAcqua = New _3DMCore.UnitsControl()
        Me.ucPesoSpecifcicoGrani = New _3DMCore.UnitsControl()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ucPesoSpecificoEfficace = New _3DMCore.UnitsControl()
        Me.ucPesoSpecifico = New _3DMCore.UnitsControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox_CD_SLE = New System.Windows.Forms.GroupBox()
        Me.GroupBoxBB = New System.Windows.Forms.GroupBox()
        Me.CheckBoxBB_ghiaia = New System.Windows.Forms.CheckBox()
        Me.CheckBoxBB_sabbia = New System.Windows.Forms.CheckBox()
        Me.ucN_CD = New _3DMCore.UnitsControl()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBoxSchmertmann = New System.Windows.Forms.GroupBox()
        Me.CheckBoxCalcolaE_CD = New System.Windows.Forms.CheckBox()
        Me.GroupBoxCalcolaE_CD = New System.Windows.Forms.GroupBox()
        Me.ucVelocitaVp_CD = New _3DMCore.UnitsControl()
        Me.RadioButtonOCR = New System.Windows.Forms.RadioButton()
        Me.RadioButtonVp = New System.Windows.Forms.RadioButton()
        Me.ucOCR = New _3DMCore.UnitsControl()
        Me.ucE_CD = New _3DMCore.UnitsControl()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox_CND_SLE = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxCalcolaEed = New System.Windows.Forms.GroupBox()
        Me.ucVelocitaVp_CND = New _3DMCore.UnitsControl()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ucEed = New _3DMCore.UnitsControl()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CheckBoxCalcolaEed_CND = New System.Windows.Forms.CheckBox()
        Me.GroupBoxPadfield = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ucCedFinale = New _3DMCore.UnitsControl()
        Me.ucCedIniziale = New _3DMCore.UnitsControl()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBoxPS = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBoxSkempton = New System.Windows.Forms.GroupBox()
        Me.CheckBoxCalcolaEu_CND = New System.Windows.Forms.CheckBox()
        Me.ucEu = New _3DMCore.UnitsControl()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.gbCD_SLU.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbCND_SLU.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.gbCND_SLE.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.gbCD_SLE.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox_CND_SLU.SuspendLayout()
        Me.GroupBox_CD_SLU.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBoxCalcolaPeso.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox_CD_SLE.SuspendLayout()
        Me.GroupBoxBB.SuspendLayout()
        Me.GroupBoxSchmertmann.SuspendLayout()
        Me.GroupBoxCalcolaE_CD.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox_CND_SLE.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxCalcolaEed.SuspendLayout()
        Me.GroupBoxPadfield.SuspendLayout()
        Me.GroupBoxSkempton.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel1.Controls.Add(Me.ComboBox36)
        Me.Panel1.Controls.Add(Me.TabControl2)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.Label52)
        Me.Panel1.Controls.Add(Me.CPictureChoice1)
        Me.Panel1.Controls.Add(Me.Button7)
        Me.Panel1.Location = New System.Drawing.Point(19, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(988, 620)
        Me.Panel1.TabIndex = 0
        '
        'ComboBox36
        '
        Me.ComboBox36.FormattingEnabled = True
        Me.ComboBox36.Location = New System.Drawing.Point(17, 281)
        Me.ComboBox36.Name = "ComboBox36"
        Me.ComboBox36.Size = New System.Drawing.Size(86, 21)
        Me.ComboBox36.TabIndex = 40
        Me.ComboBox36.Visible = False
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl2.ItemSize = New System.Drawing.Size(96, 30)
        Me.TabControl2.Location = New System.Drawing.Point(170, 231)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(786, 386)
        Me.TabControl2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl2.TabIndex = 39
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.Label23)
        Me.TabPage4.Controls.Add(Me.Label22)
        Me.TabPage4.Controls.Add(Me.ComboBoxTypeSoilEC8)
        Me.TabPage4.Controls.Add(Me.gbCD_SLU)
        Me.TabPage4.Controls.Add(Me.gbCND_SLU)
        Me.TabPage4.Location = New System.Drawing.Point(4, 34)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(778, 348)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Parametri per le verifiche agli SLU"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(499, 325)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(152, 13)
        Me.Label23.TabIndex = 41
        Me.Label23.Text = "(cfr. F.6, UNI EN 1998-5:2005)"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 325)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(51, 13)
        Me.Label22.TabIndex = 40
        Me.Label22.Text = "Tipo EC8"
        '
        'ComboBoxTypeSoilEC8
        '
        Me.ComboBoxTypeSoilEC8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTypeSoilEC8.FormattingEnabled = True
        Me.ComboBoxTypeSoilEC8.Items.AddRange(New Object() {"Sabbie da medio dense a dense", "Sabbie sciolte secche", "Sabbie sciolte sature", "Argille non sensibili", "Argille sensibili"})
        Me.ComboBoxTypeSoilEC8.Location = New System.Drawing.Point(69, 322)
        Me.ComboBoxTypeSoilEC8.Name = "ComboBoxTypeSoilEC8"
        Me.ComboBoxTypeSoilEC8.Size = New System.Drawing.Size(412, 21)
        Me.ComboBoxTypeSoilEC8.TabIndex = 39
        '
        'gbCD_SLU
        '
        Me.gbCD_SLU.Controls.Add(Me.LabelCD_SLU)
        Me.gbCD_SLU.Controls.Add(Me.cbCD_SLU)
        Me.gbCD_SLU.Controls.Add(Me.bCD_SLU)
        Me.gbCD_SLU.Controls.Add(Me.TableLayoutPanel1)
        Me.gbCD_SLU.Location = New System.Drawing.Point(6, 12)
        Me.gbCD_SLU.Name = "gbCD_SLU"
        Me.gbCD_SLU.Size = New System.Drawing.Size(755, 158)
        Me.gbCD_SLU.TabIndex = 37
        Me.gbCD_SLU.TabStop = False
        Me.gbCD_SLU.Text = "Parametri geotecnici in condizioni drenate"
        '
        'LabelCD_SLU
        '
        Me.LabelCD_SLU.AutoSize = True
        Me.LabelCD_SLU.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCD_SLU.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCD_SLU.Location = New System.Drawing.Point(8, 22)
        Me.LabelCD_SLU.Name = "LabelCD_SLU"
        Me.LabelCD_SLU.Size = New System.Drawing.Size(97, 15)
        Me.LabelCD_SLU.TabIndex = 36
        Me.LabelCD_SLU.Text = "LabelCD_SLU"
        '
        'cbCD_SLU
        '
        Me.cbCD_SLU.AutoSize = True
        Me.cbCD_SLU.Location = New System.Drawing.Point(494, 69)
        Me.cbCD_SLU.Name = "cbCD_SLU"
        Me.cbCD_SLU.Size = New System.Drawing.Size(182, 17)
        Me.cbCD_SLU.TabIndex = 2
        Me.cbCD_SLU.Text = "Considera in condizioni drenate..."
        Me.cbCD_SLU.UseVisualStyleBackColor = True
        '
        'bCD_SLU
        '
        Me.bCD_SLU.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bCD_SLU.Location = New System.Drawing.Point(491, 107)
        Me.bCD_SLU.Name = "bCD_SLU"
        Me.bCD_SLU.Size = New System.Drawing.Size(247, 30)
        Me.bCD_SLU.TabIndex = 35
        Me.bCD_SLU.Text = "Modifica..."
        Me.bCD_SLU.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.42857!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.57143!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelCoesione, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabelAngoloAttrito, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelAngoloAttrito, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RichLabelCoesioneDrenata, 0, 0)
        Me.TableLayoutPanel1.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(PesoSpecificoEfficace_case, 55)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(465, 90)
        Me.TableLayoutPanel1.TabIndex = 20
        '
        'LabelCoesione
        '
        Me.LabelCoesione.AutoSize = True
        Me.LabelCoesione.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelCoesione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCoesione.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCoesione.Location = New System.Drawing.Point(332, 1)
        Me.LabelCoesione.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelCoesione.Name = "LabelCoesione"
        Me.LabelCoesione.Size = New System.Drawing.Size(132, 43)
        Me.LabelCoesione.TabIndex = 28
        Me.LabelCoesione.Text = "0.0"
        Me.LabelCoesione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabelAngoloAttrito
        '
        Me.RichLabelAngoloAttrito.AutoSize = True
        Me.RichLabelAngoloAttrito.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelAngoloAttrito.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelAngoloAttrito.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabelAngoloAttrito.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelAngoloAttrito.Location = New System.Drawing.Point(1, 45)
        Me.RichLabelAngoloAttrito.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelAngoloAttrito.Name = "RichLabelAngoloAttrito"
        Me.RichLabelAngoloAttrito.RichText = "Angolo di attrito interno drenato, £@fç'"
        Me.RichLabelAngoloAttrito.Size = New System.Drawing.Size(330, 44)
        Me.RichLabelAngoloAttrito.TabIndex = 27
        '
        'LabelAngoloAttrito
        '
        Me.LabelAngoloAttrito.AutoSize = True
        Me.LabelAngoloAttrito.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelAngoloAttrito.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelAngoloAttrito.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelAngoloAttrito.Location = New System.Drawing.Point(332, 45)
        Me.LabelAngoloAttrito.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelAngoloAttrito.Name = "LabelAngoloAttrito"
        Me.LabelAngoloAttrito.Size = New System.Drawing.Size(132, 44)
        Me.LabelAngoloAttrito.TabIndex = 26
        Me.LabelAngoloAttrito.Text = "0.0"
        Me.LabelAngoloAttrito.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabelCoesioneDrenata
        '
        Me.RichLabelCoesioneDrenata.AutoSize = True
        Me.RichLabelCoesioneDrenata.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelCoesioneDrenata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelCoesioneDrenata.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabelCoesioneDrenata.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelCoesioneDrenata.Location = New System.Drawing.Point(1, 1)
        Me.RichLabelCoesioneDrenata.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelCoesioneDrenata.Name = "RichLabelCoesioneDrenata"
        Me.RichLabelCoesioneDrenata.RichText = "Coesione drenata, £c'"
        Me.RichLabelCoesioneDrenata.Size = New System.Drawing.Size(330, 43)
        Me.RichLabelCoesioneDrenata.TabIndex = 25
        '
        'gbCND_SLU
        '
        Me.gbCND_SLU.Controls.Add(Me.LabelCND_SLU)
        Me.gbCND_SLU.Controls.Add(Me.cbCND_SLU)
        Me.gbCND_SLU.Controls.Add(Me.bCND_SLU)
        Me.gbCND_SLU.Controls.Add(Me.TableLayoutPanel2)
        Me.gbCND_SLU.Location = New System.Drawing.Point(3, 179)
        Me.gbCND_SLU.Name = "gbCND_SLU"
        Me.gbCND_SLU.Size = New System.Drawing.Size(758, 137)
        Me.gbCND_SLU.TabIndex = 38
        Me.gbCND_SLU.TabStop = False
        Me.gbCND_SLU.Text = "Parametri geotecnici in condizioni non drenate"
        '
        'LabelCND_SLU
        '
        Me.LabelCND_SLU.AutoSize = True
        Me.LabelCND_SLU.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCND_SLU.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCND_SLU.Location = New System.Drawing.Point(G_case, 23)
        Me.LabelCND_SLU.Name = "LabelCND_SLU"
        Me.LabelCND_SLU.Size = New System.Drawing.Size(107, 15)
        Me.LabelCND_SLU.TabIndex = 36
        Me.LabelCND_SLU.Text = "LabelCND_SLU"
        '
        'cbCND_SLU
        '
        Me.cbCND_SLU.AutoSize = True
        Me.cbCND_SLU.Location = New System.Drawing.Point(499, 56)
        Me.cbCND_SLU.Name = "cbCND_SLU"
        Me.cbCND_SLU.Size = New System.Drawing.Size(203, 17)
        Me.cbCND_SLU.TabIndex = 2
        Me.cbCND_SLU.Text = "Considera in condizioni non drenate..."
        Me.cbCND_SLU.UseVisualStyleBackColor = True
        '
        'bCND_SLU
        '
        Me.bCND_SLU.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bCND_SLU.Location = New System.Drawing.Point(499, 84)
        Me.bCND_SLU.Name = "bCND_SLU"
        Me.bCND_SLU.Size = New System.Drawing.Size(244, 30)
        Me.bCND_SLU.TabIndex = 36
        Me.bCND_SLU.Text = "Modifica..."
        Me.bCND_SLU.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.42857!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.57143!))
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabelCoesioneNonDrenata, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelCoesioneNonDrenata, 1, 0)
        Me.TableLayoutPanel2.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(12, 57)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 51.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 51.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(465, 52)
        Me.TableLayoutPanel2.TabIndex = 20
        '
        'RichLabelCoesioneNonDrenata
        '
        Me.RichLabelCoesioneNonDrenata.AutoSize = True
        Me.RichLabelCoesioneNonDrenata.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelCoesioneNonDrenata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelCoesioneNonDrenata.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabelCoesioneNonDrenata.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelCoesioneNonDrenata.Location = New System.Drawing.Point(1, 1)
        Me.RichLabelCoesioneNonDrenata.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelCoesioneNonDrenata.Name = "RichLabelCoesioneNonDrenata"
        Me.RichLabelCoesioneNonDrenata.RichText = "Coesione non drenata, £c_u"
        Me.RichLabelCoesioneNonDrenata.Size = New System.Drawing.Size(330, 50)
        Me.RichLabelCoesioneNonDrenata.TabIndex = 23
        '
        'LabelCoesioneNonDrenata
        '
        Me.LabelCoesioneNonDrenata.AutoSize = True
        Me.LabelCoesioneNonDrenata.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelCoesioneNonDrenata.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelCoesioneNonDrenata.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelCoesioneNonDrenata.Location = New System.Drawing.Point(332, 1)
        Me.LabelCoesioneNonDrenata.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelCoesioneNonDrenata.Name = "LabelCoesioneNonDrenata"
        Me.LabelCoesioneNonDrenata.Size = New System.Drawing.Size(132, 50)
        Me.LabelCoesioneNonDrenata.TabIndex = 1
        Me.LabelCoesioneNonDrenata.Text = "0.0"
        Me.LabelCoesioneNonDrenata.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.cbCD_SLE)
        Me.TabPage5.Controls.Add(Me.gbCND_SLE)
        Me.TabPage5.Controls.Add(Me.gbCD_SLE)
        Me.TabPage5.Location = New System.Drawing.Point(4, 34)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(778, 348)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Parametri per le verifiche agli SLE"
        '
        'cbCD_SLE
        '
        Me.cbCD_SLE.AutoSize = True
        Me.cbCD_SLE.Location = New System.Drawing.Point(497, 60)
        Me.cbCD_SLE.Name = "cbCD_SLE"
        Me.cbCD_SLE.Size = New System.Drawing.Size(145, 17)
        Me.cbCD_SLE.TabIndex = 4
        Me.cbCD_SLE.Text = "Terreno a grana grossa..."
        Me.cbCD_SLE.UseVisualStyleBackColor = True
        '
        'gbCND_SLE
        '
        Me.gbCND_SLE.Controls.Add(Me.cbCND_SLE)
        Me.gbCND_SLE.Controls.Add(Me.LabelCND_SLE)
        Me.gbCND_SLE.Controls.Add(Me.bCND_SLE)
        Me.gbCND_SLE.Controls.Add(Me.TableLayoutPanel4)
        Me.gbCND_SLE.Location = New System.Drawing.Point(6, 181)
        Me.gbCND_SLE.Name = "gbCND_SLE"
        Me.gbCND_SLE.Size = New System.Drawing.Size(755, 138)
        Me.gbCND_SLE.TabIndex = 37
        Me.gbCND_SLE.TabStop = False
        Me.gbCND_SLE.Text = "Parametri geotecnici per terreni a grana fine"
        '
        'cbCND_SLE
        '
        Me.cbCND_SLE.AutoSize = True
        Me.cbCND_SLE.Location = New System.Drawing.Point(491, 54)
        Me.cbCND_SLE.Name = "cbCND_SLE"
        Me.cbCND_SLE.Size = New System.Drawing.Size(131, 17)
        Me.cbCND_SLE.TabIndex = 5
        Me.cbCND_SLE.Text = "Terreno a grana fine..."
        Me.cbCND_SLE.UseVisualStyleBackColor = True
        '
        'LabelCND_SLE
        '
        Me.LabelCND_SLE.AutoSize = True
        Me.LabelCND_SLE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCND_SLE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCND_SLE.Location = New System.Drawing.Point(8, 20)
        Me.LabelCND_SLE.Name = "LabelCND_SLE"
        Me.LabelCND_SLE.Size = New System.Drawing.Size(365, 15)
        Me.LabelCND_SLE.TabIndex = 5
        Me.LabelCND_SLE.Text = "Selezionare un metodo dal menu ""Opzioni geotecniche"""
        '
        'bCND_SLE
        '
        Me.bCND_SLE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bCND_SLE.Location = New System.Drawing.Point(491, 82)
        Me.bCND_SLE.Name = "bCND_SLE"
        Me.bCND_SLE.Size = New System.Drawing.Size(247, 30)
        Me.bCND_SLE.TabIndex = 35
        Me.bCND_SLE.Text = "Modifica..."
        Me.bCND_SLE.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.42857!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.57143!))
        Me.TableLayoutPanel4.Controls.Add(Me.LabelEed, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.RichLabelEu, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.LabelEu, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.RichLabelEed, 0, 0)
        Me.TableLayoutPanel4.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(6, 47)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(465, 72)
        Me.TableLayoutPanel4.TabIndex = 20
        '
        'LabelEed
        '
        Me.LabelEed.AutoSize = True
        Me.LabelEed.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelEed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelEed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelEed.Location = New System.Drawing.Point(332, 1)
        Me.LabelEed.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelEed.Name = "LabelEed"
        Me.LabelEed.Size = New System.Drawing.Size(132, 34)
        Me.LabelEed.TabIndex = 28
        Me.LabelEed.Text = "0.0"
        Me.LabelEed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabelEu
        '
        Me.RichLabelEu.AutoSize = True
        Me.RichLabelEu.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelEu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelEu.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.RichLabelEu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelEu.Location = New System.Drawing.Point(1, 36)
        Me.RichLabelEu.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelEu.Name = "RichLabelEu"
        Me.RichLabelEu.RichText = "Modulo di elasticità non drenato, £E_u"
        Me.RichLabelEu.Size = New System.Drawing.Size(330, 35)
        Me.RichLabelEu.TabIndex = 27
        '
        'LabelEu
        '
        Me.LabelEu.AutoSize = True
        Me.LabelEu.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelEu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelEu.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelEu.Location = New System.Drawing.Point(332, 36)
        Me.LabelEu.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelEu.Name = "LabelEu"
        Me.LabelEu.Size = New System.Drawing.Size(132, 35)
        Me.LabelEu.TabIndex = 26
        Me.LabelEu.Text = "0.0"
        Me.LabelEu.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabelEed
        '
        Me.RichLabelEed.AutoSize = True
        Me.RichLabelEed.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelEed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelEed.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.RichLabelEed.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelEed.Location = New System.Drawing.Point(1, 1)
        Me.RichLabelEed.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelEed.Name = "RichLabelEed"
        Me.RichLabelEed.RichText = "Modulo di elasticità edometrico, £E_ed"
        Me.RichLabelEed.Size = New System.Drawing.Size(330, 34)
        Me.RichLabelEed.TabIndex = 25
        '
        'gbCD_SLE
        '
        Me.gbCD_SLE.Controls.Add(Me.LabelCD_SLE)
        Me.gbCD_SLE.Controls.Add(Me.bCD_SLE)
        Me.gbCD_SLE.Controls.Add(Me.TableLayoutPanel3)
        Me.gbCD_SLE.Location = New System.Drawing.Point(6, 6)
        Me.gbCD_SLE.Name = "gbCD_SLE"
        Me.gbCD_SLE.Size = New System.Drawing.Size(755, 144)
        Me.gbCD_SLE.TabIndex = 37
        Me.gbCD_SLE.TabStop = False
        Me.gbCD_SLE.Text = "Parametri geotecnici per terreni a grana grossa"
        '
        'LabelCD_SLE
        '
        Me.LabelCD_SLE.AutoSize = True
        Me.LabelCD_SLE.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCD_SLE.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCD_SLE.Location = New System.Drawing.Point(7, 21)
        Me.LabelCD_SLE.Name = "LabelCD_SLE"
        Me.LabelCD_SLE.Size = New System.Drawing.Size(365, 15)
        Me.LabelCD_SLE.TabIndex = 1
        Me.LabelCD_SLE.Text = "Selezionare un metodo dal menu ""Opzioni geotecniche"""
        '
        'bCD_SLE
        '
        Me.bCD_SLE.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.bCD_SLE.Location = New System.Drawing.Point(491, 87)
        Me.bCD_SLE.Name = "bCD_SLE"
        Me.bCD_SLE.Size = New System.Drawing.Size(247, 30)
        Me.bCD_SLE.TabIndex = 35
        Me.bCD_SLE.Text = "Modifica..."
        Me.bCD_SLE.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.42857!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.57143!))
        Me.TableLayoutPanel3.Controls.Add(Me.LabelNspt, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabelNspt, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.LabelE_CD, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabelE_CD, 0, 0)
        Me.TableLayoutPanel3.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(PesoSpecificoEfficace_case, 50)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(465, 74)
        Me.TableLayoutPanel3.TabIndex = 20
        '
        'LabelNspt
        '
        Me.LabelNspt.AutoSize = True
        Me.LabelNspt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelNspt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelNspt.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelNspt.Location = New System.Drawing.Point(332, 37)
        Me.LabelNspt.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelNspt.Name = "LabelNspt"
        Me.LabelNspt.Size = New System.Drawing.Size(132, 36)
        Me.LabelNspt.TabIndex = 30
        Me.LabelNspt.Text = "0.0"
        Me.LabelNspt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabelNspt
        '
        Me.RichLabelNspt.AutoSize = True
        Me.RichLabelNspt.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelNspt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelNspt.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.RichLabelNspt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelNspt.Location = New System.Drawing.Point(1, 37)
        Me.RichLabelNspt.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelNspt.Name = "RichLabelNspt"
        Me.RichLabelNspt.RichText = "Numero di colpi (metodo di Burland & Burbidge), £N_Spt"
        Me.RichLabelNspt.Size = New System.Drawing.Size(330, 36)
        Me.RichLabelNspt.TabIndex = 29
        '
        'LabelE_CD
        '
        Me.LabelE_CD.AutoSize = True
        Me.LabelE_CD.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelE_CD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelE_CD.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelE_CD.Location = New System.Drawing.Point(332, 1)
        Me.LabelE_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelE_CD.Name = "LabelE_CD"
        Me.LabelE_CD.Size = New System.Drawing.Size(132, 35)
        Me.LabelE_CD.TabIndex = 28
        Me.LabelE_CD.Text = "0.0"
        Me.LabelE_CD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RichLabelE_CD
        '
        Me.RichLabelE_CD.AutoSize = True
        Me.RichLabelE_CD.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelE_CD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelE_CD.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold)
        Me.RichLabelE_CD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelE_CD.Location = New System.Drawing.Point(1, 1)
        Me.RichLabelE_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelE_CD.Name = "RichLabelE_CD"
        Me.RichLabelE_CD.RichText = "Modulo di elasticità (metodo di Schmertmann), £E"
        Me.RichLabelE_CD.Size = New System.Drawing.Size(330, 35)
        Me.RichLabelE_CD.TabIndex = 25
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.Label9)
        Me.TabPage6.Controls.Add(Me.rDescrizioneEstesa)
        Me.TabPage6.Controls.Add(Me.rDescrizioneBreve)
        Me.TabPage6.Location = New System.Drawing.Point(4, 34)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(778, 348)
        Me.TabPage6.TabIndex = 2
        Me.TabPage6.Text = "Descrizione"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 79)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 13)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Descrizione estesa"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(92, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Descrizione breve"
        '
        'rDescrizioneEstesa
        '
        Me.rDescrizioneEstesa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rDescrizioneEstesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rDescrizioneEstesa.Location = New System.Drawing.Point(6, 102)
        Me.rDescrizioneEstesa.Name = "rDescrizioneEstesa"
        Me.rDescrizioneEstesa.Size = New System.Drawing.Size(755, 204)
        Me.rDescrizioneEstesa.TabIndex = 0
        Me.rDescrizioneEstesa.Text = ""
        '
        'rDescrizioneBreve
        '
        Me.rDescrizioneBreve.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rDescrizioneBreve.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rDescrizioneBreve.Location = New System.Drawing.Point(6, 36)
        Me.rDescrizioneBreve.Name = "rDescrizioneBreve"
        Me.rDescrizioneBreve.Size = New System.Drawing.Size(755, 33)
        Me.rDescrizioneBreve.TabIndex = 0
        Me.rDescrizioneBreve.Text = ""
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Button65)
        Me.GroupBox3.Controls.Add(Me.cbValoriDefault)
        Me.GroupBox3.Controls.Add(Me.cbTipoTerreno)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(180, 5)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(755, 71)
        Me.GroupBox3.TabIndex = 36
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tipologia di terreno"
        '
        'Button65
        '
        Me.Button65.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button65.Location = New System.Drawing.Point(491, 18)
        Me.Button65.Name = "Button65"
        Me.Button65.Size = New System.Drawing.Size(247, 40)
        Me.Button65.TabIndex = 16
        Me.Button65.Text = "Scegli tipologia..."
        Me.Button65.UseVisualStyleBackColor = True
        '
        'cbValoriDefault
        '
        Me.cbValoriDefault.AutoSize = True
        Me.cbValoriDefault.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cbValoriDefault.Location = New System.Drawing.Point(58, 45)
        Me.cbValoriDefault.Name = "cbValoriDefault"
        Me.cbValoriDefault.Size = New System.Drawing.Size(182, 17)
        Me.cbValoriDefault.TabIndex = 7
        Me.cbValoriDefault.Text = "Usa valori di default dei parametri"
        Me.cbValoriDefault.UseVisualStyleBackColor = True
        '
        'cbTipoTerreno
        '
        Me.cbTipoTerreno.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTipoTerreno.FormattingEnabled = True
        Me.cbTipoTerreno.Items.AddRange(New Object() {"Sabbia uniforme non addensata  ", "Sabbia uniforme addensata  ", "Sabbia assortita addensata  ", "Argilla tenera  ", "Argilla consistente  ", "Argilla montmorillonitica  ", "Personalizzato"})
        Me.cbTipoTerreno.Location = New System.Drawing.Point(58, 18)
        Me.cbTipoTerreno.Name = "cbTipoTerreno"
        Me.cbTipoTerreno.Size = New System.Drawing.Size(375, 21)
        Me.cbTipoTerreno.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Terreno"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel11)
        Me.GroupBox2.Controls.Add(Me.ButtonAltriParametri)
        Me.GroupBox2.Controls.Add(Me.ButtonModifica1)
        Me.GroupBox2.Location = New System.Drawing.Point(180, 78)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(755, 147)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Parametri geotecnici"
        '
        'TableLayoutPanel11
        '
        Me.TableLayoutPanel11.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel11.ColumnCount = 2
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 71.42857!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.57143!))
        Me.TableLayoutPanel11.Controls.Add(Me.RichLabelVelocitàVs, 0, 2)
        Me.TableLayoutPanel11.Controls.Add(Me.RichLabelGammaEff, 0, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.RichLabelGamma, 0, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.LabelGamma, 1, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.LabelGammaEff, 1, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.LabelVs, 1, 2)
        Me.TableLayoutPanel11.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(PesoSpecificoEfficace_case, 20)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 3
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33334!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(465, 111)
        Me.TableLayoutPanel11.TabIndex = 20
        '
        'RichLabelVelocitàVs
        '
        Me.RichLabelVelocitàVs.AutoSize = True
        Me.RichLabelVelocitàVs.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelVelocitàVs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelVelocitàVs.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabelVelocitàVs.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelVelocitàVs.Location = New System.Drawing.Point(1, 73)
        Me.RichLabelVelocitàVs.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelVelocitàVs.Name = "RichLabelVelocitàVs"
        Me.RichLabelVelocitàVs.RichText = "Velocità delle onde di taglio secundae, £V_s"
        Me.RichLabelVelocitàVs.Size = New System.Drawing.Size(330, 37)
        Me.RichLabelVelocitàVs.TabIndex = 23
        '
        'RichLabelGammaEff
        '
        Me.RichLabelGammaEff.AutoSize = True
        Me.RichLabelGammaEff.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelGammaEff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelGammaEff.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabelGammaEff.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelGammaEff.Location = New System.Drawing.Point(1, 37)
        Me.RichLabelGammaEff.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelGammaEff.Name = "RichLabelGammaEff"
        Me.RichLabelGammaEff.RichText = "Peso specifico efficace, £@gç'"
        Me.RichLabelGammaEff.Size = New System.Drawing.Size(330, 35)
        Me.RichLabelGammaEff.TabIndex = 23
        '
        'RichLabelGamma
        '
        Me.RichLabelGamma.AutoSize = True
        Me.RichLabelGamma.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabelGamma.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichLabelGamma.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichLabelGamma.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabelGamma.Location = New System.Drawing.Point(1, 1)
        Me.RichLabelGamma.Margin = New System.Windows.Forms.Padding(0)
        Me.RichLabelGamma.Name = "RichLabelGamma"
        Me.RichLabelGamma.RichText = "Peso specifico in condizioni naturali, £@g"
        Me.RichLabelGamma.Size = New System.Drawing.Size(330, 35)
        Me.RichLabelGamma.TabIndex = 23
        '
        'LabelGamma
        '
        Me.LabelGamma.AutoSize = True
        Me.LabelGamma.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelGamma.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelGamma.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGamma.Location = New System.Drawing.Point(332, 1)
        Me.LabelGamma.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelGamma.Name = "LabelGamma"
        Me.LabelGamma.Size = New System.Drawing.Size(132, 35)
        Me.LabelGamma.TabIndex = 1
        Me.LabelGamma.Text = "0.0"
        Me.LabelGamma.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelGammaEff
        '
        Me.LabelGammaEff.AutoSize = True
        Me.LabelGammaEff.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelGammaEff.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelGammaEff.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelGammaEff.Location = New System.Drawing.Point(332, 37)
        Me.LabelGammaEff.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelGammaEff.Name = "LabelGammaEff"
        Me.LabelGammaEff.Size = New System.Drawing.Size(132, 35)
        Me.LabelGammaEff.TabIndex = 1
        Me.LabelGammaEff.Text = "0.0"
        Me.LabelGammaEff.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelVs
        '
        Me.LabelVs.AutoSize = True
        Me.LabelVs.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelVs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelVs.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelVs.Location = New System.Drawing.Point(332, 73)
        Me.LabelVs.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelVs.Name = "LabelVs"
        Me.LabelVs.Size = New System.Drawing.Size(132, 37)
        Me.LabelVs.TabIndex = 1
        Me.LabelVs.Text = "0.0"
        Me.LabelVs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAltriParametri
        '
        Me.ButtonAltriParametri.Location = New System.Drawing.Point(491, 19)
        Me.ButtonAltriParametri.Name = "ButtonAltriParametri"
        Me.ButtonAltriParametri.Size = New System.Drawing.Size(247, 47)
        Me.ButtonAltriParametri.TabIndex = 7
        Me.ButtonAltriParametri.Text = "Visualizza gli altri " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "parametri geotecnici"
        Me.ButtonAltriParametri.UseVisualStyleBackColor = True
        '
        'ButtonModifica1
        '
        Me.ButtonModifica1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonModifica1.Location = New System.Drawing.Point(491, 96)
        Me.ButtonModifica1.Name = "ButtonModifica1"
        Me.ButtonModifica1.Size = New System.Drawing.Size(247, 30)
        Me.ButtonModifica1.TabIndex = 34
        Me.ButtonModifica1.Text = "Modifica..."
        Me.ButtonModifica1.UseVisualStyleBackColor = True
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label52.Location = New System.Drawing.Point(16, 20)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(105, 13)
        Me.Label52.TabIndex = 33
        Me.Label52.Text = "Immagine del terreno"
        '
        'CPictureChoice1
        '
        Me.CPictureChoice1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CPictureChoice1.Location = New System.Drawing.Point(17, 44)
        Me.CPictureChoice1.Name = "CPictureChoice1"
        Me.CPictureChoice1.Size = New System.Drawing.Size(142, 145)
        Me.CPictureChoice1.TabIndex = 31
        '
        'Button7
        '
        Me.Button7.Enabled = False
        Me.Button7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button7.Location = New System.Drawing.Point(17, 195)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(142, 49)
        Me.Button7.TabIndex = 32
        Me.Button7.Text = "Scegli una immagine personalizzata..."
        Me.Button7.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(96, 30)
        Me.TabControl1.Location = New System.Drawing.Point(1013, 14)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(815, 549)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.GroupBox_CND_SLU)
        Me.TabPage1.Controls.Add(Me.GroupBox_CD_SLU)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(807, 511)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Parametri geotecnici"
        '
        'GroupBox_CND_SLU
        '
        Me.GroupBox_CND_SLU.Controls.Add(Me.ButtonCND)
        Me.GroupBox_CND_SLU.Controls.Add(Me.ucCoesioneNonDrenata)
        Me.GroupBox_CND_SLU.Controls.Add(Me.Label6)
        Me.GroupBox_CND_SLU.Location = New System.Drawing.Point(6, 431)
        Me.GroupBox_CND_SLU.Name = "GroupBox_CND_SLU"
        Me.GroupBox_CND_SLU.Size = New System.Drawing.Size(653, 73)
        Me.GroupBox_CND_SLU.TabIndex = 6
        Me.GroupBox_CND_SLU.TabStop = False
        Me.GroupBox_CND_SLU.Text = "Parametri geotecnici in condizioni non drenate"
        '
        'ButtonCND
        '
        Me.ButtonCND.Location = New System.Drawing.Point(460, 16)
        Me.ButtonCND.Name = "ButtonCND"
        Me.ButtonCND.Size = New System.Drawing.Size(178, 51)
        Me.ButtonCND.TabIndex = 7
        Me.ButtonCND.Text = "Parametri geotecnici aggiuntivi " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "per il calcolo dei cedimenti"
        Me.ButtonCND.UseVisualStyleBackColor = True
        '
        'ucCoesioneNonDrenata
        '
        Me.ucCoesioneNonDrenata.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCoesioneNonDrenata.BackColor = System.Drawing.Color.Transparent
        Me.ucCoesioneNonDrenata.Location = New System.Drawing.Point(266, 27)
        Me.ucCoesioneNonDrenata.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCoesioneNonDrenata.Name = "ucCoesioneNonDrenata"
        Me.ucCoesioneNonDrenata.Size = New System.Drawing.Size(175, 30)
        Me.ucCoesioneNonDrenata.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(171, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Coesione efficace non drenata, Cu"
        '
        'GroupBox_CD_SLU
        '
        Me.GroupBox_CD_SLU.Controls.Add(Me.ButtonCD)
        Me.GroupBox_CD_SLU.Controls.Add(Me.ucAngoloAttritoDrenata)
        Me.GroupBox_CD_SLU.Controls.Add(Me.ucCoesioneDrenata)
        Me.GroupBox_CD_SLU.Controls.Add(Me.Label7)
        Me.GroupBox_CD_SLU.Controls.Add(Me.Label8)
        Me.GroupBox_CD_SLU.Location = New System.Drawing.Point(8, 315)
        Me.GroupBox_CD_SLU.Name = "GroupBox_CD_SLU"
        Me.GroupBox_CD_SLU.Size = New System.Drawing.Size(651, 84)
        Me.GroupBox_CD_SLU.TabIndex = 6
        Me.GroupBox_CD_SLU.TabStop = False
        Me.GroupBox_CD_SLU.Text = "Parametri geotecnici in condizioni drenate"
        '
        'ButtonCD
        '
        Me.ButtonCD.Location = New System.Drawing.Point(458, 19)
        Me.ButtonCD.Name = "ButtonCD"
        Me.ButtonCD.Size = New System.Drawing.Size(178, 51)
        Me.ButtonCD.TabIndex = 7
        Me.ButtonCD.Text = "Parametri geotecnici aggiuntivi " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "per il calcolo dei cedimenti"
        Me.ButtonCD.UseVisualStyleBackColor = True
        '
        'ucAngoloAttritoDrenata
        '
        Me.ucAngoloAttritoDrenata.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAngoloAttritoDrenata.BackColor = System.Drawing.Color.Transparent
        Me.ucAngoloAttritoDrenata.Location = New System.Drawing.Point(264, 16)
        Me.ucAngoloAttritoDrenata.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAngoloAttritoDrenata.Name = "ucAngoloAttritoDrenata"
        Me.ucAngoloAttritoDrenata.Size = New System.Drawing.Size(175, 30)
        Me.ucAngoloAttritoDrenata.TabIndex = 1
        '
        'ucCoesioneDrenata
        '
        Me.ucCoesioneDrenata.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCoesioneDrenata.BackColor = System.Drawing.Color.Transparent
        Me.ucCoesioneDrenata.Location = New System.Drawing.Point(264, 47)
        Me.ucCoesioneDrenata.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCoesioneDrenata.Name = "ucCoesioneDrenata"
        Me.ucCoesioneDrenata.Size = New System.Drawing.Size(175, 30)
        Me.ucCoesioneDrenata.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Angolo di attrito interno, Phi"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(17, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(105, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Coesione efficace, C"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RadioButtonVs)
        Me.GroupBox8.Controls.Add(Me.RadioButtonG)
        Me.GroupBox8.Controls.Add(Me.ucVelocitaVs)
        Me.GroupBox8.Controls.Add(Me.ucG)
        Me.GroupBox8.Location = New System.Drawing.Point(6, 194)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(653, 92)
        Me.GroupBox8.TabIndex = 5
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Velocità delle onde sismiche"
        '
        'RadioButtonVs
        '
        Me.RadioButtonVs.AutoSize = True
        Me.RadioButtonVs.Location = New System.Drawing.Point(13, 28)
        Me.RadioButtonVs.Name = "RadioButtonVs"
        Me.RadioButtonVs.Size = New System.Drawing.Size(228, 17)
        Me.RadioButtonVs.TabIndex = 4
        Me.RadioButtonVs.TabStop = True
        Me.RadioButtonVs.Text = "Velocità delle onde elastiche secundae, Vs"
        Me.RadioButtonVs.UseVisualStyleBackColor = True
        '
        'RadioButtonG
        '
        Me.RadioButtonG.AutoSize = True
        Me.RadioButtonG.Location = New System.Drawing.Point(13, 56)
        Me.RadioButtonG.Name = "RadioButtonG"
        Me.RadioButtonG.Size = New System.Drawing.Size(186, 17)
        Me.RadioButtonG.TabIndex = 4
        Me.RadioButtonG.TabStop = True
        Me.RadioButtonG.Text = "Modulo di elasticità tangenziale, G"
        Me.RadioButtonG.UseVisualStyleBackColor = True
        '
        'ucVelocitaVs
        '
        Me.ucVelocitaVs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVelocitaVs.BackColor = System.Drawing.Color.Transparent
        Me.ucVelocitaVs.Location = New System.Drawing.Point(266, 21)
        Me.ucVelocitaVs.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVelocitaVs.Name = "ucVelocitaVs"
        Me.ucVelocitaVs.Size = New System.Drawing.Size(175, 30)
        Me.ucVelocitaVs.TabIndex = 1
        '
        'ucG
        '
        Me.ucG.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucG.BackColor = System.Drawing.Color.Transparent
        Me.ucG.Location = New System.Drawing.Point(266, 54)
        Me.ucG.Margin = New System.Windows.Forms.Padding(0)
        Me.ucG.Name = "ucG"
        Me.ucG.Size = New System.Drawing.Size(175, 30)
        Me.ucG.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxCalcolaPeso)
        Me.GroupBox1.Controls.Add(Me.GroupBoxCalcolaPeso)
        Me.GroupBox1.Controls.Add(Me.ucPesoSpecificoEfficace)
        Me.GroupBox1.Controls.Add(Me.ucPesoSpecifico)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(653, 182)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Peso specifico del terreno"
        '
        'CheckBoxCalcolaPeso
        '
        Me.CheckBoxCalcolaPeso.AutoSize = True
        Me.CheckBoxCalcolaPeso.Location = New System.Drawing.Point(173, 59)
        Me.CheckBoxCalcolaPeso.Name = "CheckBoxCalcolaPeso"
        Me.CheckBoxCalcolaPeso.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxCalcolaPeso.TabIndex = 2
        Me.CheckBoxCalcolaPeso.Text = "Calcola"
        Me.CheckBoxCalcolaPeso.UseVisualStyleBackColor = True
        '
        'GroupBoxCalcolaPeso
        '
        Me.GroupBoxCalcolaPeso.Controls.Add(Me.ucContenutoAcqua)
        Me.GroupBoxCalcolaPeso.Controls.Add(Me.ucPesoSpecifcicoGrani)
        Me.GroupBoxCalcolaPeso.Controls.Add(Me.Label3)
        Me.GroupBoxCalcolaPeso.Controls.Add(Me.Label2)
        Me.GroupBoxCalcolaPeso.Location = New System.Drawing.Point(9, 92)
        Me.GroupBoxCalcolaPeso.Name = "GroupBoxCalcolaPeso"
        Me.GroupBoxCalcolaPeso.Size = New System.Drawing.Size(629, 84)
        Me.GroupBoxCalcolaPeso.TabIndex = 4
        Me.GroupBoxCalcolaPeso.TabStop = False
        Me.GroupBoxCalcolaPeso.Text = "Calcola il peso specifico efficace del terreno"
        '
        'ucContenutoAcqua
        '
        Me.ucContenutoAcqua.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucContenutoAcqua.BackColor = System.Drawing.Color.Transparent
        Me.ucContenutoAcqua.Location = New System.Drawing.Point(257, 48)
        Me.ucContenutoAcqua.Margin = New System.Windows.Forms.Padding(0)
        Me.ucContenutoAcqua.Name = "ucContenutoAcqua"
        Me.ucContenutoAcqua.Size = New System.Drawing.Size(175, 30)
        Me.ucContenutoAcqua.TabIndex = 1
        '
        'ucPesoSpecifcicoGrani
        '
        Me.ucPesoSpecifcicoGrani.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPesoSpecifcicoGrani.BackColor = System.Drawing.Color.Transparent
        Me.ucPesoSpecifcicoGrani.Location = New System.Drawing.Point(257, 16)
        Me.ucPesoSpecifcicoGrani.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPesoSpecifcicoGrani.Name = "ucPesoSpecifcicoGrani"
        Me.ucPesoSpecifcicoGrani.Size = New System.Drawing.Size(175, 30)
        Me.ucPesoSpecifcicoGrani.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(152, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Contenuto naturale d'acqua, w"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(172, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Peso specifico dei grani del terreno"
        '
        'ucPesoSpecificoEfficace
        '
        Me.ucPesoSpecificoEfficace.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPesoSpecificoEfficace.BackColor = System.Drawing.Color.Transparent
        Me.ucPesoSpecificoEfficace.Location = New System.Drawing.Point(266, 52)
        Me.ucPesoSpecificoEfficace.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPesoSpecificoEfficace.Name = "ucPesoSpecificoEfficace"
        Me.ucPesoSpecificoEfficace.Size = New System.Drawing.Size(175, 30)
        Me.ucPesoSpecificoEfficace.TabIndex = 1
        '
        'ucPesoSpecifico
        '
        Me.ucPesoSpecifico.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucPesoSpecifico.BackColor = System.Drawing.Color.Transparent
        Me.ucPesoSpecifico.Location = New System.Drawing.Point(266, 16)
        Me.ucPesoSpecifico.Margin = New System.Windows.Forms.Padding(0)
        Me.ucPesoSpecifico.Name = "ucPesoSpecifico"
        Me.ucPesoSpecifico.Size = New System.Drawing.Size(175, 30)
        Me.ucPesoSpecifico.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(117, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Peso specifico efficace"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Peso specifico in condizioni naturali"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox_CD_SLE)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(807, 511)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Condizioni drenate: altri parametri geotecnici"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox_CD_SLE
        '
        Me.GroupBox_CD_SLE.Controls.Add(Me.GroupBoxBB)
        Me.GroupBox_CD_SLE.Controls.Add(Me.GroupBoxSchmertmann)
        Me.GroupBox_CD_SLE.Location = New System.Drawing.Point(15, 63)
        Me.GroupBox_CD_SLE.Name = "GroupBox_CD_SLE"
        Me.GroupBox_CD_SLE.Size = New System.Drawing.Size(466, 350)
        Me.GroupBox_CD_SLE.TabIndex = 3
        Me.GroupBox_CD_SLE.TabStop = False
        Me.GroupBox_CD_SLE.Text = "Condizioni drenate: parametri geotecnici per il calcolo dei cedimenti"
        '
        'GroupBoxBB
        '
        Me.GroupBoxBB.Controls.Add(Me.CheckBoxBB_ghiaia)
        Me.GroupBoxBB.Controls.Add(Me.CheckBoxBB_sabbia)
        Me.GroupBoxBB.Controls.Add(Me.ucN_CD)
        Me.GroupBoxBB.Controls.Add(Me.Label10)
        Me.GroupBoxBB.Location = New System.Drawing.Point(6, 198)
        Me.GroupBoxBB.Name = "GroupBoxBB"
        Me.GroupBoxBB.Size = New System.Drawing.Size(435, 126)
        Me.GroupBoxBB.TabIndex = 3
        Me.GroupBoxBB.TabStop = False
        Me.GroupBoxBB.Text = "Metodo di Burland e Burbidge"
        '
        'CheckBoxBB_ghiaia
        '
        Me.CheckBoxBB_ghiaia.AutoSize = True
        Me.CheckBoxBB_ghiaia.Location = New System.Drawing.Point(12, 83)
        Me.CheckBoxBB_ghiaia.Name = "CheckBoxBB_ghiaia"
        Me.CheckBoxBB_ghiaia.Size = New System.Drawing.Size(270, 17)
        Me.CheckBoxBB_ghiaia.TabIndex = 2
        Me.CheckBoxBB_ghiaia.Text = "Il terreno è costituito da ""ghiaia"" o ""sabbia e ghiaia"""
        Me.CheckBoxBB_ghiaia.UseVisualStyleBackColor = True
        '
        'CheckBoxBB_sabbia
        '
        Me.CheckBoxBB_sabbia.AutoSize = True
        Me.CheckBoxBB_sabbia.Location = New System.Drawing.Point(12, 60)
        Me.CheckBoxBB_sabbia.Name = "CheckBoxBB_sabbia"
        Me.CheckBoxBB_sabbia.Size = New System.Drawing.Size(324, 17)
        Me.CheckBoxBB_sabbia.TabIndex = 2
        Me.CheckBoxBB_sabbia.Text = "Il terreno è sotto falda ed è costituito da ""sabbie fini e/o limose"""
        Me.CheckBoxBB_sabbia.UseVisualStyleBackColor = True
        '
        'ucN_CD
        '
        Me.ucN_CD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucN_CD.BackColor = System.Drawing.Color.Transparent
        Me.ucN_CD.Location = New System.Drawing.Point(247, 16)
        Me.ucN_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucN_CD.Name = "ucN_CD"
        Me.ucN_CD.Size = New System.Drawing.Size(175, 30)
        Me.ucN_CD.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(PesoSpecificoEfficace_case, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(173, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Numero di colpi della prova SPT, N"
        '
        'GroupBoxSchmertmann
        '
        Me.GroupBoxSchmertmann.Controls.Add(Me.CheckBoxCalcolaE_CD)
        Me.GroupBoxSchmertmann.Controls.Add(Me.GroupBoxCalcolaE_CD)
        Me.GroupBoxSchmertmann.Controls.Add(Me.ucE_CD)
        Me.GroupBoxSchmertmann.Controls.Add(Me.Label18)
        Me.GroupBoxSchmertmann.Location = New System.Drawing.Point(6, 30)
        Me.GroupBoxSchmertmann.Name = "GroupBoxSchmertmann"
        Me.GroupBoxSchmertmann.Size = New System.Drawing.Size(436, 151)
        Me.GroupBoxSchmertmann.TabIndex = 2
        Me.GroupBoxSchmertmann.TabStop = False
        Me.GroupBoxSchmertmann.Text = "Metodo di Schmertmann"
        '
        'CheckBoxCalcolaE_CD
        '
        Me.CheckBoxCalcolaE_CD.AutoSize = True
        Me.CheckBoxCalcolaE_CD.Location = New System.Drawing.Point(128, 22)
        Me.CheckBoxCalcolaE_CD.Name = "CheckBoxCalcolaE_CD"
        Me.CheckBoxCalcolaE_CD.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxCalcolaE_CD.TabIndex = 3
        Me.CheckBoxCalcolaE_CD.Text = "Calcola"
        Me.CheckBoxCalcolaE_CD.UseVisualStyleBackColor = True
        '
        'GroupBoxCalcolaE_CD
        '
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.ucVelocitaVp_CD)
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.RadioButtonOCR)
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.RadioButtonVp)
        Me.GroupBoxCalcolaE_CD.Controls.Add(Me.ucOCR)
        Me.GroupBoxCalcolaE_CD.Location = New System.Drawing.Point(9, 51)
        Me.GroupBoxCalcolaE_CD.Name = "GroupBoxCalcolaE_CD"
        Me.GroupBoxCalcolaE_CD.Size = New System.Drawing.Size(421, 94)
        Me.GroupBoxCalcolaE_CD.TabIndex = 2
        Me.GroupBoxCalcolaE_CD.TabStop = False
        Me.GroupBoxCalcolaE_CD.Text = "Calcola il modulo di elasticità, E"
        '
        'ucVelocitaVp_CD
        '
        Me.ucVelocitaVp_CD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVelocitaVp_CD.BackColor = System.Drawing.Color.Transparent
        Me.ucVelocitaVp_CD.Location = New System.Drawing.Point(238, 54)
        Me.ucVelocitaVp_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVelocitaVp_CD.Name = "ucVelocitaVp_CD"
        Me.ucVelocitaVp_CD.Size = New System.Drawing.Size(175, 30)
        Me.ucVelocitaVp_CD.TabIndex = 1
        '
        'RadioButtonOCR
        '
        Me.RadioButtonOCR.AutoSize = True
        Me.RadioButtonOCR.Location = New System.Drawing.Point(9, 28)
        Me.RadioButtonOCR.Name = "RadioButtonOCR"
        Me.RadioButtonOCR.Size = New System.Drawing.Size(193, 17)
        Me.RadioButtonOCR.TabIndex = 1
        Me.RadioButtonOCR.TabStop = True
        Me.RadioButtonOCR.Text = "Grado di sovraconsolidazione, OCR"
        Me.RadioButtonOCR.UseVisualStyleBackColor = True
        '
        'RadioButtonVp
        '
        Me.RadioButtonVp.AutoSize = True
        Me.RadioButtonVp.Location = New System.Drawing.Point(9, 59)
        Me.RadioButtonVp.Name = "RadioButtonVp"
        Me.RadioButtonVp.Size = New System.Drawing.Size(213, 17)
        Me.RadioButtonVp.TabIndex = 1
        Me.RadioButtonVp.TabStop = True
        Me.RadioButtonVp.Text = "Velocità delle onde elastiche primae, Vp"
        Me.RadioButtonVp.UseVisualStyleBackColor = True
        '
        'ucOCR
        '
        Me.ucOCR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucOCR.BackColor = System.Drawing.Color.Transparent
        Me.ucOCR.Location = New System.Drawing.Point(238, 23)
        Me.ucOCR.Margin = New System.Windows.Forms.Padding(0)
        Me.ucOCR.Name = "ucOCR"
        Me.ucOCR.Size = New System.Drawing.Size(175, 30)
        Me.ucOCR.TabIndex = 1
        '
        'ucE_CD
        '
        Me.ucE_CD.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucE_CD.BackColor = System.Drawing.Color.Transparent
        Me.ucE_CD.Location = New System.Drawing.Point(247, 18)
        Me.ucE_CD.Margin = New System.Windows.Forms.Padding(0)
        Me.ucE_CD.Name = "ucE_CD"
        Me.ucE_CD.Size = New System.Drawing.Size(175, 30)
        Me.ucE_CD.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Modulo di elasticità, E"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox_CND_SLE)
        Me.TabPage3.Location = New System.Drawing.Point(4, 34)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(807, 511)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Condizioni non drenate: altri parametri geotecnici"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox_CND_SLE
        '
        Me.GroupBox_CND_SLE.Controls.Add(Me.GroupBox4)
        Me.GroupBox_CND_SLE.Controls.Add(Me.GroupBoxPadfield)
        Me.GroupBox_CND_SLE.Controls.Add(Me.GroupBoxSkempton)
        Me.GroupBox_CND_SLE.Location = New System.Drawing.Point(15, 66)
        Me.GroupBox_CND_SLE.Name = "GroupBox_CND_SLE"
        Me.GroupBox_CND_SLE.Size = New System.Drawing.Size(571, 413)
        Me.GroupBox_CND_SLE.TabIndex = 3
        Me.GroupBox_CND_SLE.TabStop = False
        Me.GroupBox_CND_SLE.Text = "Condizioni non drenate: parametri geotecnici per il calcolo dei cedimenti"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBoxCalcolaEed)
        Me.GroupBox4.Controls.Add(Me.ucEed)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.CheckBoxCalcolaEed_CND)
        Me.GroupBox4.Location = New System.Drawing.Point(7, 27)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(425, 117)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Modulo di elasticità edometrico"
        '
        'GroupBoxCalcolaEed
        '
        Me.GroupBoxCalcolaEed.Controls.Add(Me.ucVelocitaVp_CND)
        Me.GroupBoxCalcolaEed.Controls.Add(Me.Label20)
        Me.GroupBoxCalcolaEed.Location = New System.Drawing.Point(PesoSpecificoEfficace_case, 59)
        Me.GroupBoxCalcolaEed.Name = "GroupBoxCalcolaEed"
        Me.GroupBoxCalcolaEed.Size = New System.Drawing.Size(409, 52)
        Me.GroupBoxCalcolaEed.TabIndex = 5
        Me.GroupBoxCalcolaEed.TabStop = False
        Me.GroupBoxCalcolaEed.Text = "Calcola il modulo edometrico dalla velocità Vp"
        '
        'ucVelocitaVp_CND
        '
        Me.ucVelocitaVp_CND.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVelocitaVp_CND.BackColor = System.Drawing.Color.Transparent
        Me.ucVelocitaVp_CND.Location = New System.Drawing.Point(234, 15)
        Me.ucVelocitaVp_CND.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVelocitaVp_CND.Name = "ucVelocitaVp_CND"
        Me.ucVelocitaVp_CND.Size = New System.Drawing.Size(175, 30)
        Me.ucVelocitaVp_CND.TabIndex = 4
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(7, 24)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(192, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Velocità delle onde elasiche primae, Vp"
        '
        'ucEed
        '
        Me.ucEed.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucEed.BackColor = System.Drawing.Color.Transparent
        Me.ucEed.Location = New System.Drawing.Point(244, 20)
        Me.ucEed.Margin = New System.Windows.Forms.Padding(0)
        Me.ucEed.Name = "ucEed"
        Me.ucEed.Size = New System.Drawing.Size(175, 30)
        Me.ucEed.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(177, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Modulo di elasticità edometrico, Eed"
        '
        'CheckBoxCalcolaEed_CND
        '
        Me.CheckBoxCalcolaEed_CND.AutoSize = True
        Me.CheckBoxCalcolaEed_CND.Location = New System.Drawing.Point(9, 38)
        Me.CheckBoxCalcolaEed_CND.Name = "CheckBoxCalcolaEed_CND"
        Me.CheckBoxCalcolaEed_CND.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxCalcolaEed_CND.TabIndex = 4
        Me.CheckBoxCalcolaEed_CND.Text = "Calcola"
        Me.CheckBoxCalcolaEed_CND.UseVisualStyleBackColor = True
        '
        'GroupBoxPadfield
        '
        Me.GroupBoxPadfield.Controls.Add(Me.Label13)
        Me.GroupBoxPadfield.Controls.Add(Me.ucCedFinale)
        Me.GroupBoxPadfield.Controls.Add(Me.ucCedIniziale)
        Me.GroupBoxPadfield.Controls.Add(Me.Label17)
        Me.GroupBoxPadfield.Controls.Add(Me.Label15)
        Me.GroupBoxPadfield.Controls.Add(Me.ComboBoxPS)
        Me.GroupBoxPadfield.Controls.Add(Me.Label19)
        Me.GroupBoxPadfield.Controls.Add(Me.Label14)
        Me.GroupBoxPadfield.Controls.Add(Me.Label11)
        Me.GroupBoxPadfield.Location = New System.Drawing.Point(7, 231)
        Me.GroupBoxPadfield.Name = "GroupBoxPadfield"
        Me.GroupBoxPadfield.Size = New System.Drawing.Size(428, 160)
        Me.GroupBoxPadfield.TabIndex = 4
        Me.GroupBoxPadfield.TabStop = False
        Me.GroupBoxPadfield.Text = "Metodo edometrico nella variante di Padfield e Sharrock"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 79)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Rapporto Wc/Wed"
        '
        'ucCedFinale
        '
        Me.ucCedFinale.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCedFinale.BackColor = System.Drawing.Color.Transparent
        Me.ucCedFinale.Location = New System.Drawing.Point(244, 74)
        Me.ucCedFinale.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCedFinale.Name = "ucCedFinale"
        Me.ucCedFinale.Size = New System.Drawing.Size(175, 30)
        Me.ucCedFinale.TabIndex = 1
        '
        'ucCedIniziale
        '
        Me.ucCedIniziale.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCedIniziale.BackColor = System.Drawing.Color.Transparent
        Me.ucCedIniziale.Location = New System.Drawing.Point(244, 44)
        Me.ucCedIniziale.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCedIniziale.Name = "ucCedIniziale"
        Me.ucCedIniziale.Size = New System.Drawing.Size(175, 30)
        Me.ucCedIniziale.TabIndex = 1
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(64, 139)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(164, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Cedimento di consolidazione, Wc"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(64, 124)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(132, 13)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Cedimento istantaneo, Wo"
        '
        'ComboBoxPS
        '
        Me.ComboBoxPS.FormattingEnabled = True
        Me.ComboBoxPS.Items.AddRange(New Object() {"Argilla sovraconsolidata", "Argilla normalmente consolidata", "Personalizzato"})
        Me.ComboBoxPS.Location = New System.Drawing.Point(9, 18)
        Me.ComboBoxPS.Name = "ComboBoxPS"
        Me.ComboBoxPS.Size = New System.Drawing.Size(404, 21)
        Me.ComboBoxPS.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 109)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(52, 13)
        Me.Label19.TabIndex = 3
        Me.Label19.Text = "Legenda:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(64, 109)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(141, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "Cedimento edometrico, Wed"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(99, 13)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Rapporto Wo/Wed"
        '
        'GroupBoxSkempton
        '
        Me.GroupBoxSkempton.Controls.Add(Me.CheckBoxCalcolaEu_CND)
        Me.GroupBoxSkempton.Controls.Add(Me.ucEu)
        Me.GroupBoxSkempton.Controls.Add(Me.Label16)
        Me.GroupBoxSkempton.Location = New System.Drawing.Point(7, 160)
        Me.GroupBoxSkempton.Name = "GroupBoxSkempton"
        Me.GroupBoxSkempton.Size = New System.Drawing.Size(427, 60)
        Me.GroupBoxSkempton.TabIndex = 4
        Me.GroupBoxSkempton.TabStop = False
        Me.GroupBoxSkempton.Text = "Metodo edometrico nella variante di Skempton e Bjerrum"
        '
        'CheckBoxCalcolaEu_CND
        '
        Me.CheckBoxCalcolaEu_CND.AutoSize = True
        Me.CheckBoxCalcolaEu_CND.Location = New System.Drawing.Point(9, 36)
        Me.CheckBoxCalcolaEu_CND.Name = "CheckBoxCalcolaEu_CND"
        Me.CheckBoxCalcolaEu_CND.Size = New System.Drawing.Size(61, 17)
        Me.CheckBoxCalcolaEu_CND.TabIndex = 4
        Me.CheckBoxCalcolaEu_CND.Text = "Calcola"
        Me.CheckBoxCalcolaEu_CND.UseVisualStyleBackColor = True
        '
        'ucEu
        '
        Me.ucEu.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucEu.BackColor = System.Drawing.Color.Transparent
        Me.ucEu.Location = New System.Drawing.Point(244, 21)
        Me.ucEu.Margin = New System.Windows.Forms.Padding(0)
        Me.ucEu.Name = "ucEu"
        Me.ucEu.Size = New System.Drawing.Size(175, 30)
        Me.ucEu.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(176, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Modulo di elasticità non drenato, Eu"
        '
        'frmSchedaTerreno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1028, 644)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmSchedaTerreno"
        Me.Text = "frmSchedaTerreno"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.gbCD_SLU.ResumeLayout(False)
        Me.gbCD_SLU.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.gbCND_SLU.ResumeLayout(False)
        Me.gbCND_SLU.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.gbCND_SLE.ResumeLayout(False)
        Me.gbCND_SLE.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.gbCD_SLE.ResumeLayout(False)
        Me.gbCD_SLE.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox_CND_SLU.ResumeLayout(False)
        Me.GroupBox_CND_SLU.PerformLayout()
        Me.GroupBox_CD_SLU.ResumeLayout(False)
        Me.GroupBox_CD_SLU.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBoxCalcolaPeso.ResumeLayout(False)
        Me.GroupBoxCalcolaPeso.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox_CD_SLE.ResumeLayout(False)
        Me.GroupBoxBB.ResumeLayout(False)
        Me.GroupBoxBB.PerformLayout()
        Me.GroupBoxSchmertmann.ResumeLayout(False)
        Me.GroupBoxSchmertmann.PerformLayout()
        Me.GroupBoxCalcolaE_CD.ResumeLayout(False)
        Me.GroupBoxCalcolaE_CD.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox_CND_SLE.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxCalcolaEed.ResumeLayout(False)
        Me.GroupBoxCalcolaEed.PerformLayout()
        Me.GroupBoxPadfield.ResumeLayout(False)
        Me.GroupBoxPadfield.PerformLayout()
        Me.GroupBoxSkempton.ResumeLayout(False)
        Me.GroupBoxSkempton.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
