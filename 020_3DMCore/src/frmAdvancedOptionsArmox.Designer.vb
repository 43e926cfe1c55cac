<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdvancedOptionsArmox
    Inherits ThemeManagementUI.FormBase

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdvancedOptionsArmox))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.NumericUpDown6 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown()
        Me.Taratura_GB = New System.Windows.Forms.GroupBox()
        Me.RichLabel22 = New RichLabel()
        Me.ArmUnitsControl_alphat = New UnitsControl()
        Me.RichLabel21 = New RichLabel()
        Me.ArmUnitsControl_betaC = New UnitsControl()
        Me.RichLabel20 = New RichLabel()
        Me.ArmUnitsControl_betaT = New UnitsControl()
        Me.RichLabel19 = New RichLabel()
        Me.ArmUnitsControl_alphaE = New UnitsControl()
        Me.RichLabel18 = New RichLabel()
        Me.ArmUnitsControl_alphac = New UnitsControl()
        Me.Incr_Duct_GB = New System.Windows.Forms.GroupBox()
        Me.CheckBox_incrV_limit = New System.Windows.Forms.CheckBox()
        Me.RichLabel24 = New RichLabel()
        Me.ArmUnitsControl_incr_a = New UnitsControl()
        Me.RichLabel23 = New RichLabel()
        Me.ArmUnitsControl_gammau = New UnitsControl()
        Me.RichLabel4 = New RichLabel()
        Me.ArmUnitsControl_incr_ht = New UnitsControl()
        Me.RichLabel3 = New RichLabel()
        Me.ArmUnitsControl_incr_hc = New UnitsControl()
        Me.CLT_GB = New System.Windows.Forms.GroupBox()
        Me.RichLabel5 = New RichLabel()
        Me.CLTUnitsControl_b_Cacovic = New UnitsControl()
        Me.RichLabel2 = New RichLabel()
        Me.CLTUnitsControl_tau0 = New UnitsControl()
        Me.RichLabel1 = New RichLabel()
        Me.CLTUnitsControl_beta_tau = New UnitsControl()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Taratura_GB.SuspendLayout()
        Me.Incr_Duct_GB.SuspendLayout()
        Me.CLT_GB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(268, 595)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(82, 29)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(356, 595)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(82, 29)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Annulla"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown3.DecimalPlaces = 3
        Me.NumericUpDown3.Increment = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.NumericUpDown3.Location = New System.Drawing.Point(304, 191)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.NumericUpDown3.Minimum = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDown3.TabIndex = 64
        Me.NumericUpDown3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown3.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NumericUpDown3.Value = New Decimal(New Integer() {1, 0, 0, 196608})
        Me.NumericUpDown3.Visible = False
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(6, 194)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(98, 17)
        Me.CheckBox5.TabIndex = 75
        Me.CheckBox5.Text = "Duttilità a taglio"
        Me.CheckBox5.UseVisualStyleBackColor = True
        Me.CheckBox5.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(409, 191)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 70
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(6, 171)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(110, 17)
        Me.CheckBox4.TabIndex = 74
        Me.CheckBox4.Text = "Duttilità a trazione"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(6, 146)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(138, 17)
        Me.CheckBox6.TabIndex = 75
        Me.CheckBox6.Text = "Duttilità a compressione"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Location = New System.Drawing.Point(409, 143)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 71
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackgroundImage = CType(resources.GetObject("PictureBox3.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Location = New System.Drawing.Point(409, 169)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox3.TabIndex = 69
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Visible = False
        '
        'NumericUpDown6
        '
        Me.NumericUpDown6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown6.DecimalPlaces = 2
        Me.NumericUpDown6.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericUpDown6.Location = New System.Drawing.Point(304, 169)
        Me.NumericUpDown6.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown6.Name = "NumericUpDown6"
        Me.NumericUpDown6.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDown6.TabIndex = 68
        Me.NumericUpDown6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown6.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.NumericUpDown6.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown5.DecimalPlaces = 2
        Me.NumericUpDown5.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumericUpDown5.Location = New System.Drawing.Point(304, 143)
        Me.NumericUpDown5.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(56, 20)
        Me.NumericUpDown5.TabIndex = 66
        Me.NumericUpDown5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDown5.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'Taratura_GB
        '
        Me.Taratura_GB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Taratura_GB.Controls.Add(Me.RichLabel22)
        Me.Taratura_GB.Controls.Add(Me.ArmUnitsControl_alphat)
        Me.Taratura_GB.Controls.Add(Me.RichLabel21)
        Me.Taratura_GB.Controls.Add(Me.ArmUnitsControl_betaC)
        Me.Taratura_GB.Controls.Add(Me.RichLabel20)
        Me.Taratura_GB.Controls.Add(Me.ArmUnitsControl_betaT)
        Me.Taratura_GB.Controls.Add(Me.RichLabel19)
        Me.Taratura_GB.Controls.Add(Me.ArmUnitsControl_alphaE)
        Me.Taratura_GB.Controls.Add(Me.RichLabel18)
        Me.Taratura_GB.Controls.Add(Me.ArmUnitsControl_alphac)
        Me.Taratura_GB.Location = New System.Drawing.Point(6, 12)
        Me.Taratura_GB.Name = "Taratura_GB"
        Me.Taratura_GB.Size = New System.Drawing.Size(432, 169)
        Me.Taratura_GB.TabIndex = 76
        Me.Taratura_GB.TabStop = False
        Me.Taratura_GB.Text = "Coefficienti correttivi"
        '
        'RichLabel22
        '
        Me.RichLabel22.AutoSize = True
        Me.RichLabel22.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel22.Location = New System.Drawing.Point(6, 44)
        Me.RichLabel22.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel22.Name = "RichLabel22"
        Me.RichLabel22.RichText = "Coefficiente tangenziale tirante, @aç_t"
        Me.RichLabel22.Size = New System.Drawing.Size(241, 31)
        Me.RichLabel22.TabIndex = 36
        '
        'ArmUnitsControl_alphat
        '
        Me.ArmUnitsControl_alphat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_alphat.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_alphat.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_alphat.Location = New System.Drawing.Point(277, 44)
        Me.ArmUnitsControl_alphat.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_alphat.Name = "ArmUnitsControl_alphat"
        Me.ArmUnitsControl_alphat.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_alphat.TabIndex = 35
        '
        'RichLabel21
        '
        Me.RichLabel21.AutoSize = True
        Me.RichLabel21.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel21.Location = New System.Drawing.Point(6, 128)
        Me.RichLabel21.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel21.Name = "RichLabel21"
        Me.RichLabel21.RichText = "Coefficiente compressione,  @b_çc"
        Me.RichLabel21.Size = New System.Drawing.Size(234, 31)
        Me.RichLabel21.TabIndex = 34
        '
        'ArmUnitsControl_betaC
        '
        Me.ArmUnitsControl_betaC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_betaC.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_betaC.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_betaC.Location = New System.Drawing.Point(277, 128)
        Me.ArmUnitsControl_betaC.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_betaC.Name = "ArmUnitsControl_betaC"
        Me.ArmUnitsControl_betaC.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_betaC.TabIndex = 33
        '
        'RichLabel20
        '
        Me.RichLabel20.AutoSize = True
        Me.RichLabel20.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel20.Location = New System.Drawing.Point(6, 100)
        Me.RichLabel20.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel20.Name = "RichLabel20"
        Me.RichLabel20.RichText = "Coefficiente a trazione, @b_çt"
        Me.RichLabel20.Size = New System.Drawing.Size(234, 31)
        Me.RichLabel20.TabIndex = 32
        '
        'ArmUnitsControl_betaT
        '
        Me.ArmUnitsControl_betaT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_betaT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_betaT.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_betaT.Location = New System.Drawing.Point(277, 100)
        Me.ArmUnitsControl_betaT.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_betaT.Name = "ArmUnitsControl_betaT"
        Me.ArmUnitsControl_betaT.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_betaT.TabIndex = 31
        '
        'RichLabel19
        '
        Me.RichLabel19.AutoSize = True
        Me.RichLabel19.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel19.Location = New System.Drawing.Point(6, 72)
        Me.RichLabel19.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel19.Name = "RichLabel19"
        Me.RichLabel19.RichText = "Coefficiente elastico, @aç_E"
        Me.RichLabel19.Size = New System.Drawing.Size(234, 31)
        Me.RichLabel19.TabIndex = 30
        '
        'ArmUnitsControl_alphaE
        '
        Me.ArmUnitsControl_alphaE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_alphaE.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_alphaE.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_alphaE.Location = New System.Drawing.Point(277, 72)
        Me.ArmUnitsControl_alphaE.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_alphaE.Name = "ArmUnitsControl_alphaE"
        Me.ArmUnitsControl_alphaE.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_alphaE.TabIndex = 29
        '
        'RichLabel18
        '
        Me.RichLabel18.AutoSize = True
        Me.RichLabel18.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel18.Location = New System.Drawing.Point(6, 16)
        Me.RichLabel18.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel18.Name = "RichLabel18"
        Me.RichLabel18.RichText = "Coefficiente tangenziale puntone, @aç_c"
        Me.RichLabel18.Size = New System.Drawing.Size(256, 31)
        Me.RichLabel18.TabIndex = 28
        '
        'ArmUnitsControl_alphac
        '
        Me.ArmUnitsControl_alphac.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_alphac.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_alphac.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_alphac.Location = New System.Drawing.Point(277, 16)
        Me.ArmUnitsControl_alphac.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_alphac.Name = "ArmUnitsControl_alphac"
        Me.ArmUnitsControl_alphac.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_alphac.TabIndex = 27
        '
        'Incr_Duct_GB
        '
        Me.Incr_Duct_GB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Incr_Duct_GB.Controls.Add(Me.CheckBox_incrV_limit)
        Me.Incr_Duct_GB.Controls.Add(Me.CheckBox5)
        Me.Incr_Duct_GB.Controls.Add(Me.PictureBox1)
        Me.Incr_Duct_GB.Controls.Add(Me.RichLabel24)
        Me.Incr_Duct_GB.Controls.Add(Me.NumericUpDown3)
        Me.Incr_Duct_GB.Controls.Add(Me.ArmUnitsControl_incr_a)
        Me.Incr_Duct_GB.Controls.Add(Me.RichLabel23)
        Me.Incr_Duct_GB.Controls.Add(Me.ArmUnitsControl_gammau)
        Me.Incr_Duct_GB.Controls.Add(Me.CheckBox4)
        Me.Incr_Duct_GB.Controls.Add(Me.RichLabel4)
        Me.Incr_Duct_GB.Controls.Add(Me.CheckBox6)
        Me.Incr_Duct_GB.Controls.Add(Me.ArmUnitsControl_incr_ht)
        Me.Incr_Duct_GB.Controls.Add(Me.PictureBox2)
        Me.Incr_Duct_GB.Controls.Add(Me.RichLabel3)
        Me.Incr_Duct_GB.Controls.Add(Me.ArmUnitsControl_incr_hc)
        Me.Incr_Duct_GB.Controls.Add(Me.PictureBox3)
        Me.Incr_Duct_GB.Controls.Add(Me.NumericUpDown6)
        Me.Incr_Duct_GB.Controls.Add(Me.NumericUpDown5)
        Me.Incr_Duct_GB.Location = New System.Drawing.Point(6, 187)
        Me.Incr_Duct_GB.Name = "Incr_Duct_GB"
        Me.Incr_Duct_GB.Size = New System.Drawing.Size(432, 257)
        Me.Incr_Duct_GB.TabIndex = 77
        Me.Incr_Duct_GB.TabStop = False
        Me.Incr_Duct_GB.Text = "Incrudimento e duttilità"
        '
        'CheckBox_incrV_limit
        '
        Me.CheckBox_incrV_limit.AutoSize = True
        Me.CheckBox_incrV_limit.Checked = True
        Me.CheckBox_incrV_limit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_incrV_limit.Location = New System.Drawing.Point(6, 234)
        Me.CheckBox_incrV_limit.Name = "CheckBox_incrV_limit"
        Me.CheckBox_incrV_limit.Size = New System.Drawing.Size(198, 17)
        Me.CheckBox_incrV_limit.TabIndex = 80
        Me.CheckBox_incrV_limit.Text = "Attiva il limite all'incrudimento a taglio"
        Me.CheckBox_incrV_limit.UseVisualStyleBackColor = True
        '
        'RichLabel24
        '
        Me.RichLabel24.AutoSize = True
        Me.RichLabel24.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel24.Location = New System.Drawing.Point(6, 49)
        Me.RichLabel24.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel24.Name = "RichLabel24"
        Me.RichLabel24.RichText = "Parametro di incrudimento, a"
        Me.RichLabel24.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel24.TabIndex = 79
        '
        'ArmUnitsControl_incr_a
        '
        Me.ArmUnitsControl_incr_a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_incr_a.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_incr_a.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_incr_a.Location = New System.Drawing.Point(277, 46)
        Me.ArmUnitsControl_incr_a.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_incr_a.Name = "ArmUnitsControl_incr_a"
        Me.ArmUnitsControl_incr_a.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_incr_a.TabIndex = 78
        '
        'RichLabel23
        '
        Me.RichLabel23.AutoSize = True
        Me.RichLabel23.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel23.Location = New System.Drawing.Point(6, 19)
        Me.RichLabel23.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel23.Name = "RichLabel23"
        Me.RichLabel23.RichText = "Deformazione ultima a taglio, @gç_u"
        Me.RichLabel23.Size = New System.Drawing.Size(234, 31)
        Me.RichLabel23.TabIndex = 77
        '
        'ArmUnitsControl_gammau
        '
        Me.ArmUnitsControl_gammau.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_gammau.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_gammau.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_gammau.Location = New System.Drawing.Point(277, 16)
        Me.ArmUnitsControl_gammau.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_gammau.Name = "ArmUnitsControl_gammau"
        Me.ArmUnitsControl_gammau.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_gammau.TabIndex = 76
        '
        'RichLabel4
        '
        Me.RichLabel4.AutoSize = True
        Me.RichLabel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel4.Location = New System.Drawing.Point(6, 109)
        Me.RichLabel4.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel4.Name = "RichLabel4"
        Me.RichLabel4.RichText = "Incrudimento flessionale a trazione, ht"
        Me.RichLabel4.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel4.TabIndex = 44
        '
        'ArmUnitsControl_incr_ht
        '
        Me.ArmUnitsControl_incr_ht.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_incr_ht.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_incr_ht.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_incr_ht.Location = New System.Drawing.Point(277, 106)
        Me.ArmUnitsControl_incr_ht.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_incr_ht.Name = "ArmUnitsControl_incr_ht"
        Me.ArmUnitsControl_incr_ht.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_incr_ht.TabIndex = 43
        '
        'RichLabel3
        '
        Me.RichLabel3.AutoSize = True
        Me.RichLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel3.Location = New System.Drawing.Point(6, 79)
        Me.RichLabel3.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel3.Name = "RichLabel3"
        Me.RichLabel3.RichText = "Incrudimento flessionale a compressione, hc"
        Me.RichLabel3.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel3.TabIndex = 42
        '
        'ArmUnitsControl_incr_hc
        '
        Me.ArmUnitsControl_incr_hc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ArmUnitsControl_incr_hc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ArmUnitsControl_incr_hc.BackColor = System.Drawing.SystemColors.Control
        Me.ArmUnitsControl_incr_hc.Location = New System.Drawing.Point(277, 76)
        Me.ArmUnitsControl_incr_hc.Margin = New System.Windows.Forms.Padding(0)
        Me.ArmUnitsControl_incr_hc.Name = "ArmUnitsControl_incr_hc"
        Me.ArmUnitsControl_incr_hc.Size = New System.Drawing.Size(152, 30)
        Me.ArmUnitsControl_incr_hc.TabIndex = 41
        '
        'CLT_GB
        '
        Me.CLT_GB.Controls.Add(Me.RichLabel5)
        Me.CLT_GB.Controls.Add(Me.CLTUnitsControl_b_Cacovic)
        Me.CLT_GB.Controls.Add(Me.RichLabel2)
        Me.CLT_GB.Controls.Add(Me.CLTUnitsControl_tau0)
        Me.CLT_GB.Controls.Add(Me.RichLabel1)
        Me.CLT_GB.Controls.Add(Me.CLTUnitsControl_beta_tau)
        Me.CLT_GB.Location = New System.Drawing.Point(6, 450)
        Me.CLT_GB.Name = "CLT_GB"
        Me.CLT_GB.Size = New System.Drawing.Size(432, 137)
        Me.CLT_GB.TabIndex = 78
        Me.CLT_GB.TabStop = False
        Me.CLT_GB.Text = "Parametri CLT"
        '
        'RichLabel5
        '
        Me.RichLabel5.AutoSize = True
        Me.RichLabel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel5.Location = New System.Drawing.Point(6, 82)
        Me.RichLabel5.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel5.Name = "RichLabel5"
        Me.RichLabel5.RichText = "Fattore di forma di Cacovic, b"
        Me.RichLabel5.Size = New System.Drawing.Size(234, 30)
        Me.RichLabel5.TabIndex = 81
        '
        'CLTUnitsControl_b_Cacovic
        '
        Me.CLTUnitsControl_b_Cacovic.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CLTUnitsControl_b_Cacovic.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CLTUnitsControl_b_Cacovic.BackColor = System.Drawing.SystemColors.Control
        Me.CLTUnitsControl_b_Cacovic.Location = New System.Drawing.Point(277, 79)
        Me.CLTUnitsControl_b_Cacovic.Margin = New System.Windows.Forms.Padding(0)
        Me.CLTUnitsControl_b_Cacovic.Name = "CLTUnitsControl_b_Cacovic"
        Me.CLTUnitsControl_b_Cacovic.Size = New System.Drawing.Size(152, 30)
        Me.CLTUnitsControl_b_Cacovic.TabIndex = 80
        '
        'RichLabel2
        '
        Me.RichLabel2.AutoSize = True
        Me.RichLabel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel2.Location = New System.Drawing.Point(6, 51)
        Me.RichLabel2.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel2.Name = "RichLabel2"
        Me.RichLabel2.RichText = "Resistenza a taglio del CLT, @t_ç0,clt"
        Me.RichLabel2.Size = New System.Drawing.Size(234, 31)
        Me.RichLabel2.TabIndex = 36
        '
        'CLTUnitsControl_tau0
        '
        Me.CLTUnitsControl_tau0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CLTUnitsControl_tau0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CLTUnitsControl_tau0.BackColor = System.Drawing.SystemColors.Control
        Me.CLTUnitsControl_tau0.Location = New System.Drawing.Point(277, 51)
        Me.CLTUnitsControl_tau0.Margin = New System.Windows.Forms.Padding(0)
        Me.CLTUnitsControl_tau0.Name = "CLTUnitsControl_tau0"
        Me.CLTUnitsControl_tau0.Size = New System.Drawing.Size(152, 30)
        Me.CLTUnitsControl_tau0.TabIndex = 35
        '
        'RichLabel1
        '
        Me.RichLabel1.AutoSize = True
        Me.RichLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel1.Location = New System.Drawing.Point(6, 20)
        Me.RichLabel1.Margin = New System.Windows.Forms.Padding(4)
        Me.RichLabel1.Name = "RichLabel1"
        Me.RichLabel1.RichText = "Coefficiente a taglio, @b_t"
        Me.RichLabel1.Size = New System.Drawing.Size(234, 31)
        Me.RichLabel1.TabIndex = 34
        '
        'CLTUnitsControl_beta_tau
        '
        Me.CLTUnitsControl_beta_tau.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CLTUnitsControl_beta_tau.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CLTUnitsControl_beta_tau.BackColor = System.Drawing.SystemColors.Control
        Me.CLTUnitsControl_beta_tau.Location = New System.Drawing.Point(277, 20)
        Me.CLTUnitsControl_beta_tau.Margin = New System.Windows.Forms.Padding(0)
        Me.CLTUnitsControl_beta_tau.Name = "CLTUnitsControl_beta_tau"
        Me.CLTUnitsControl_beta_tau.Size = New System.Drawing.Size(152, 30)
        Me.CLTUnitsControl_beta_tau.TabIndex = 33
        '
        'frmAdvancedOptionsArmox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 636)
        Me.Controls.Add(Me.CLT_GB)
        Me.Controls.Add(Me.Incr_Duct_GB)
        Me.Controls.Add(Me.Taratura_GB)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmAdvancedOptionsArmox"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Parametri di taratura avanzati"
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Taratura_GB.ResumeLayout(False)
        Me.Taratura_GB.PerformLayout()
        Me.Incr_Duct_GB.ResumeLayout(False)
        Me.Incr_Duct_GB.PerformLayout()
        Me.CLT_GB.ResumeLayout(False)
        Me.CLT_GB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents NumericUpDown3 As NumericUpDown
    Friend WithEvents NumericUpDown6 As NumericUpDown
    Friend WithEvents NumericUpDown5 As NumericUpDown
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents CheckBox4 As CheckBox
    Friend WithEvents CheckBox6 As CheckBox
    Friend WithEvents CheckBox5 As CheckBox
    Friend WithEvents Taratura_GB As GroupBox
    Friend WithEvents RichLabel22 As RichLabel
    Friend WithEvents ArmUnitsControl_alphat As UnitsControl
    Friend WithEvents RichLabel21 As RichLabel
    Friend WithEvents ArmUnitsControl_betaC As UnitsControl
    Friend WithEvents RichLabel20 As RichLabel
    Friend WithEvents ArmUnitsControl_betaT As UnitsControl
    Friend WithEvents RichLabel19 As RichLabel
    Friend WithEvents ArmUnitsControl_alphaE As UnitsControl
    Friend WithEvents RichLabel18 As RichLabel
    Friend WithEvents ArmUnitsControl_alphac As UnitsControl
    Friend WithEvents Incr_Duct_GB As GroupBox
    Friend WithEvents RichLabel4 As RichLabel
    Friend WithEvents ArmUnitsControl_incr_ht As UnitsControl
    Friend WithEvents RichLabel3 As RichLabel
    Friend WithEvents ArmUnitsControl_incr_hc As UnitsControl
    Friend WithEvents RichLabel24 As RichLabel
    Friend WithEvents ArmUnitsControl_incr_a As UnitsControl
    Friend WithEvents RichLabel23 As RichLabel
    Friend WithEvents ArmUnitsControl_gammau As UnitsControl
    Friend WithEvents CheckBox_incrV_limit As CheckBox
    Friend WithEvents CLT_GB As GroupBox
    Friend WithEvents RichLabel5 As RichLabel
    Friend WithEvents CLTUnitsControl_b_Cacovic As UnitsControl
    Friend WithEvents RichLabel2 As RichLabel
    Friend WithEvents CLTUnitsControl_tau0 As UnitsControl
    Friend WithEvents RichLabel1 As RichLabel
    Friend WithEvents CLTUnitsControl_beta_tau As UnitsControl
End Class
