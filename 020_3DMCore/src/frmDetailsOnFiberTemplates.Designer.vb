Partial Class frmDetailsOnFiberTemplates
    Inherits ThemeManagementUI.FormBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailsOnFiberTemplates))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage22 = New System.Windows.Forms.TabPage()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.SplitContainerPictureBox = New System.Windows.Forms.SplitContainer()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TabControl2 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.UnitsControl13 = New _3DMCore.UnitsControl()
        Me.UnitsControl14 = New _3DMCore.UnitsControl()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.UnitsControl17 = New _3DMCore.UnitsControl()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.UnitsControl16 = New _3DMCore.UnitsControl()
        Me.UnitsControl11 = New _3DMCore.UnitsControl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.UnitsControl12 = New _3DMCore.UnitsControl()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.UnitsControl9 = New _3DMCore.UnitsControl()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.UnitsControl27 = New _3DMCore.UnitsControl()
        Me.UnitsControl31 = New _3DMCore.UnitsControl()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.UnitsControl15 = New _3DMCore.UnitsControl()
        Me.UnitsControl18 = New _3DMCore.UnitsControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.UnitsControl19 = New _3DMCore.UnitsControl()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.UnitsControl20 = New _3DMCore.UnitsControl()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.UnitsControl21 = New _3DMCore.UnitsControl()
        Me.UnitsControl22 = New _3DMCore.UnitsControl()
        Me.UnitsControl23 = New _3DMCore.UnitsControl()
        Me.UnitsControl24 = New _3DMCore.UnitsControl()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.UnitsControl25 = New _3DMCore.UnitsControl()
        Me.UnitsControl26 = New _3DMCore.UnitsControl()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.UnitsControl28 = New _3DMCore.UnitsControl()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.UnitsControl29 = New _3DMCore.UnitsControl()
        Me.UnitsControl30 = New _3DMCore.UnitsControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBoxMuraturaArmata = New System.Windows.Forms.GroupBox()
        Me.UnitsControlNumArmatureOrizzontali = New _3DMCore.UnitsControl()
        Me.Label139 = New System.Windows.Forms.Label()
        Me.UnitsControlDiametroArmaturaOrizzontale = New _3DMCore.UnitsControl()
        Me.Label123 = New System.Windows.Forms.Label()
        Me.UnitsControlInterasseArmaturaOrizzontale = New _3DMCore.UnitsControl()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.UnitsControlDiamentroArmaturaVerticale = New _3DMCore.UnitsControl()
        Me.CFormatInputArmatura = New _3DMCore.cFormatInput()
        Me.Label120 = New System.Windows.Forms.Label()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.UnitsControlInterasseArmaturaVerticale = New _3DMCore.UnitsControl()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoSemp = New System.Windows.Forms.ComboBox()
        Me.ConnettoriBox = New System.Windows.Forms.GroupBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoConnettori = New System.Windows.Forms.ComboBox()
        Me.FBUnitsControlNumeroConnettoriTrasv = New _3DMCore.UnitsControl()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TrefoliBox = New System.Windows.Forms.GroupBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.RichLabel10 = New _3DMCore.RichLabel()
        Me.RichLabel9 = New _3DMCore.RichLabel()
        Me.RichLabel8 = New _3DMCore.RichLabel()
        Me.FBUnitsControlPassoMagliaTrefoli = New _3DMCore.UnitsControl()
        Me.FBUnitsControlNumeroTrefoli = New _3DMCore.UnitsControl()
        Me.MaltaBox = New System.Windows.Forms.GroupBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.RichLabel7 = New _3DMCore.RichLabel()
        Me.FBUnitsControlSpessoreMalta = New _3DMCore.UnitsControl()
        Me.RichLabel3 = New _3DMCore.RichLabel()
        Me.FBUnitsControlModuloElasticoMalta = New _3DMCore.UnitsControl()
        Me.RichLabel2 = New _3DMCore.RichLabel()
        Me.FBUnitsControlResistenzaATrazioneMalta = New _3DMCore.UnitsControl()
        Me.RichLabel1 = New _3DMCore.RichLabel()
        Me.FBUnitsControlResistenzaACompressioneMalta = New _3DMCore.UnitsControl()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoDiMalta = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ComboBoxTipoDiIntervento = New System.Windows.Forms.ComboBox()
        Me.ReteBox = New System.Windows.Forms.GroupBox()
        Me.ComboBoxTipoRete = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.RichLabel4 = New _3DMCore.RichLabel()
        Me.RichLabel5 = New _3DMCore.RichLabel()
        Me.RichLabel6 = New _3DMCore.RichLabel()
        Me.FBUnitsControlDimensioneMaglia = New _3DMCore.UnitsControl()
        Me.FBUnitsControlRigidezzaAssiale = New _3DMCore.UnitsControl()
        Me.FBUnitsControlResistenzaATrazione = New _3DMCore.UnitsControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CLT_check = New System.Windows.Forms.CheckBox()
        Me.Btn_CLT = New System.Windows.Forms.Button()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.ArmUnitsControl_tint = New _3DMCore.UnitsControl()
        Me.RichLabel14 = New _3DMCore.RichLabel()
        Me.Btn_advanced = New System.Windows.Forms.Button()
        Me.UseSuggestedPar_CB = New System.Windows.Forms.CheckBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.ARMCFormatInput_BarMaterial = New _3DMCore.cFormatInput()
        Me.ARM_CB_Barre = New System.Windows.Forms.CheckBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.ArmComboBox_phi = New System.Windows.Forms.ComboBox()
        Me.RichLabel12 = New _3DMCore.RichLabel()
        Me.RichLabel13 = New _3DMCore.RichLabel()
        Me.ArmUnitsControl_nbr = New _3DMCore.UnitsControl()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.RichLabel11 = New _3DMCore.RichLabel()
        Me.ArmUnitsControl_w = New _3DMCore.UnitsControl()
        Me.RichLabel15 = New _3DMCore.RichLabel()
        Me.ArmUnitsControl_E = New _3DMCore.UnitsControl()
        Me.RichLabel16 = New _3DMCore.RichLabel()
        Me.ArmUnitsControl_ftd = New _3DMCore.UnitsControl()
        Me.RichLabel17 = New _3DMCore.RichLabel()
        Me.ArmUnitsControl_fcd = New _3DMCore.UnitsControl()
        Me.TabControl1.SuspendLayout()
        Me.TabPage22.SuspendLayout()
        Me.Panel19.SuspendLayout()
        CType(Me.SplitContainerPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerPictureBox.Panel1.SuspendLayout()
        Me.SplitContainerPictureBox.Panel2.SuspendLayout()
        Me.SplitContainerPictureBox.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBoxMuraturaArmata.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConnettoriBox.SuspendLayout()
        Me.TrefoliBox.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MaltaBox.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReteBox.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox15.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox16.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage22)
        Me.TabControl1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 42)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1120, 658)
        Me.TabControl1.TabIndex = 4
        '
        'TabPage22
        '
        Me.TabPage22.Controls.Add(Me.Panel19)
        Me.TabPage22.Location = New System.Drawing.Point(4, 22)
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage22.Size = New System.Drawing.Size(1112, 632)
        Me.TabPage22.TabIndex = 16
        Me.TabPage22.Text = "Fibre e Intonaco armato"
        Me.TabPage22.UseVisualStyleBackColor = True
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.SystemColors.Control
        Me.Panel19.Controls.Add(Me.SplitContainerPictureBox)
        Me.Panel19.Controls.Add(Me.TabControl2)
        Me.Panel19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel19.Location = New System.Drawing.Point(3, 3)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(1106, 626)
        Me.Panel19.TabIndex = 1
        '
        'SplitContainerPictureBox
        '
        Me.SplitContainerPictureBox.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainerPictureBox.Name = "SplitContainerPictureBox"
        '
        'SplitContainerPictureBox.Panel1
        '
        Me.SplitContainerPictureBox.Panel1.Controls.Add(Me.PictureBox5)
        '
        'SplitContainerPictureBox.Panel2
        '
        Me.SplitContainerPictureBox.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainerPictureBox.Size = New System.Drawing.Size(547, 616)
        Me.SplitContainerPictureBox.SplitterDistance = 411
        Me.SplitContainerPictureBox.TabIndex = 22
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.Color.White
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox5.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(411, 616)
        Me.PictureBox5.TabIndex = 9
        Me.PictureBox5.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(132, 616)
        Me.PictureBox1.TabIndex = 21
        Me.PictureBox1.TabStop = False
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage2)
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Right
        Me.TabControl2.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl2.ItemSize = New System.Drawing.Size(96, 30)
        Me.TabControl2.Location = New System.Drawing.Point(556, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(550, 626)
        Me.TabControl2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl2.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.CheckBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(542, 588)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Tessuti"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(421, 445)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(89, 17)
        Me.CheckBox1.TabIndex = 80
        Me.CheckBox1.Text = "Personalizza"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButton2)
        Me.GroupBox4.Controls.Add(Me.RadioButton1)
        Me.GroupBox4.Controls.Add(Me.SplitContainer1)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.ComboBox1)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Location = New System.Drawing.Point(26, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(484, 217)
        Me.GroupBox4.TabIndex = 68
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Dati generali"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(10, 73)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(88, 17)
        Me.RadioButton2.TabIndex = 70
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Grammatura"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(154, 73)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(48, 17)
        Me.RadioButton1.TabIndex = 69
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Area"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(1, 99)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox6)
        Me.SplitContainer1.Panel1Collapsed = True
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBox3)
        Me.SplitContainer1.Size = New System.Drawing.Size(251, 112)
        Me.SplitContainer1.SplitterDistance = 83
        Me.SplitContainer1.TabIndex = 65
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.UnitsControl13)
        Me.GroupBox6.Controls.Add(Me.UnitsControl14)
        Me.GroupBox6.Controls.Add(Me.Label37)
        Me.GroupBox6.Controls.Add(Me.Label18)
        Me.GroupBox6.Location = New System.Drawing.Point(10, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(70, 106)
        Me.GroupBox6.TabIndex = 68
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Sezione resistente"
        '
        'UnitsControl13
        '
        Me.UnitsControl13.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl13.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl13.Location = New System.Drawing.Point(75, 18)
        Me.UnitsControl13.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl13.Name = "UnitsControl13"
        Me.UnitsControl13.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl13.TabIndex = 76
        '
        'UnitsControl14
        '
        Me.UnitsControl14.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl14.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl14.Location = New System.Drawing.Point(75, 57)
        Me.UnitsControl14.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl14.Name = "UnitsControl14"
        Me.UnitsControl14.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl14.TabIndex = 79
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label37.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label37.Location = New System.Drawing.Point(6, 32)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(26, 13)
        Me.Label37.TabIndex = 64
        Me.Label37.Text = "A_h"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label18.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label18.Location = New System.Drawing.Point(6, 71)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 13)
        Me.Label18.TabIndex = 66
        Me.Label18.Text = "A_v"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.UnitsControl6)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.UnitsControl7)
        Me.GroupBox3.Location = New System.Drawing.Point(10, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(238, 106)
        Me.GroupBox3.TabIndex = 67
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Grammatura"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label27.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label27.Location = New System.Drawing.Point(6, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(66, 13)
        Me.Label27.TabIndex = 45
        Me.Label27.Text = "Orizzontale"
        '
        'UnitsControl6
        '
        Me.UnitsControl6.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl6.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl6.ForeColor = System.Drawing.Color.Black
        Me.UnitsControl6.Location = New System.Drawing.Point(75, 18)
        Me.UnitsControl6.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl6.Name = "UnitsControl6"
        Me.UnitsControl6.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl6.TabIndex = 63
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label9.Location = New System.Drawing.Point(6, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 13)
        Me.Label9.TabIndex = 47
        Me.Label9.Text = "Verticale"
        '
        'UnitsControl7
        '
        Me.UnitsControl7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl7.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl7.Location = New System.Drawing.Point(75, 57)
        Me.UnitsControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl7.Name = "UnitsControl7"
        Me.UnitsControl7.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl7.TabIndex = 64
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.UnitsControl1)
        Me.GroupBox5.Controls.Add(Me.UnitsControl5)
        Me.GroupBox5.Controls.Add(Me.UnitsControl17)
        Me.GroupBox5.Controls.Add(Me.UnitsControl4)
        Me.GroupBox5.Location = New System.Drawing.Point(262, 12)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(216, 196)
        Me.GroupBox5.TabIndex = 68
        Me.GroupBox5.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(20, 156)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(14, 15)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "r"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label22.Location = New System.Drawing.Point(18, 27)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(13, 13)
        Me.Label22.TabIndex = 40
        Me.Label22.Text = "E"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label25.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label25.Location = New System.Drawing.Point(20, 110)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(11, 15)
        Me.Label25.TabIndex = 44
        Me.Label25.Text = "e"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(18, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(16, 13)
        Me.Label3.TabIndex = 66
        Me.Label3.Text = "fy"
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl1.Location = New System.Drawing.Point(37, 18)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(166, 32)
        Me.UnitsControl1.TabIndex = 60
        '
        'UnitsControl5
        '
        Me.UnitsControl5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl5.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl5.Location = New System.Drawing.Point(37, 103)
        Me.UnitsControl5.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl5.Name = "UnitsControl5"
        Me.UnitsControl5.Size = New System.Drawing.Size(166, 34)
        Me.UnitsControl5.TabIndex = 62
        '
        'UnitsControl17
        '
        Me.UnitsControl17.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl17.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl17.Location = New System.Drawing.Point(37, 149)
        Me.UnitsControl17.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl17.Name = "UnitsControl17"
        Me.UnitsControl17.Size = New System.Drawing.Size(166, 34)
        Me.UnitsControl17.TabIndex = 69
        '
        'UnitsControl4
        '
        Me.UnitsControl4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl4.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl4.Location = New System.Drawing.Point(37, 61)
        Me.UnitsControl4.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl4.Name = "UnitsControl4"
        Me.UnitsControl4.Size = New System.Drawing.Size(166, 31)
        Me.UnitsControl4.TabIndex = 61
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Carbonio", "Vetro", "Aramidiche", "Acciaio", "Personalizzata"})
        Me.ComboBox1.Location = New System.Drawing.Point(108, 21)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(120, 24)
        Me.ComboBox1.TabIndex = 27
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label11.Location = New System.Drawing.Point(7, 26)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "Tipologia Fibre"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.UnitsControl16)
        Me.GroupBox2.Controls.Add(Me.UnitsControl11)
        Me.GroupBox2.Location = New System.Drawing.Point(26, 457)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(484, 60)
        Me.GroupBox2.TabIndex = 58
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sforzo ammissibile unitario del rinforzo"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label10.Location = New System.Drawing.Point(2, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "Fy_h"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(258, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(28, 13)
        Me.Label17.TabIndex = 71
        Me.Label17.Text = "Fy_v"
        '
        'UnitsControl16
        '
        Me.UnitsControl16.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl16.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl16.Location = New System.Drawing.Point(289, 18)
        Me.UnitsControl16.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl16.Name = "UnitsControl16"
        Me.UnitsControl16.Size = New System.Drawing.Size(176, 26)
        Me.UnitsControl16.TabIndex = 77
        '
        'UnitsControl11
        '
        Me.UnitsControl11.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl11.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl11.Location = New System.Drawing.Point(35, 18)
        Me.UnitsControl11.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl11.Name = "UnitsControl11"
        Me.UnitsControl11.Size = New System.Drawing.Size(178, 26)
        Me.UnitsControl11.TabIndex = 67
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.UnitsControl12)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.UnitsControl9)
        Me.GroupBox1.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.RadioButton3)
        Me.GroupBox1.Controls.Add(Me.UnitsControl8)
        Me.GroupBox1.Controls.Add(Me.UnitsControl10)
        Me.GroupBox1.Location = New System.Drawing.Point(26, 229)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(484, 210)
        Me.GroupBox1.TabIndex = 55
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ancoraggio"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label8.Location = New System.Drawing.Point(252, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 69
        Me.Label8.Text = "Fy,max"
        Me.Label8.Visible = False
        '
        'UnitsControl12
        '
        Me.UnitsControl12.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl12.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl12.Location = New System.Drawing.Point(302, 58)
        Me.UnitsControl12.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl12.Name = "UnitsControl12"
        Me.UnitsControl12.Size = New System.Drawing.Size(166, 40)
        Me.UnitsControl12.TabIndex = 70
        Me.UnitsControl12.Visible = False
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(7, 45)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(206, 17)
        Me.RadioButton5.TabIndex = 68
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "Incollaggio con lunghezza ottimale"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label30.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label30.Location = New System.Drawing.Point(289, 127)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(72, 13)
        Me.Label30.TabIndex = 54
        Me.Label30.Text = "Ricoprimenti"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(367, 125)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(36, 22)
        Me.NumericUpDown1.TabIndex = 53
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label31.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label31.Location = New System.Drawing.Point(1, 127)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 13)
        Me.Label31.TabIndex = 48
        Me.Label31.Text = "Spessore nominale"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label33.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label33.Location = New System.Drawing.Point(156, 24)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(137, 13)
        Me.Label33.TabIndex = 56
        Me.Label33.Text = "Lunghezza di ancoraggio"
        '
        'UnitsControl9
        '
        Me.UnitsControl9.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl9.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl9.Location = New System.Drawing.Point(108, 157)
        Me.UnitsControl9.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl9.Name = "UnitsControl9"
        Me.UnitsControl9.Size = New System.Drawing.Size(141, 46)
        Me.UnitsControl9.TabIndex = 66
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(7, 68)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(79, 17)
        Me.RadioButton4.TabIndex = 1
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "Meccanico"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label14.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label14.Location = New System.Drawing.Point(1, 172)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(104, 13)
        Me.Label14.TabIndex = 52
        Me.Label14.Text = "Spesore intervento"
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(7, 22)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(83, 17)
        Me.RadioButton3.TabIndex = 0
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "Incollaggio"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'UnitsControl8
        '
        Me.UnitsControl8.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl8.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl8.Location = New System.Drawing.Point(108, 113)
        Me.UnitsControl8.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl8.Name = "UnitsControl8"
        Me.UnitsControl8.Size = New System.Drawing.Size(141, 46)
        Me.UnitsControl8.TabIndex = 65
        '
        'UnitsControl10
        '
        Me.UnitsControl10.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl10.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl10.Location = New System.Drawing.Point(302, 12)
        Me.UnitsControl10.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl10.Name = "UnitsControl10"
        Me.UnitsControl10.Size = New System.Drawing.Size(166, 40)
        Me.UnitsControl10.TabIndex = 67
        '
        'TabPage2
        '
        Me.TabPage2.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.CausesValidation = False
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox11)
        Me.TabPage2.Controls.Add(Me.GroupBox12)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(542, 588)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Nastri"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox13)
        Me.GroupBox7.Controls.Add(Me.RadioButton6)
        Me.GroupBox7.Controls.Add(Me.RadioButton7)
        Me.GroupBox7.Controls.Add(Me.SplitContainer2)
        Me.GroupBox7.Controls.Add(Me.GroupBox10)
        Me.GroupBox7.Controls.Add(Me.ComboBox3)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Location = New System.Drawing.Point(26, 6)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(484, 274)
        Me.GroupBox7.TabIndex = 71
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Dati generali"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label32)
        Me.GroupBox13.Controls.Add(Me.Label39)
        Me.GroupBox13.Controls.Add(Me.UnitsControl27)
        Me.GroupBox13.Controls.Add(Me.UnitsControl31)
        Me.GroupBox13.Location = New System.Drawing.Point(10, 217)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(458, 51)
        Me.GroupBox13.TabIndex = 71
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Passo"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label32.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label32.Location = New System.Drawing.Point(18, 18)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(26, 13)
        Me.Label32.TabIndex = 78
        Me.Label32.Text = "p_h"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label39.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label39.Location = New System.Drawing.Point(266, 18)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(24, 13)
        Me.Label39.TabIndex = 80
        Me.Label39.Text = "p_v"
        '
        'UnitsControl27
        '
        Me.UnitsControl27.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl27.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl27.Location = New System.Drawing.Point(293, 12)
        Me.UnitsControl27.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl27.Name = "UnitsControl27"
        Me.UnitsControl27.Size = New System.Drawing.Size(162, 26)
        Me.UnitsControl27.TabIndex = 81
        '
        'UnitsControl31
        '
        Me.UnitsControl31.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl31.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl31.Location = New System.Drawing.Point(47, 12)
        Me.UnitsControl31.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl31.Name = "UnitsControl31"
        Me.UnitsControl31.Size = New System.Drawing.Size(162, 26)
        Me.UnitsControl31.TabIndex = 79
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(10, 73)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(88, 17)
        Me.RadioButton6.TabIndex = 70
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "Grammatura"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(154, 73)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(48, 17)
        Me.RadioButton7.TabIndex = 69
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.Text = "Area"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Location = New System.Drawing.Point(1, 99)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox8)
        Me.SplitContainer2.Panel1Collapsed = True
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox9)
        Me.SplitContainer2.Size = New System.Drawing.Size(251, 112)
        Me.SplitContainer2.SplitterDistance = 83
        Me.SplitContainer2.TabIndex = 65
        '
        'GroupBox8
        '
        Me.GroupBox8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox8.Controls.Add(Me.UnitsControl15)
        Me.GroupBox8.Controls.Add(Me.UnitsControl18)
        Me.GroupBox8.Controls.Add(Me.Label12)
        Me.GroupBox8.Controls.Add(Me.Label13)
        Me.GroupBox8.Location = New System.Drawing.Point(10, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(70, 106)
        Me.GroupBox8.TabIndex = 68
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Sezione resistente"
        '
        'UnitsControl15
        '
        Me.UnitsControl15.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl15.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl15.Location = New System.Drawing.Point(75, 18)
        Me.UnitsControl15.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl15.Name = "UnitsControl15"
        Me.UnitsControl15.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl15.TabIndex = 76
        '
        'UnitsControl18
        '
        Me.UnitsControl18.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl18.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl18.Location = New System.Drawing.Point(75, 57)
        Me.UnitsControl18.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl18.Name = "UnitsControl18"
        Me.UnitsControl18.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl18.TabIndex = 79
        Me.UnitsControl18.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label12.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label12.Location = New System.Drawing.Point(6, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(14, 13)
        Me.Label12.TabIndex = 64
        Me.Label12.Text = "A"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label13.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label13.Location = New System.Drawing.Point(6, 71)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 13)
        Me.Label13.TabIndex = 66
        Me.Label13.Text = "A_v"
        Me.Label13.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.Label15)
        Me.GroupBox9.Controls.Add(Me.UnitsControl19)
        Me.GroupBox9.Controls.Add(Me.Label16)
        Me.GroupBox9.Controls.Add(Me.UnitsControl20)
        Me.GroupBox9.Location = New System.Drawing.Point(10, 3)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(238, 106)
        Me.GroupBox9.TabIndex = 67
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Nastri"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label15.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label15.Location = New System.Drawing.Point(6, 32)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 13)
        Me.Label15.TabIndex = 45
        Me.Label15.Text = "Grammatura"
        '
        'UnitsControl19
        '
        Me.UnitsControl19.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl19.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl19.ForeColor = System.Drawing.Color.Black
        Me.UnitsControl19.Location = New System.Drawing.Point(75, 18)
        Me.UnitsControl19.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl19.Name = "UnitsControl19"
        Me.UnitsControl19.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl19.TabIndex = 63
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label16.Location = New System.Drawing.Point(6, 71)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(58, 13)
        Me.Label16.TabIndex = 47
        Me.Label16.Text = "Larghezza"
        '
        'UnitsControl20
        '
        Me.UnitsControl20.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl20.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl20.Location = New System.Drawing.Point(75, 57)
        Me.UnitsControl20.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl20.Name = "UnitsControl20"
        Me.UnitsControl20.Size = New System.Drawing.Size(155, 37)
        Me.UnitsControl20.TabIndex = 64
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Label19)
        Me.GroupBox10.Controls.Add(Me.Label21)
        Me.GroupBox10.Controls.Add(Me.Label23)
        Me.GroupBox10.Controls.Add(Me.Label24)
        Me.GroupBox10.Controls.Add(Me.UnitsControl21)
        Me.GroupBox10.Controls.Add(Me.UnitsControl22)
        Me.GroupBox10.Controls.Add(Me.UnitsControl23)
        Me.GroupBox10.Controls.Add(Me.UnitsControl24)
        Me.GroupBox10.Location = New System.Drawing.Point(262, 12)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(206, 196)
        Me.GroupBox10.TabIndex = 68
        Me.GroupBox10.TabStop = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label19.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label19.Location = New System.Drawing.Point(20, 156)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(14, 15)
        Me.Label19.TabIndex = 68
        Me.Label19.Text = "r"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label21.Location = New System.Drawing.Point(18, 27)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(13, 13)
        Me.Label21.TabIndex = 40
        Me.Label21.Text = "E"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label23.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label23.Location = New System.Drawing.Point(20, 110)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(11, 15)
        Me.Label23.TabIndex = 44
        Me.Label23.Text = "e"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label24.Location = New System.Drawing.Point(18, 69)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(16, 13)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "fy"
        '
        'UnitsControl21
        '
        Me.UnitsControl21.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl21.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl21.Location = New System.Drawing.Point(37, 18)
        Me.UnitsControl21.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl21.Name = "UnitsControl21"
        Me.UnitsControl21.Size = New System.Drawing.Size(166, 32)
        Me.UnitsControl21.TabIndex = 60
        '
        'UnitsControl22
        '
        Me.UnitsControl22.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl22.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl22.Location = New System.Drawing.Point(37, 103)
        Me.UnitsControl22.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl22.Name = "UnitsControl22"
        Me.UnitsControl22.Size = New System.Drawing.Size(166, 34)
        Me.UnitsControl22.TabIndex = 62
        '
        'UnitsControl23
        '
        Me.UnitsControl23.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl23.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl23.Location = New System.Drawing.Point(37, 149)
        Me.UnitsControl23.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl23.Name = "UnitsControl23"
        Me.UnitsControl23.Size = New System.Drawing.Size(166, 34)
        Me.UnitsControl23.TabIndex = 69
        '
        'UnitsControl24
        '
        Me.UnitsControl24.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl24.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl24.Location = New System.Drawing.Point(37, 61)
        Me.UnitsControl24.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl24.Name = "UnitsControl24"
        Me.UnitsControl24.Size = New System.Drawing.Size(166, 31)
        Me.UnitsControl24.TabIndex = 61
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Font = New System.Drawing.Font("Arial", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"Carbonio", "Vetro", "Aramidiche", "Acciaio", "Personalizzata"})
        Me.ComboBox3.Location = New System.Drawing.Point(108, 21)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(120, 24)
        Me.ComboBox3.TabIndex = 27
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label26.Location = New System.Drawing.Point(7, 26)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(85, 13)
        Me.Label26.TabIndex = 16
        Me.Label26.Text = "Tipologia Fibre"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label28)
        Me.GroupBox11.Controls.Add(Me.Label29)
        Me.GroupBox11.Controls.Add(Me.UnitsControl25)
        Me.GroupBox11.Controls.Add(Me.UnitsControl26)
        Me.GroupBox11.Location = New System.Drawing.Point(26, 457)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(484, 60)
        Me.GroupBox11.TabIndex = 70
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Sforzo ammissibile del rinforzo"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label28.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label28.Location = New System.Drawing.Point(2, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(18, 13)
        Me.Label28.TabIndex = 56
        Me.Label28.Text = "Fy"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label29.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label29.Location = New System.Drawing.Point(258, 24)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(28, 13)
        Me.Label29.TabIndex = 71
        Me.Label29.Text = "Fy_v"
        Me.Label29.Visible = False
        '
        'UnitsControl25
        '
        Me.UnitsControl25.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl25.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl25.Location = New System.Drawing.Point(289, 18)
        Me.UnitsControl25.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl25.Name = "UnitsControl25"
        Me.UnitsControl25.Size = New System.Drawing.Size(176, 26)
        Me.UnitsControl25.TabIndex = 77
        Me.UnitsControl25.Visible = False
        '
        'UnitsControl26
        '
        Me.UnitsControl26.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl26.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl26.Location = New System.Drawing.Point(35, 18)
        Me.UnitsControl26.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl26.Name = "UnitsControl26"
        Me.UnitsControl26.Size = New System.Drawing.Size(178, 26)
        Me.UnitsControl26.TabIndex = 67
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.RadioButton8)
        Me.GroupBox12.Controls.Add(Me.Label34)
        Me.GroupBox12.Controls.Add(Me.NumericUpDown2)
        Me.GroupBox12.Controls.Add(Me.Label35)
        Me.GroupBox12.Controls.Add(Me.Label36)
        Me.GroupBox12.Controls.Add(Me.UnitsControl28)
        Me.GroupBox12.Controls.Add(Me.RadioButton9)
        Me.GroupBox12.Controls.Add(Me.Label38)
        Me.GroupBox12.Controls.Add(Me.RadioButton10)
        Me.GroupBox12.Controls.Add(Me.UnitsControl29)
        Me.GroupBox12.Controls.Add(Me.UnitsControl30)
        Me.GroupBox12.Location = New System.Drawing.Point(26, 286)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(484, 165)
        Me.GroupBox12.TabIndex = 69
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Ancoraggio"
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(7, 45)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(206, 17)
        Me.RadioButton8.TabIndex = 68
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "Incollaggio con lunghezza ottimale"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label34.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label34.Location = New System.Drawing.Point(289, 105)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(72, 13)
        Me.Label34.TabIndex = 54
        Me.Label34.Text = "Ricoprimenti"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(367, 103)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDown2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(36, 22)
        Me.NumericUpDown2.TabIndex = 53
        Me.NumericUpDown2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label35.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label35.Location = New System.Drawing.Point(1, 105)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(104, 13)
        Me.Label35.TabIndex = 48
        Me.Label35.Text = "Spessore nominale"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label36.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label36.Location = New System.Drawing.Point(156, 24)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(137, 13)
        Me.Label36.TabIndex = 56
        Me.Label36.Text = "Lunghezza di ancoraggio"
        '
        'UnitsControl28
        '
        Me.UnitsControl28.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl28.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl28.Location = New System.Drawing.Point(108, 122)
        Me.UnitsControl28.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl28.Name = "UnitsControl28"
        Me.UnitsControl28.Size = New System.Drawing.Size(141, 37)
        Me.UnitsControl28.TabIndex = 66
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(7, 68)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(79, 17)
        Me.RadioButton9.TabIndex = 1
        Me.RadioButton9.TabStop = True
        Me.RadioButton9.Text = "Meccanico"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.ForeColor = System.Drawing.Color.DarkSlateGray
        Me.Label38.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label38.Location = New System.Drawing.Point(1, 137)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(104, 13)
        Me.Label38.TabIndex = 52
        Me.Label38.Text = "Spesore intervento"
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(7, 22)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(83, 17)
        Me.RadioButton10.TabIndex = 0
        Me.RadioButton10.TabStop = True
        Me.RadioButton10.Text = "Incollaggio"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'UnitsControl29
        '
        Me.UnitsControl29.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl29.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl29.Location = New System.Drawing.Point(108, 91)
        Me.UnitsControl29.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl29.Name = "UnitsControl29"
        Me.UnitsControl29.Size = New System.Drawing.Size(141, 34)
        Me.UnitsControl29.TabIndex = 65
        '
        'UnitsControl30
        '
        Me.UnitsControl30.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl30.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl30.Location = New System.Drawing.Point(302, 12)
        Me.UnitsControl30.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl30.Name = "UnitsControl30"
        Me.UnitsControl30.Size = New System.Drawing.Size(166, 40)
        Me.UnitsControl30.TabIndex = 67
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.GroupBoxMuraturaArmata)
        Me.TabPage3.Location = New System.Drawing.Point(4, 34)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(542, 588)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Muratura Armata"
        '
        'GroupBoxMuraturaArmata
        '
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.UnitsControlNumArmatureOrizzontali)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.Label139)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.UnitsControlDiametroArmaturaOrizzontale)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.Label123)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.UnitsControlInterasseArmaturaOrizzontale)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.Label125)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.UnitsControlDiamentroArmaturaVerticale)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.CFormatInputArmatura)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.Label120)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.Label119)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.UnitsControlInterasseArmaturaVerticale)
        Me.GroupBoxMuraturaArmata.Controls.Add(Me.Label89)
        Me.GroupBoxMuraturaArmata.Location = New System.Drawing.Point(26, 6)
        Me.GroupBoxMuraturaArmata.Name = "GroupBoxMuraturaArmata"
        Me.GroupBoxMuraturaArmata.Size = New System.Drawing.Size(494, 255)
        Me.GroupBoxMuraturaArmata.TabIndex = 25
        Me.GroupBoxMuraturaArmata.TabStop = False
        Me.GroupBoxMuraturaArmata.Text = "Muratura armata"
        '
        'UnitsControlNumArmatureOrizzontali
        '
        Me.UnitsControlNumArmatureOrizzontali.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlNumArmatureOrizzontali.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControlNumArmatureOrizzontali.Location = New System.Drawing.Point(266, 212)
        Me.UnitsControlNumArmatureOrizzontali.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlNumArmatureOrizzontali.Name = "UnitsControlNumArmatureOrizzontali"
        Me.UnitsControlNumArmatureOrizzontali.Size = New System.Drawing.Size(161, 28)
        Me.UnitsControlNumArmatureOrizzontali.TabIndex = 42
        '
        'Label139
        '
        Me.Label139.AutoSize = True
        Me.Label139.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label139.Location = New System.Drawing.Point(14, 218)
        Me.Label139.Name = "Label139"
        Me.Label139.Size = New System.Drawing.Size(154, 13)
        Me.Label139.TabIndex = 41
        Me.Label139.Text = "Numero armature orizzontali"
        '
        'UnitsControlDiametroArmaturaOrizzontale
        '
        Me.UnitsControlDiametroArmaturaOrizzontale.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlDiametroArmaturaOrizzontale.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControlDiametroArmaturaOrizzontale.Location = New System.Drawing.Point(265, 178)
        Me.UnitsControlDiametroArmaturaOrizzontale.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlDiametroArmaturaOrizzontale.Name = "UnitsControlDiametroArmaturaOrizzontale"
        Me.UnitsControlDiametroArmaturaOrizzontale.Size = New System.Drawing.Size(161, 28)
        Me.UnitsControlDiametroArmaturaOrizzontale.TabIndex = 26
        '
        'Label123
        '
        Me.Label123.AutoSize = True
        Me.Label123.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label123.Location = New System.Drawing.Point(13, 184)
        Me.Label123.Name = "Label123"
        Me.Label123.Size = New System.Drawing.Size(163, 13)
        Me.Label123.TabIndex = 25
        Me.Label123.Text = "Diametro armatura orizzontale"
        '
        'UnitsControlInterasseArmaturaOrizzontale
        '
        Me.UnitsControlInterasseArmaturaOrizzontale.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlInterasseArmaturaOrizzontale.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControlInterasseArmaturaOrizzontale.Location = New System.Drawing.Point(265, 145)
        Me.UnitsControlInterasseArmaturaOrizzontale.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlInterasseArmaturaOrizzontale.Name = "UnitsControlInterasseArmaturaOrizzontale"
        Me.UnitsControlInterasseArmaturaOrizzontale.Size = New System.Drawing.Size(161, 28)
        Me.UnitsControlInterasseArmaturaOrizzontale.TabIndex = 24
        '
        'Label125
        '
        Me.Label125.AutoSize = True
        Me.Label125.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label125.Location = New System.Drawing.Point(13, 151)
        Me.Label125.Name = "Label125"
        Me.Label125.Size = New System.Drawing.Size(162, 13)
        Me.Label125.TabIndex = 23
        Me.Label125.Text = "Interasse armatura orizzontale"
        '
        'UnitsControlDiamentroArmaturaVerticale
        '
        Me.UnitsControlDiamentroArmaturaVerticale.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlDiamentroArmaturaVerticale.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControlDiamentroArmaturaVerticale.Location = New System.Drawing.Point(266, 109)
        Me.UnitsControlDiamentroArmaturaVerticale.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlDiamentroArmaturaVerticale.Name = "UnitsControlDiamentroArmaturaVerticale"
        Me.UnitsControlDiamentroArmaturaVerticale.Size = New System.Drawing.Size(161, 28)
        Me.UnitsControlDiamentroArmaturaVerticale.TabIndex = 22
        '
        'CFormatInputArmatura
        '
        Me.CFormatInputArmatura.AutoSize = True
        Me.CFormatInputArmatura.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CFormatInputArmatura.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInputArmatura.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInputArmatura.Location = New System.Drawing.Point(182, 18)
        Me.CFormatInputArmatura.Margin = New System.Windows.Forms.Padding(4)
        Me.CFormatInputArmatura.Name = "CFormatInputArmatura"
        Me.CFormatInputArmatura.Size = New System.Drawing.Size(242, 55)
        Me.CFormatInputArmatura.TabIndex = 21
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label120.Location = New System.Drawing.Point(13, 35)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(104, 13)
        Me.Label120.TabIndex = 20
        Me.Label120.Text = "Materiale armatura"
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label119.Location = New System.Drawing.Point(14, 115)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(148, 13)
        Me.Label119.TabIndex = 3
        Me.Label119.Text = "Diametro armatura verticale"
        '
        'UnitsControlInterasseArmaturaVerticale
        '
        Me.UnitsControlInterasseArmaturaVerticale.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControlInterasseArmaturaVerticale.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControlInterasseArmaturaVerticale.Location = New System.Drawing.Point(266, 76)
        Me.UnitsControlInterasseArmaturaVerticale.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControlInterasseArmaturaVerticale.Name = "UnitsControlInterasseArmaturaVerticale"
        Me.UnitsControlInterasseArmaturaVerticale.Size = New System.Drawing.Size(161, 28)
        Me.UnitsControlInterasseArmaturaVerticale.TabIndex = 1
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label89.Location = New System.Drawing.Point(14, 82)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(147, 13)
        Me.Label89.TabIndex = 0
        Me.Label89.Text = "Interasse armatura verticale"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.Panel1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 34)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(542, 588)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Fibre Net"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ComboBoxTipoSemp)
        Me.Panel1.Controls.Add(Me.ConnettoriBox)
        Me.Panel1.Controls.Add(Me.TrefoliBox)
        Me.Panel1.Controls.Add(Me.MaltaBox)
        Me.Panel1.Controls.Add(Me.Label40)
        Me.Panel1.Controls.Add(Me.ComboBoxTipoDiIntervento)
        Me.Panel1.Controls.Add(Me.ReteBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(536, 582)
        Me.Panel1.TabIndex = 29
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(337, 546)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(169, 23)
        Me.Button1.TabIndex = 60
        Me.Button1.Text = "Impostazioni avanzate"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(24, 47)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(131, 124)
        Me.PictureBox2.TabIndex = 59
        Me.PictureBox2.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(308, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "Tipo semplificato"
        '
        'ComboBoxTipoSemp
        '
        Me.ComboBoxTipoSemp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipoSemp.FormattingEnabled = True
        Me.ComboBoxTipoSemp.Location = New System.Drawing.Point(405, 11)
        Me.ComboBoxTipoSemp.Name = "ComboBoxTipoSemp"
        Me.ComboBoxTipoSemp.Size = New System.Drawing.Size(101, 21)
        Me.ComboBoxTipoSemp.TabIndex = 57
        '
        'ConnettoriBox
        '
        Me.ConnettoriBox.Controls.Add(Me.Label47)
        Me.ConnettoriBox.Controls.Add(Me.ComboBoxTipoConnettori)
        Me.ConnettoriBox.Controls.Add(Me.FBUnitsControlNumeroConnettoriTrasv)
        Me.ConnettoriBox.Controls.Add(Me.Label46)
        Me.ConnettoriBox.Location = New System.Drawing.Point(24, 466)
        Me.ConnettoriBox.Name = "ConnettoriBox"
        Me.ConnettoriBox.Size = New System.Drawing.Size(482, 74)
        Me.ConnettoriBox.TabIndex = 55
        Me.ConnettoriBox.TabStop = False
        Me.ConnettoriBox.Text = "Connettori"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(1, 20)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(100, 13)
        Me.Label47.TabIndex = 46
        Me.Label47.Text = "Tipo di connettori"
        '
        'ComboBoxTipoConnettori
        '
        Me.ComboBoxTipoConnettori.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipoConnettori.FormattingEnabled = True
        Me.ComboBoxTipoConnettori.Location = New System.Drawing.Point(313, 12)
        Me.ComboBoxTipoConnettori.Name = "ComboBoxTipoConnettori"
        Me.ComboBoxTipoConnettori.Size = New System.Drawing.Size(159, 21)
        Me.ComboBoxTipoConnettori.TabIndex = 45
        '
        'FBUnitsControlNumeroConnettoriTrasv
        '
        Me.FBUnitsControlNumeroConnettoriTrasv.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlNumeroConnettoriTrasv.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlNumeroConnettoriTrasv.Location = New System.Drawing.Point(313, 36)
        Me.FBUnitsControlNumeroConnettoriTrasv.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlNumeroConnettoriTrasv.Name = "FBUnitsControlNumeroConnettoriTrasv"
        Me.FBUnitsControlNumeroConnettoriTrasv.Size = New System.Drawing.Size(158, 30)
        Me.FBUnitsControlNumeroConnettoriTrasv.TabIndex = 44
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(1, 49)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(203, 13)
        Me.Label46.TabIndex = 43
        Me.Label46.Text = "Numero di connettori trasversali al mq"
        '
        'TrefoliBox
        '
        Me.TrefoliBox.Controls.Add(Me.PictureBox4)
        Me.TrefoliBox.Controls.Add(Me.ComboBox4)
        Me.TrefoliBox.Controls.Add(Me.RichLabel10)
        Me.TrefoliBox.Controls.Add(Me.RichLabel9)
        Me.TrefoliBox.Controls.Add(Me.RichLabel8)
        Me.TrefoliBox.Controls.Add(Me.FBUnitsControlPassoMagliaTrefoli)
        Me.TrefoliBox.Controls.Add(Me.FBUnitsControlNumeroTrefoli)
        Me.TrefoliBox.Location = New System.Drawing.Point(24, 349)
        Me.TrefoliBox.Name = "TrefoliBox"
        Me.TrefoliBox.Size = New System.Drawing.Size(482, 111)
        Me.TrefoliBox.TabIndex = 49
        Me.TrefoliBox.TabStop = False
        Me.TrefoliBox.Text = "Trefoli"
        '
        'PictureBox4
        '
        Me.PictureBox4.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox4.Location = New System.Drawing.Point(342, 50)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox4.TabIndex = 63
        Me.PictureBox4.TabStop = False
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(364, 48)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(41, 21)
        Me.ComboBox4.TabIndex = 47
        '
        'RichLabel10
        '
        Me.RichLabel10.AutoSize = True
        Me.RichLabel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel10.Location = New System.Drawing.Point(3, 73)
        Me.RichLabel10.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel10.Name = "RichLabel10"
        Me.RichLabel10.RichText = "Passo della maglia di trefoli, p_tref"
        Me.RichLabel10.Size = New System.Drawing.Size(261, 30)
        Me.RichLabel10.TabIndex = 54
        '
        'RichLabel9
        '
        Me.RichLabel9.AutoSize = True
        Me.RichLabel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel9.Location = New System.Drawing.Point(3, 43)
        Me.RichLabel9.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel9.Name = "RichLabel9"
        Me.RichLabel9.RichText = "Diametro del trefolo, @fç_tref"
        Me.RichLabel9.Size = New System.Drawing.Size(261, 30)
        Me.RichLabel9.TabIndex = 53
        '
        'RichLabel8
        '
        Me.RichLabel8.AutoSize = True
        Me.RichLabel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel8.Location = New System.Drawing.Point(3, 13)
        Me.RichLabel8.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel8.Name = "RichLabel8"
        Me.RichLabel8.RichText = "Numero di trefoli per ogni fuga, n_tref"
        Me.RichLabel8.Size = New System.Drawing.Size(261, 30)
        Me.RichLabel8.TabIndex = 52
        '
        'FBUnitsControlPassoMagliaTrefoli
        '
        Me.FBUnitsControlPassoMagliaTrefoli.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlPassoMagliaTrefoli.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlPassoMagliaTrefoli.Location = New System.Drawing.Point(314, 73)
        Me.FBUnitsControlPassoMagliaTrefoli.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlPassoMagliaTrefoli.Name = "FBUnitsControlPassoMagliaTrefoli"
        Me.FBUnitsControlPassoMagliaTrefoli.Size = New System.Drawing.Size(158, 30)
        Me.FBUnitsControlPassoMagliaTrefoli.TabIndex = 51
        '
        'FBUnitsControlNumeroTrefoli
        '
        Me.FBUnitsControlNumeroTrefoli.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlNumeroTrefoli.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlNumeroTrefoli.Location = New System.Drawing.Point(314, 13)
        Me.FBUnitsControlNumeroTrefoli.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlNumeroTrefoli.Name = "FBUnitsControlNumeroTrefoli"
        Me.FBUnitsControlNumeroTrefoli.Size = New System.Drawing.Size(158, 30)
        Me.FBUnitsControlNumeroTrefoli.TabIndex = 49
        '
        'MaltaBox
        '
        Me.MaltaBox.Controls.Add(Me.PictureBox3)
        Me.MaltaBox.Controls.Add(Me.RichLabel7)
        Me.MaltaBox.Controls.Add(Me.FBUnitsControlSpessoreMalta)
        Me.MaltaBox.Controls.Add(Me.RichLabel3)
        Me.MaltaBox.Controls.Add(Me.FBUnitsControlModuloElasticoMalta)
        Me.MaltaBox.Controls.Add(Me.RichLabel2)
        Me.MaltaBox.Controls.Add(Me.FBUnitsControlResistenzaATrazioneMalta)
        Me.MaltaBox.Controls.Add(Me.RichLabel1)
        Me.MaltaBox.Controls.Add(Me.FBUnitsControlResistenzaACompressioneMalta)
        Me.MaltaBox.Controls.Add(Me.Label42)
        Me.MaltaBox.Controls.Add(Me.ComboBoxTipoDiMalta)
        Me.MaltaBox.Location = New System.Drawing.Point(24, 181)
        Me.MaltaBox.Name = "MaltaBox"
        Me.MaltaBox.Size = New System.Drawing.Size(482, 162)
        Me.MaltaBox.TabIndex = 32
        Me.MaltaBox.TabStop = False
        Me.MaltaBox.Text = "Malta"
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Location = New System.Drawing.Point(220, 132)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 62
        Me.PictureBox3.TabStop = False
        '
        'RichLabel7
        '
        Me.RichLabel7.AutoSize = True
        Me.RichLabel7.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel7.Location = New System.Drawing.Point(6, 126)
        Me.RichLabel7.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel7.Name = "RichLabel7"
        Me.RichLabel7.RichText = "Spessore dell'intonaco, t_int"
        Me.RichLabel7.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel7.TabIndex = 47
        '
        'FBUnitsControlSpessoreMalta
        '
        Me.FBUnitsControlSpessoreMalta.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlSpessoreMalta.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlSpessoreMalta.Location = New System.Drawing.Point(311, 128)
        Me.FBUnitsControlSpessoreMalta.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlSpessoreMalta.Name = "FBUnitsControlSpessoreMalta"
        Me.FBUnitsControlSpessoreMalta.Size = New System.Drawing.Size(161, 30)
        Me.FBUnitsControlSpessoreMalta.TabIndex = 46
        '
        'RichLabel3
        '
        Me.RichLabel3.AutoSize = True
        Me.RichLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel3.Location = New System.Drawing.Point(6, 97)
        Me.RichLabel3.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel3.Name = "RichLabel3"
        Me.RichLabel3.RichText = "Modulo Elastico, E_int"
        Me.RichLabel3.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel3.TabIndex = 30
        '
        'FBUnitsControlModuloElasticoMalta
        '
        Me.FBUnitsControlModuloElasticoMalta.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlModuloElasticoMalta.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlModuloElasticoMalta.Location = New System.Drawing.Point(311, 98)
        Me.FBUnitsControlModuloElasticoMalta.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlModuloElasticoMalta.Name = "FBUnitsControlModuloElasticoMalta"
        Me.FBUnitsControlModuloElasticoMalta.Size = New System.Drawing.Size(161, 30)
        Me.FBUnitsControlModuloElasticoMalta.TabIndex = 29
        '
        'RichLabel2
        '
        Me.RichLabel2.AutoSize = True
        Me.RichLabel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel2.Location = New System.Drawing.Point(6, 68)
        Me.RichLabel2.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel2.Name = "RichLabel2"
        Me.RichLabel2.RichText = "Resistenza a trazione, f_tint"
        Me.RichLabel2.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel2.TabIndex = 28
        '
        'FBUnitsControlResistenzaATrazioneMalta
        '
        Me.FBUnitsControlResistenzaATrazioneMalta.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlResistenzaATrazioneMalta.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlResistenzaATrazioneMalta.Location = New System.Drawing.Point(311, 67)
        Me.FBUnitsControlResistenzaATrazioneMalta.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlResistenzaATrazioneMalta.Name = "FBUnitsControlResistenzaATrazioneMalta"
        Me.FBUnitsControlResistenzaATrazioneMalta.Size = New System.Drawing.Size(161, 30)
        Me.FBUnitsControlResistenzaATrazioneMalta.TabIndex = 27
        '
        'RichLabel1
        '
        Me.RichLabel1.AutoSize = True
        Me.RichLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel1.Location = New System.Drawing.Point(6, 38)
        Me.RichLabel1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel1.Name = "RichLabel1"
        Me.RichLabel1.RichText = "Resistenza a compressione, f_cint"
        Me.RichLabel1.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel1.TabIndex = 26
        '
        'FBUnitsControlResistenzaACompressioneMalta
        '
        Me.FBUnitsControlResistenzaACompressioneMalta.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlResistenzaACompressioneMalta.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlResistenzaACompressioneMalta.Location = New System.Drawing.Point(311, 37)
        Me.FBUnitsControlResistenzaACompressioneMalta.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlResistenzaACompressioneMalta.Name = "FBUnitsControlResistenzaACompressioneMalta"
        Me.FBUnitsControlResistenzaACompressioneMalta.Size = New System.Drawing.Size(161, 30)
        Me.FBUnitsControlResistenzaACompressioneMalta.TabIndex = 25
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(6, 16)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(74, 13)
        Me.Label42.TabIndex = 7
        Me.Label42.Text = "Tipo di malta"
        '
        'ComboBoxTipoDiMalta
        '
        Me.ComboBoxTipoDiMalta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipoDiMalta.FormattingEnabled = True
        Me.ComboBoxTipoDiMalta.Location = New System.Drawing.Point(311, 13)
        Me.ComboBoxTipoDiMalta.Name = "ComboBoxTipoDiMalta"
        Me.ComboBoxTipoDiMalta.Size = New System.Drawing.Size(161, 21)
        Me.ComboBoxTipoDiMalta.TabIndex = 6
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(23, 14)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(87, 13)
        Me.Label40.TabIndex = 31
        Me.Label40.Text = "Tipo di rinforzo"
        '
        'ComboBoxTipoDiIntervento
        '
        Me.ComboBoxTipoDiIntervento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipoDiIntervento.FormattingEnabled = True
        Me.ComboBoxTipoDiIntervento.Location = New System.Drawing.Point(112, 11)
        Me.ComboBoxTipoDiIntervento.Name = "ComboBoxTipoDiIntervento"
        Me.ComboBoxTipoDiIntervento.Size = New System.Drawing.Size(172, 21)
        Me.ComboBoxTipoDiIntervento.TabIndex = 30
        '
        'ReteBox
        '
        Me.ReteBox.Controls.Add(Me.ComboBoxTipoRete)
        Me.ReteBox.Controls.Add(Me.Label41)
        Me.ReteBox.Controls.Add(Me.RichLabel4)
        Me.ReteBox.Controls.Add(Me.RichLabel5)
        Me.ReteBox.Controls.Add(Me.RichLabel6)
        Me.ReteBox.Controls.Add(Me.FBUnitsControlDimensioneMaglia)
        Me.ReteBox.Controls.Add(Me.FBUnitsControlRigidezzaAssiale)
        Me.ReteBox.Controls.Add(Me.FBUnitsControlResistenzaATrazione)
        Me.ReteBox.Location = New System.Drawing.Point(174, 38)
        Me.ReteBox.Name = "ReteBox"
        Me.ReteBox.Size = New System.Drawing.Size(332, 137)
        Me.ReteBox.TabIndex = 29
        Me.ReteBox.TabStop = False
        Me.ReteBox.Text = "Rete"
        '
        'ComboBoxTipoRete
        '
        Me.ComboBoxTipoRete.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTipoRete.FormattingEnabled = True
        Me.ComboBoxTipoRete.Location = New System.Drawing.Point(161, 19)
        Me.ComboBoxTipoRete.Name = "ComboBoxTipoRete"
        Me.ComboBoxTipoRete.Size = New System.Drawing.Size(161, 21)
        Me.ComboBoxTipoRete.TabIndex = 2
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(7, 22)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(66, 13)
        Me.Label41.TabIndex = 3
        Me.Label41.Text = "Tipo di rete"
        '
        'RichLabel4
        '
        Me.RichLabel4.AutoSize = True
        Me.RichLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel4.Location = New System.Drawing.Point(6, 37)
        Me.RichLabel4.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel4.Name = "RichLabel4"
        Me.RichLabel4.RichText = "Dimensione della maglia, p_r"
        Me.RichLabel4.Size = New System.Drawing.Size(187, 35)
        Me.RichLabel4.TabIndex = 31
        '
        'RichLabel5
        '
        Me.RichLabel5.AutoSize = True
        Me.RichLabel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel5.Location = New System.Drawing.Point(6, 66)
        Me.RichLabel5.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel5.Name = "RichLabel5"
        Me.RichLabel5.RichText = "Resistenza a trazione, F_r"
        Me.RichLabel5.Size = New System.Drawing.Size(171, 35)
        Me.RichLabel5.TabIndex = 32
        '
        'RichLabel6
        '
        Me.RichLabel6.AutoSize = True
        Me.RichLabel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel6.Location = New System.Drawing.Point(6, 96)
        Me.RichLabel6.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel6.Name = "RichLabel6"
        Me.RichLabel6.RichText = "Rigidezza assiale, EA_r"
        Me.RichLabel6.Size = New System.Drawing.Size(154, 35)
        Me.RichLabel6.TabIndex = 33
        '
        'FBUnitsControlDimensioneMaglia
        '
        Me.FBUnitsControlDimensioneMaglia.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlDimensioneMaglia.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlDimensioneMaglia.Location = New System.Drawing.Point(161, 42)
        Me.FBUnitsControlDimensioneMaglia.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlDimensioneMaglia.Name = "FBUnitsControlDimensioneMaglia"
        Me.FBUnitsControlDimensioneMaglia.Size = New System.Drawing.Size(161, 30)
        Me.FBUnitsControlDimensioneMaglia.TabIndex = 24
        '
        'FBUnitsControlRigidezzaAssiale
        '
        Me.FBUnitsControlRigidezzaAssiale.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlRigidezzaAssiale.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlRigidezzaAssiale.Location = New System.Drawing.Point(161, 101)
        Me.FBUnitsControlRigidezzaAssiale.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlRigidezzaAssiale.Name = "FBUnitsControlRigidezzaAssiale"
        Me.FBUnitsControlRigidezzaAssiale.Size = New System.Drawing.Size(161, 30)
        Me.FBUnitsControlRigidezzaAssiale.TabIndex = 23
        '
        'FBUnitsControlResistenzaATrazione
        '
        Me.FBUnitsControlResistenzaATrazione.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FBUnitsControlResistenzaATrazione.BackColor = System.Drawing.SystemColors.Control
        Me.FBUnitsControlResistenzaATrazione.Location = New System.Drawing.Point(161, 71)
        Me.FBUnitsControlResistenzaATrazione.Margin = New System.Windows.Forms.Padding(0)
        Me.FBUnitsControlResistenzaATrazione.Name = "FBUnitsControlResistenzaATrazione"
        Me.FBUnitsControlResistenzaATrazione.Size = New System.Drawing.Size(161, 30)
        Me.FBUnitsControlResistenzaATrazione.TabIndex = 21
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.Panel2)
        Me.TabPage5.Location = New System.Drawing.Point(4, 34)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(542, 588)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Armox"
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.CLT_check)
        Me.Panel2.Controls.Add(Me.Btn_CLT)
        Me.Panel2.Controls.Add(Me.GroupBox14)
        Me.Panel2.Controls.Add(Me.Btn_advanced)
        Me.Panel2.Controls.Add(Me.UseSuggestedPar_CB)
        Me.Panel2.Controls.Add(Me.PictureBox6)
        Me.Panel2.Controls.Add(Me.GroupBox15)
        Me.Panel2.Controls.Add(Me.GroupBox16)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(536, 582)
        Me.Panel2.TabIndex = 29
        '
        'CLT_check
        '
        Me.CLT_check.AutoSize = True
        Me.CLT_check.Location = New System.Drawing.Point(38, 410)
        Me.CLT_check.Name = "CLT_check"
        Me.CLT_check.Size = New System.Drawing.Size(127, 17)
        Me.CLT_check.TabIndex = 65
        Me.CLT_check.Text = "Attiva parametri CLT"
        Me.CLT_check.UseVisualStyleBackColor = True
        Me.CLT_check.Visible = False
        '
        'Btn_CLT
        '
        Me.Btn_CLT.Location = New System.Drawing.Point(335, 435)
        Me.Btn_CLT.Name = "Btn_CLT"
        Me.Btn_CLT.Size = New System.Drawing.Size(171, 23)
        Me.Btn_CLT.TabIndex = 64
        Me.Btn_CLT.Text = "Parametri di taratura CLT"
        Me.Btn_CLT.UseVisualStyleBackColor = True
        Me.Btn_CLT.Visible = False
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.PictureBox8)
        Me.GroupBox14.Controls.Add(Me.ArmUnitsControl_tint)
        Me.GroupBox14.Controls.Add(Me.RichLabel14)
        Me.GroupBox14.Location = New System.Drawing.Point(24, 226)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(482, 58)
        Me.GroupBox14.TabIndex = 63
        Me.GroupBox14.TabStop = False
        '
        'PictureBox8
        '
        Me.PictureBox8.BackgroundImage = CType(resources.GetObject("PictureBox8.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox8.Location = New System.Drawing.Point(220, 21)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox8.TabIndex = 62
        Me.PictureBox8.TabStop = False
        '
        'ArmUnitsControl_tint
        '
        Me.ArmUnitsControl_tint.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_tint.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_tint.Location = New System.Drawing.Point(312, 18)
        Me.ArmUnitsControl_tint.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_tint.Name = "ArmUnitsControl_tint"
        Me.ArmUnitsControl_tint.Size = New System.Drawing.Size(161, 30)
        Me.ArmUnitsControl_tint.TabIndex = 46
        '
        'RichLabel14
        '
        Me.RichLabel14.AutoSize = True
        Me.RichLabel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel14.Location = New System.Drawing.Point(7, 16)
        Me.RichLabel14.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel14.Name = "RichLabel14"
        Me.RichLabel14.RichText = "Spessore dell'intonaco, t_int"
        Me.RichLabel14.Size = New System.Drawing.Size(233, 30)
        Me.RichLabel14.TabIndex = 47
        '
        'Btn_advanced
        '
        Me.Btn_advanced.Location = New System.Drawing.Point(336, 406)
        Me.Btn_advanced.Name = "Btn_advanced"
        Me.Btn_advanced.Size = New System.Drawing.Size(171, 23)
        Me.Btn_advanced.TabIndex = 62
        Me.Btn_advanced.Text = "Parametri di taratura avanzati"
        Me.Btn_advanced.UseVisualStyleBackColor = True
        '
        'UseSuggestedPar_CB
        '
        Me.UseSuggestedPar_CB.AutoSize = True
        Me.UseSuggestedPar_CB.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.UseSuggestedPar_CB.Location = New System.Drawing.Point(349, 74)
        Me.UseSuggestedPar_CB.Name = "UseSuggestedPar_CB"
        Me.UseSuggestedPar_CB.Size = New System.Drawing.Size(147, 17)
        Me.UseSuggestedPar_CB.TabIndex = 61
        Me.UseSuggestedPar_CB.Text = "Usa parametri certificati"
        Me.UseSuggestedPar_CB.UseVisualStyleBackColor = True
        '
        'PictureBox6
        '
        Me.PictureBox6.BackgroundImage = CType(resources.GetObject("PictureBox6.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox6.Location = New System.Drawing.Point(24, 13)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(264, 55)
        Me.PictureBox6.TabIndex = 59
        Me.PictureBox6.TabStop = False
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.ARMCFormatInput_BarMaterial)
        Me.GroupBox15.Controls.Add(Me.ARM_CB_Barre)
        Me.GroupBox15.Controls.Add(Me.PictureBox7)
        Me.GroupBox15.Controls.Add(Me.ArmComboBox_phi)
        Me.GroupBox15.Controls.Add(Me.RichLabel12)
        Me.GroupBox15.Controls.Add(Me.RichLabel13)
        Me.GroupBox15.Controls.Add(Me.ArmUnitsControl_nbr)
        Me.GroupBox15.Location = New System.Drawing.Point(25, 290)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(482, 110)
        Me.GroupBox15.TabIndex = 49
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "        Barre di ancoraggio"
        '
        'ARMCFormatInput_BarMaterial
        '
        Me.ARMCFormatInput_BarMaterial.AutoSize = True
        Me.ARMCFormatInput_BarMaterial.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ARMCFormatInput_BarMaterial.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.ARMCFormatInput_BarMaterial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ARMCFormatInput_BarMaterial.Location = New System.Drawing.Point(231, 50)
        Me.ARMCFormatInput_BarMaterial.Margin = New System.Windows.Forms.Padding(4)
        Me.ARMCFormatInput_BarMaterial.Name = "ARMCFormatInput_BarMaterial"
        Me.ARMCFormatInput_BarMaterial.Size = New System.Drawing.Size(242, 55)
        Me.ARMCFormatInput_BarMaterial.TabIndex = 5
        '
        'ARM_CB_Barre
        '
        Me.ARM_CB_Barre.AutoSize = True
        Me.ARM_CB_Barre.Location = New System.Drawing.Point(13, 1)
        Me.ARM_CB_Barre.Name = "ARM_CB_Barre"
        Me.ARM_CB_Barre.Size = New System.Drawing.Size(15, 14)
        Me.ARM_CB_Barre.TabIndex = 60
        Me.ARM_CB_Barre.UseVisualStyleBackColor = True
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox7.BackgroundImage = CType(resources.GetObject("PictureBox7.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox7.Location = New System.Drawing.Point(409, 22)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox7.TabIndex = 63
        Me.PictureBox7.TabStop = False
        '
        'ArmComboBox_phi
        '
        Me.ArmComboBox_phi.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ArmComboBox_phi.FormattingEnabled = True
        Me.ArmComboBox_phi.Location = New System.Drawing.Point(431, 20)
        Me.ArmComboBox_phi.Name = "ArmComboBox_phi"
        Me.ArmComboBox_phi.Size = New System.Drawing.Size(41, 21)
        Me.ArmComboBox_phi.TabIndex = 47
        '
        'RichLabel12
        '
        Me.RichLabel12.AutoSize = True
        Me.RichLabel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel12.Location = New System.Drawing.Point(6, 65)
        Me.RichLabel12.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel12.Name = "RichLabel12"
        Me.RichLabel12.RichText = "Materiale acciaio barre"
        Me.RichLabel12.Size = New System.Drawing.Size(154, 31)
        Me.RichLabel12.TabIndex = 53
        '
        'RichLabel13
        '
        Me.RichLabel13.AutoSize = True
        Me.RichLabel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel13.Location = New System.Drawing.Point(6, 19)
        Me.RichLabel13.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel13.Name = "RichLabel13"
        Me.RichLabel13.RichText = "Numero di barre al m, £n_br"
        Me.RichLabel13.Size = New System.Drawing.Size(187, 30)
        Me.RichLabel13.TabIndex = 52
        '
        'ArmUnitsControl_nbr
        '
        Me.ArmUnitsControl_nbr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_nbr.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_nbr.Location = New System.Drawing.Point(230, 15)
        Me.ArmUnitsControl_nbr.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_nbr.Name = "ArmUnitsControl_nbr"
        Me.ArmUnitsControl_nbr.Size = New System.Drawing.Size(158, 30)
        Me.ArmUnitsControl_nbr.TabIndex = 49
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.RichLabel11)
        Me.GroupBox16.Controls.Add(Me.ArmUnitsControl_w)
        Me.GroupBox16.Controls.Add(Me.RichLabel15)
        Me.GroupBox16.Controls.Add(Me.ArmUnitsControl_E)
        Me.GroupBox16.Controls.Add(Me.RichLabel16)
        Me.GroupBox16.Controls.Add(Me.ArmUnitsControl_ftd)
        Me.GroupBox16.Controls.Add(Me.RichLabel17)
        Me.GroupBox16.Controls.Add(Me.ArmUnitsControl_fcd)
        Me.GroupBox16.Location = New System.Drawing.Point(24, 75)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(482, 145)
        Me.GroupBox16.TabIndex = 32
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Caratterisctiche del rinforzo"
        '
        'RichLabel11
        '
        Me.RichLabel11.AutoSize = True
        Me.RichLabel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel11.Location = New System.Drawing.Point(6, 105)
        Me.RichLabel11.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel11.Name = "RichLabel11"
        Me.RichLabel11.RichText = "Peso specifico, @g"
        Me.RichLabel11.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel11.TabIndex = 64
        '
        'ArmUnitsControl_w
        '
        Me.ArmUnitsControl_w.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_w.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_w.Location = New System.Drawing.Point(311, 106)
        Me.ArmUnitsControl_w.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_w.Name = "ArmUnitsControl_w"
        Me.ArmUnitsControl_w.Size = New System.Drawing.Size(161, 30)
        Me.ArmUnitsControl_w.TabIndex = 63
        '
        'RichLabel15
        '
        Me.RichLabel15.AutoSize = True
        Me.RichLabel15.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel15.Location = New System.Drawing.Point(6, 76)
        Me.RichLabel15.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel15.Name = "RichLabel15"
        Me.RichLabel15.RichText = "Modulo Elastico, E"
        Me.RichLabel15.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel15.TabIndex = 30
        '
        'ArmUnitsControl_E
        '
        Me.ArmUnitsControl_E.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_E.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_E.Location = New System.Drawing.Point(311, 77)
        Me.ArmUnitsControl_E.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_E.Name = "ArmUnitsControl_E"
        Me.ArmUnitsControl_E.Size = New System.Drawing.Size(161, 30)
        Me.ArmUnitsControl_E.TabIndex = 29
        '
        'RichLabel16
        '
        Me.RichLabel16.AutoSize = True
        Me.RichLabel16.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel16.Location = New System.Drawing.Point(6, 49)
        Me.RichLabel16.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel16.Name = "RichLabel16"
        Me.RichLabel16.RichText = "Resistenza a trazione, f_td"
        Me.RichLabel16.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel16.TabIndex = 28
        '
        'ArmUnitsControl_ftd
        '
        Me.ArmUnitsControl_ftd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_ftd.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_ftd.Location = New System.Drawing.Point(311, 48)
        Me.ArmUnitsControl_ftd.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_ftd.Name = "ArmUnitsControl_ftd"
        Me.ArmUnitsControl_ftd.Size = New System.Drawing.Size(161, 30)
        Me.ArmUnitsControl_ftd.TabIndex = 27
        '
        'RichLabel17
        '
        Me.RichLabel17.AutoSize = True
        Me.RichLabel17.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel17.Location = New System.Drawing.Point(6, 21)
        Me.RichLabel17.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel17.Name = "RichLabel17"
        Me.RichLabel17.RichText = "Resistenza a compressione, f_cd"
        Me.RichLabel17.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel17.TabIndex = 26
        '
        'ArmUnitsControl_fcd
        '
        Me.ArmUnitsControl_fcd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_fcd.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_fcd.Location = New System.Drawing.Point(311, 20)
        Me.ArmUnitsControl_fcd.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_fcd.Name = "ArmUnitsControl_fcd"
        Me.ArmUnitsControl_fcd.Size = New System.Drawing.Size(161, 30)
        Me.ArmUnitsControl_fcd.TabIndex = 25
        '
        'frmDetailsOnFiberTemplates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(1362, 707)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDetailsOnFiberTemplates"
        Me.Text = "frmDetailsOnFirberTemplate"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage22.ResumeLayout(False)
        Me.Panel19.ResumeLayout(False)
        Me.SplitContainerPictureBox.Panel1.ResumeLayout(False)
        Me.SplitContainerPictureBox.Panel2.ResumeLayout(False)
        CType(Me.SplitContainerPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerPictureBox.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBoxMuraturaArmata.ResumeLayout(False)
        Me.GroupBoxMuraturaArmata.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConnettoriBox.ResumeLayout(False)
        Me.ConnettoriBox.PerformLayout()
        Me.TrefoliBox.ResumeLayout(False)
        Me.TrefoliBox.PerformLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MaltaBox.ResumeLayout(False)
        Me.MaltaBox.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReteBox.ResumeLayout(False)
        Me.ReteBox.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
