Partial Class frmModelSettings
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmModelSettings))
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label173 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CB_NADSelect = New System.Windows.Forms.ComboBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ComboBoxMuraturaNTC18 = New System.Windows.Forms.ComboBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TabPageSito = New System.Windows.Forms.TabPage()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer8 = New System.Windows.Forms.SplitContainer()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbLocalita = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tbIndirizzo = New System.Windows.Forms.TextBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Label176 = New System.Windows.Forms.Label()
        Me.Label177 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.amplifier_agr_CB = New System.Windows.Forms.CheckBox()
        Me.amplifier_agr_TB = New System.Windows.Forms.TextBox()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.agr_TB = New System.Windows.Forms.TextBox()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label117 = New System.Windows.Forms.Label()
        Me.Label115 = New System.Windows.Forms.Label()
        Me.Label114 = New System.Windows.Forms.Label()
        Me.CB_SelectSpectrumType = New System.Windows.Forms.ComboBox()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox_NC = New System.Windows.Forms.TextBox()
        Me.LabelDesc_NC = New System.Windows.Forms.Label()
        Me.Label_NC = New System.Windows.Forms.Label()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox_DL = New System.Windows.Forms.TextBox()
        Me.LabelDesc_DL = New System.Windows.Forms.Label()
        Me.Label_DL = New System.Windows.Forms.Label()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox_SD = New System.Windows.Forms.TextBox()
        Me.LabelDesc_SD = New System.Windows.Forms.Label()
        Me.Label_SD = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label175 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label179 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label174 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label178 = New System.Windows.Forms.Label()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBox13 = New System.Windows.Forms.ComboBox()
        Me.Label197 = New System.Windows.Forms.Label()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.Label196 = New System.Windows.Forms.Label()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.Label195 = New System.Windows.Forms.Label()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.Label194 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.SplitContainer10 = New System.Windows.Forms.SplitContainer()
        Me.Label192 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ComboBox14 = New System.Windows.Forms.ComboBox()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.SplitContainer7 = New System.Windows.Forms.SplitContainer()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label182 = New System.Windows.Forms.LinkLabel()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label180 = New System.Windows.Forms.Label()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.Label181 = New System.Windows.Forms.Label()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Td_SL5 = New System.Windows.Forms.Label()
        Me.Tc_SL5 = New System.Windows.Forms.Label()
        Me.Tb_SL5 = New System.Windows.Forms.Label()
        Me.S_SL5 = New System.Windows.Forms.Label()
        Me.Eta_SL5 = New System.Windows.Forms.Label()
        Me.T_SL5 = New System.Windows.Forms.Label()
        Me.Fo_SL5 = New System.Windows.Forms.Label()
        Me.Pga_SL5 = New System.Windows.Forms.Label()
        Me.Tr_SL5 = New System.Windows.Forms.Label()
        Me.P_SL5 = New System.Windows.Forms.Label()
        Me.Td_SL4 = New System.Windows.Forms.Label()
        Me.Tc_SL4 = New System.Windows.Forms.Label()
        Me.Tb_SL4 = New System.Windows.Forms.Label()
        Me.S_SL4 = New System.Windows.Forms.Label()
        Me.Eta_SL4 = New System.Windows.Forms.Label()
        Me.T_SL4 = New System.Windows.Forms.Label()
        Me.Fo_SL4 = New System.Windows.Forms.Label()
        Me.Pga_SL4 = New System.Windows.Forms.Label()
        Me.Tr_SL4 = New System.Windows.Forms.Label()
        Me.P_SL4 = New System.Windows.Forms.Label()
        Me.Td_SL3 = New System.Windows.Forms.Label()
        Me.Tc_SL3 = New System.Windows.Forms.Label()
        Me.Tb_SL3 = New System.Windows.Forms.Label()
        Me.S_SL3 = New System.Windows.Forms.Label()
        Me.Eta_SL3 = New System.Windows.Forms.Label()
        Me.T_SL3 = New System.Windows.Forms.Label()
        Me.Fo_SL3 = New System.Windows.Forms.Label()
        Me.Pga_SL3 = New System.Windows.Forms.Label()
        Me.Tr_SL3 = New System.Windows.Forms.Label()
        Me.P_SL3 = New System.Windows.Forms.Label()
        Me.Td_SL2 = New System.Windows.Forms.Label()
        Me.Tc_SL2 = New System.Windows.Forms.Label()
        Me.Tb_SL2 = New System.Windows.Forms.Label()
        Me.S_SL2 = New System.Windows.Forms.Label()
        Me.Eta_SL2 = New System.Windows.Forms.Label()
        Me.T_SL2 = New System.Windows.Forms.Label()
        Me.Fo_SL2 = New System.Windows.Forms.Label()
        Me.Pga_SL2 = New System.Windows.Forms.Label()
        Me.Tr_SL2 = New System.Windows.Forms.Label()
        Me.P_SL2 = New System.Windows.Forms.Label()
        Me.Td_SL1 = New System.Windows.Forms.Label()
        Me.Tc_SL1 = New System.Windows.Forms.Label()
        Me.Tb_SL1 = New System.Windows.Forms.Label()
        Me.S_SL1 = New System.Windows.Forms.Label()
        Me.Eta_SL1 = New System.Windows.Forms.Label()
        Me.T_SL1 = New System.Windows.Forms.Label()
        Me.Fo_SL1 = New System.Windows.Forms.Label()
        Me.Pga_SL1 = New System.Windows.Forms.Label()
        Me.Tr_SL1 = New System.Windows.Forms.Label()
        Me.P_SL1 = New System.Windows.Forms.Label()
        Me.Label189 = New System.Windows.Forms.Label()
        Me.Label190 = New System.Windows.Forms.Label()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CB_CodeSelect = New System.Windows.Forms.ComboBox()
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.SL5 = New System.Windows.Forms.Label()
        Me.SL4 = New System.Windows.Forms.Label()
        Me.SL3 = New System.Windows.Forms.Label()
        Me.SL2 = New System.Windows.Forms.Label()
        Me.SL1 = New System.Windows.Forms.Label()
        Me.Label184 = New System.Windows.Forms.Label()
        Me.Label185 = New System.Windows.Forms.Label()
        Me.Label186 = New System.Windows.Forms.Label()
        Me.Label187 = New System.Windows.Forms.Label()
        Me.Label188 = New System.Windows.Forms.Label()
        Me.PictureBox_Flag = New System.Windows.Forms.PictureBox()
        Me.SlidingPanel1 = New _3DMCore.SlidingPanel()
        Me.RichLabel13 = New _3DMCore.RichLabel()
        Me.RichLabel14 = New _3DMCore.RichLabel()
        Me.RichLabel15 = New _3DMCore.RichLabel()
        Me.RichLabel16 = New _3DMCore.RichLabel()
        Me.RichLabel17 = New _3DMCore.RichLabel()
        Me.RichLabel18 = New _3DMCore.RichLabel()
        Me.RichLabel19 = New _3DMCore.RichLabel()
        Me.RichLabel20 = New _3DMCore.RichLabel()
        Me.RichLabel21 = New _3DMCore.RichLabel()
        Me.RichLabel22 = New _3DMCore.RichLabel()
        Me.RichLabel23 = New _3DMCore.RichLabel()
        Me.RichLabel24 = New _3DMCore.RichLabel()
        Me.LocationVisualizer1 = New _3DMCore.LocationVisualizer()
        Me.RichLabel3 = New _3DMCore.RichLabel()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.RichLabel9 = New _3DMCore.RichLabel()
        Me.UnitsControl6 = New _3DMCore.UnitsControl()
        Me.RichLabel8 = New _3DMCore.RichLabel()
        Me.RichLabel10 = New _3DMCore.RichLabel()
        Me.RichLabel11 = New _3DMCore.RichLabel()
        Me.RichLabel12 = New _3DMCore.RichLabel()
        Me.RichLabel25 = New _3DMCore.RichLabel()
        Me.RichLabel26 = New _3DMCore.RichLabel()
        Me.RichLabel28 = New _3DMCore.RichLabel()
        Me.RichLabel29 = New _3DMCore.RichLabel()
        Me.RichLabel30 = New _3DMCore.RichLabel()
        Me.RichLabel31 = New _3DMCore.RichLabel()
        Me.RichLabel32 = New _3DMCore.RichLabel()
        Me.CGraph1 = New _3DMCore.cGraphS()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPageSito.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer8.Panel1.SuspendLayout()
        Me.SplitContainer8.Panel2.SuspendLayout()
        Me.SplitContainer8.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer10.Panel1.SuspendLayout()
        Me.SplitContainer10.Panel2.SuspendLayout()
        Me.SplitContainer10.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer7.Panel1.SuspendLayout()
        Me.SplitContainer7.Panel2.SuspendLayout()
        Me.SplitContainer7.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip7.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox_Flag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.ForeColor = System.Drawing.Color.DimGray
        Me.ListBox1.FormattingEnabled = True
        resources.ApplyResources(Me.ListBox1, "ListBox1")
        Me.ListBox1.Name = "ListBox1"
        '
        'ColumnHeader11
        '
        resources.ApplyResources(Me.ColumnHeader11, "ColumnHeader11")
        '
        'ColumnHeader12
        '
        resources.ApplyResources(Me.ColumnHeader12, "ColumnHeader12")
        '
        'ColumnHeader13
        '
        resources.ApplyResources(Me.ColumnHeader13, "ColumnHeader13")
        '
        'ColumnHeader14
        '
        resources.ApplyResources(Me.ColumnHeader14, "ColumnHeader14")
        '
        'TextBox21
        '
        resources.ApplyResources(Me.TextBox21, "TextBox21")
        Me.TextBox21.Name = "TextBox21"
        '
        'TextBox22
        '
        resources.ApplyResources(Me.TextBox22, "TextBox22")
        Me.TextBox22.Name = "TextBox22"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'TextBox23
        '
        resources.ApplyResources(Me.TextBox23, "TextBox23")
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.ReadOnly = True
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'TextBox24
        '
        resources.ApplyResources(Me.TextBox24, "TextBox24")
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.ReadOnly = True
        '
        'ComboBox11
        '
        Me.ComboBox11.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox11.AutoCompleteCustomSource"), resources.GetString("ComboBox11.AutoCompleteCustomSource1"), resources.GetString("ComboBox11.AutoCompleteCustomSource2"), resources.GetString("ComboBox11.AutoCompleteCustomSource3")})
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Items.AddRange(New Object() {resources.GetString("ComboBox11.Items"), resources.GetString("ComboBox11.Items1"), resources.GetString("ComboBox11.Items2"), resources.GetString("ComboBox11.Items3")})
        resources.ApplyResources(Me.ComboBox11, "ComboBox11")
        Me.ComboBox11.Name = "ComboBox11"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'TextBox25
        '
        resources.ApplyResources(Me.TextBox25, "TextBox25")
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.ReadOnly = True
        '
        'ComboBox12
        '
        Me.ComboBox12.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox12.AutoCompleteCustomSource"), resources.GetString("ComboBox12.AutoCompleteCustomSource1"), resources.GetString("ComboBox12.AutoCompleteCustomSource2"), resources.GetString("ComboBox12.AutoCompleteCustomSource3"), resources.GetString("ComboBox12.AutoCompleteCustomSource4")})
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Items.AddRange(New Object() {resources.GetString("ComboBox12.Items"), resources.GetString("ComboBox12.Items1"), resources.GetString("ComboBox12.Items2"), resources.GetString("ComboBox12.Items3"), resources.GetString("ComboBox12.Items4")})
        resources.ApplyResources(Me.ComboBox12, "ComboBox12")
        Me.ComboBox12.Name = "ComboBox12"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label71, 10, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label70, 9, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.Label17, 10, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label19, 9, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label21, 8, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label68, 7, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label67, 6, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label66, 5, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label65, 4, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label64, 3, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label63, 2, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label62, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label61, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.Label59, 10, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label58, 9, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label57, 8, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label56, 7, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label55, 6, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label22, 5, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label53, 4, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label52, 3, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label51, 2, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label50, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label23, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Label47, 10, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label24, 9, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label45, 8, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label44, 7, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label26, 6, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label34, 5, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label41, 4, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label40, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label60, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label72, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label73, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Label74, 10, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label75, 9, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label76, 8, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label77, 7, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label78, 6, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label79, 5, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label80, 4, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label81, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label82, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label83, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label84, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label85, 10, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label86, 9, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label87, 8, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label88, 7, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label89, 6, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label90, 5, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label91, 4, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label92, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label93, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label94, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label95, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label96, 10, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label97, 9, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label98, 8, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label99, 7, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label100, 6, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label101, 5, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label102, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label103, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label104, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label105, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel13, 10, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel14, 9, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel15, 8, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel16, 7, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel17, 6, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel18, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel19, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel20, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel21, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel22, 4, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel23, 5, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.RichLabel24, 11, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label106, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Button2, 11, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Button3, 11, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Button4, 11, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Button6, 11, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.Button7, 11, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.Button8, 11, 6)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'Label65
        '
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'Label64
        '
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'Label63
        '
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'Label61
        '
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label53
        '
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'Label52
        '
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label34
        '
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'Label60
        '
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.Name = "Label81"
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.Name = "Label83"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'Label85
        '
        resources.ApplyResources(Me.Label85, "Label85")
        Me.Label85.Name = "Label85"
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'Label88
        '
        resources.ApplyResources(Me.Label88, "Label88")
        Me.Label88.Name = "Label88"
        '
        'Label89
        '
        resources.ApplyResources(Me.Label89, "Label89")
        Me.Label89.Name = "Label89"
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.Name = "Label90"
        '
        'Label91
        '
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Name = "Label91"
        '
        'Label92
        '
        resources.ApplyResources(Me.Label92, "Label92")
        Me.Label92.Name = "Label92"
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.Label93.Name = "Label93"
        '
        'Label94
        '
        resources.ApplyResources(Me.Label94, "Label94")
        Me.Label94.Name = "Label94"
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.Name = "Label95"
        '
        'Label96
        '
        resources.ApplyResources(Me.Label96, "Label96")
        Me.Label96.Name = "Label96"
        '
        'Label97
        '
        resources.ApplyResources(Me.Label97, "Label97")
        Me.Label97.Name = "Label97"
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.Name = "Label98"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.Name = "Label99"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.Name = "Label100"
        '
        'Label101
        '
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.Name = "Label101"
        '
        'Label102
        '
        resources.ApplyResources(Me.Label102, "Label102")
        Me.Label102.Name = "Label102"
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.Name = "Label103"
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.Name = "Label104"
        '
        'Label105
        '
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.Name = "Label105"
        '
        'Label106
        '
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.Name = "Label106"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button7
        '
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'Button8
        '
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.Name = "Button8"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'Label173
        '
        resources.ApplyResources(Me.Label173, "Label173")
        Me.Label173.Name = "Label173"
        '
        'TextBox10
        '
        resources.ApplyResources(Me.TextBox10, "TextBox10")
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CB_NADSelect
        '
        Me.CB_NADSelect.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("CB_NADSelect.AutoCompleteCustomSource"), resources.GetString("CB_NADSelect.AutoCompleteCustomSource1"), resources.GetString("CB_NADSelect.AutoCompleteCustomSource2"), resources.GetString("CB_NADSelect.AutoCompleteCustomSource3")})
        Me.CB_NADSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_NADSelect.FormattingEnabled = True
        Me.CB_NADSelect.Items.AddRange(New Object() {resources.GetString("CB_NADSelect.Items"), resources.GetString("CB_NADSelect.Items1"), resources.GetString("CB_NADSelect.Items2")})
        resources.ApplyResources(Me.CB_NADSelect, "CB_NADSelect")
        Me.CB_NADSelect.Name = "CB_NADSelect"
        '
        'SplitContainer2
        '
        resources.ApplyResources(Me.SplitContainer2, "SplitContainer2")
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SlidingPanel1)
        Me.SplitContainer2.Panel1Collapsed = True
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPageSito)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage1)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        resources.ApplyResources(Me.TabControl2, "TabControl2")
        Me.TabControl2.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.GroupBox6)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.Label54)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label38)
        Me.GroupBox1.Controls.Add(Me.TextBox9)
        Me.GroupBox1.Controls.Add(Me.CB_NADSelect)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.ToolStrip5)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TextBox7
        '
        Me.TextBox7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox7, "TextBox7")
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'TextBox9
        '
        resources.ApplyResources(Me.TextBox9, "TextBox9")
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        '
        'ComboBox1
        '
        Me.ComboBox1.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox1.AutoCompleteCustomSource"), resources.GetString("ComboBox1.AutoCompleteCustomSource1"), resources.GetString("ComboBox1.AutoCompleteCustomSource2"), resources.GetString("ComboBox1.AutoCompleteCustomSource3")})
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2")})
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        '
        'ToolStrip5
        '
        resources.ApplyResources(Me.ToolStrip5, "ToolStrip5")
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton10, Me.ToolStripButton11, Me.ToolStripButton12})
        Me.ToolStrip5.Name = "ToolStrip5"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label109)
        Me.GroupBox6.Controls.Add(Me.ComboBox9)
        Me.GroupBox6.Controls.Add(Me.Panel3)
        Me.GroupBox6.Controls.Add(Me.Panel2)
        Me.GroupBox6.Controls.Add(Me.Panel1)
        Me.GroupBox6.Controls.Add(Me.Label43)
        Me.GroupBox6.Controls.Add(Me.Label42)
        Me.GroupBox6.Controls.Add(Me.Label46)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label109
        '
        resources.ApplyResources(Me.Label109, "Label109")
        Me.Label109.Name = "Label109"
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Items.AddRange(New Object() {resources.GetString("ComboBox9.Items"), resources.GetString("ComboBox9.Items1"), resources.GetString("ComboBox9.Items2")})
        resources.ApplyResources(Me.ComboBox9, "ComboBox9")
        Me.ComboBox9.Name = "ComboBox9"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadioButton3)
        Me.Panel3.Controls.Add(Me.RadioButton4)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'RadioButton3
        '
        resources.ApplyResources(Me.RadioButton3, "RadioButton3")
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        resources.ApplyResources(Me.RadioButton4, "RadioButton4")
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadioButton7)
        Me.Panel2.Controls.Add(Me.RadioButton8)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'RadioButton7
        '
        resources.ApplyResources(Me.RadioButton7, "RadioButton7")
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        resources.ApplyResources(Me.RadioButton8, "RadioButton8")
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ComboBoxMuraturaNTC18)
        Me.Panel1.Controls.Add(Me.RadioButton1)
        Me.Panel1.Controls.Add(Me.RadioButton5)
        Me.Panel1.Controls.Add(Me.RadioButton6)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'ComboBoxMuraturaNTC18
        '
        Me.ComboBoxMuraturaNTC18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxMuraturaNTC18.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxMuraturaNTC18, "ComboBoxMuraturaNTC18")
        Me.ComboBoxMuraturaNTC18.Name = "ComboBoxMuraturaNTC18"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        resources.ApplyResources(Me.RadioButton5, "RadioButton5")
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        resources.ApplyResources(Me.RadioButton6, "RadioButton6")
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBox2)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.TextBox1)
        Me.GroupBox3.Controls.Add(Me.TextBox4)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.TextBox3)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'TextBox4
        '
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Name = "TextBox4"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label14.Name = "Label14"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TabPageSito
        '
        Me.TabPageSito.BackColor = System.Drawing.Color.White
        Me.TabPageSito.Controls.Add(Me.SplitContainer3)
        resources.ApplyResources(Me.TabPageSito, "TabPageSito")
        Me.TabPageSito.Name = "TabPageSito"
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Panel1Collapsed = True
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer8)
        '
        'SplitContainer8
        '
        resources.ApplyResources(Me.SplitContainer8, "SplitContainer8")
        Me.SplitContainer8.Name = "SplitContainer8"
        '
        'SplitContainer8.Panel1
        '
        Me.SplitContainer8.Panel1.Controls.Add(Me.Button5)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label8)
        Me.SplitContainer8.Panel1.Controls.Add(Me.tbLocalita)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Panel4)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label13)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label7)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Label9)
        Me.SplitContainer8.Panel1.Controls.Add(Me.tbIndirizzo)
        Me.SplitContainer8.Panel1.Controls.Add(Me.Panel7)
        Me.SplitContainer8.Panel1.Controls.Add(Me.LocationVisualizer1)
        '
        'SplitContainer8.Panel2
        '
        Me.SplitContainer8.Panel2.Controls.Add(Me.ComboBox4)
        Me.SplitContainer8.Panel2.Controls.Add(Me.Panel18)
        Me.SplitContainer8.Panel2.Controls.Add(Me.PictureBox2)
        Me.SplitContainer8.Panel2.Controls.Add(Me.Label115)
        Me.SplitContainer8.Panel2.Controls.Add(Me.Label114)
        Me.SplitContainer8.Panel2.Controls.Add(Me.CB_SelectSpectrumType)
        Me.SplitContainer8.Panel2.Controls.Add(Me.Panel17)
        Me.SplitContainer8.Panel2.Controls.Add(Me.Panel16)
        Me.SplitContainer8.Panel2.Controls.Add(Me.Panel15)
        Me.SplitContainer8.Panel2Collapsed = True
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'tbLocalita
        '
        resources.ApplyResources(Me.tbLocalita, "tbLocalita")
        Me.tbLocalita.Name = "tbLocalita"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.TextBox5)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'tbIndirizzo
        '
        resources.ApplyResources(Me.tbIndirizzo, "tbIndirizzo")
        Me.tbIndirizzo.Name = "tbIndirizzo"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.CheckBox1)
        Me.Panel7.Controls.Add(Me.TextBox6)
        Me.Panel7.Controls.Add(Me.TextBox13)
        Me.Panel7.Controls.Add(Me.Label176)
        Me.Panel7.Controls.Add(Me.Label177)
        resources.ApplyResources(Me.Panel7, "Panel7")
        Me.Panel7.Name = "Panel7"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        '
        'TextBox13
        '
        resources.ApplyResources(Me.TextBox13, "TextBox13")
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        '
        'Label176
        '
        resources.ApplyResources(Me.Label176, "Label176")
        Me.Label176.Name = "Label176"
        '
        'Label177
        '
        resources.ApplyResources(Me.Label177, "Label177")
        Me.Label177.Name = "Label177"
        '
        'ComboBox4
        '
        Me.ComboBox4.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox4.AutoCompleteCustomSource"), resources.GetString("ComboBox4.AutoCompleteCustomSource1"), resources.GetString("ComboBox4.AutoCompleteCustomSource2"), resources.GetString("ComboBox4.AutoCompleteCustomSource3")})
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {resources.GetString("ComboBox4.Items"), resources.GetString("ComboBox4.Items1")})
        resources.ApplyResources(Me.ComboBox4, "ComboBox4")
        Me.ComboBox4.Name = "ComboBox4"
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel18.Controls.Add(Me.amplifier_agr_CB)
        Me.Panel18.Controls.Add(Me.amplifier_agr_TB)
        Me.Panel18.Controls.Add(Me.Label108)
        Me.Panel18.Controls.Add(Me.agr_TB)
        Me.Panel18.Controls.Add(Me.ComboBox5)
        Me.Panel18.Controls.Add(Me.Label117)
        resources.ApplyResources(Me.Panel18, "Panel18")
        Me.Panel18.Name = "Panel18"
        '
        'amplifier_agr_CB
        '
        resources.ApplyResources(Me.amplifier_agr_CB, "amplifier_agr_CB")
        Me.amplifier_agr_CB.Name = "amplifier_agr_CB"
        Me.amplifier_agr_CB.UseVisualStyleBackColor = True
        '
        'amplifier_agr_TB
        '
        resources.ApplyResources(Me.amplifier_agr_TB, "amplifier_agr_TB")
        Me.amplifier_agr_TB.Name = "amplifier_agr_TB"
        '
        'Label108
        '
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.Name = "Label108"
        '
        'agr_TB
        '
        resources.ApplyResources(Me.agr_TB, "agr_TB")
        Me.agr_TB.Name = "agr_TB"
        '
        'ComboBox5
        '
        Me.ComboBox5.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox5.AutoCompleteCustomSource"), resources.GetString("ComboBox5.AutoCompleteCustomSource1"), resources.GetString("ComboBox5.AutoCompleteCustomSource2"), resources.GetString("ComboBox5.AutoCompleteCustomSource3")})
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {resources.GetString("ComboBox5.Items"), resources.GetString("ComboBox5.Items1")})
        resources.ApplyResources(Me.ComboBox5, "ComboBox5")
        Me.ComboBox5.Name = "ComboBox5"
        '
        'Label117
        '
        resources.ApplyResources(Me.Label117, "Label117")
        Me.Label117.Name = "Label117"
        '
        'Label115
        '
        Me.Label115.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label115.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label115, "Label115")
        Me.Label115.Name = "Label115"
        '
        'Label114
        '
        resources.ApplyResources(Me.Label114, "Label114")
        Me.Label114.Name = "Label114"
        '
        'CB_SelectSpectrumType
        '
        Me.CB_SelectSpectrumType.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("CB_SelectSpectrumType.AutoCompleteCustomSource"), resources.GetString("CB_SelectSpectrumType.AutoCompleteCustomSource1"), resources.GetString("CB_SelectSpectrumType.AutoCompleteCustomSource2"), resources.GetString("CB_SelectSpectrumType.AutoCompleteCustomSource3")})
        Me.CB_SelectSpectrumType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CB_SelectSpectrumType.FormattingEnabled = True
        Me.CB_SelectSpectrumType.Items.AddRange(New Object() {resources.GetString("CB_SelectSpectrumType.Items"), resources.GetString("CB_SelectSpectrumType.Items1")})
        resources.ApplyResources(Me.CB_SelectSpectrumType, "CB_SelectSpectrumType")
        Me.CB_SelectSpectrumType.Name = "CB_SelectSpectrumType"
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel17.Controls.Add(Me.Label3)
        Me.Panel17.Controls.Add(Me.TextBox_NC)
        Me.Panel17.Controls.Add(Me.LabelDesc_NC)
        Me.Panel17.Controls.Add(Me.Label_NC)
        resources.ApplyResources(Me.Panel17, "Panel17")
        Me.Panel17.Name = "Panel17"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TextBox_NC
        '
        resources.ApplyResources(Me.TextBox_NC, "TextBox_NC")
        Me.TextBox_NC.Name = "TextBox_NC"
        '
        'LabelDesc_NC
        '
        resources.ApplyResources(Me.LabelDesc_NC, "LabelDesc_NC")
        Me.LabelDesc_NC.Name = "LabelDesc_NC"
        '
        'Label_NC
        '
        resources.ApplyResources(Me.Label_NC, "Label_NC")
        Me.Label_NC.Name = "Label_NC"
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel16.Controls.Add(Me.Label11)
        Me.Panel16.Controls.Add(Me.TextBox_DL)
        Me.Panel16.Controls.Add(Me.LabelDesc_DL)
        Me.Panel16.Controls.Add(Me.Label_DL)
        resources.ApplyResources(Me.Panel16, "Panel16")
        Me.Panel16.Name = "Panel16"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'TextBox_DL
        '
        resources.ApplyResources(Me.TextBox_DL, "TextBox_DL")
        Me.TextBox_DL.Name = "TextBox_DL"
        '
        'LabelDesc_DL
        '
        resources.ApplyResources(Me.LabelDesc_DL, "LabelDesc_DL")
        Me.LabelDesc_DL.Name = "LabelDesc_DL"
        '
        'Label_DL
        '
        resources.ApplyResources(Me.Label_DL, "Label_DL")
        Me.Label_DL.Name = "Label_DL"
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel15.Controls.Add(Me.Label10)
        Me.Panel15.Controls.Add(Me.TextBox_SD)
        Me.Panel15.Controls.Add(Me.LabelDesc_SD)
        Me.Panel15.Controls.Add(Me.Label_SD)
        resources.ApplyResources(Me.Panel15, "Panel15")
        Me.Panel15.Name = "Panel15"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'TextBox_SD
        '
        resources.ApplyResources(Me.TextBox_SD, "TextBox_SD")
        Me.TextBox_SD.Name = "TextBox_SD"
        '
        'LabelDesc_SD
        '
        resources.ApplyResources(Me.LabelDesc_SD, "LabelDesc_SD")
        Me.LabelDesc_SD.Name = "LabelDesc_SD"
        '
        'Label_SD
        '
        resources.ApplyResources(Me.Label_SD, "Label_SD")
        Me.Label_SD.Name = "Label_SD"
        '
        'TabPage5
        '
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.SplitContainer4)
        Me.TabPage5.Name = "TabPage5"
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.PictureBox3)
        Me.SplitContainer4.Panel1.Controls.Add(Me.RichLabel3)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label48)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label175)
        Me.SplitContainer4.Panel1.Controls.Add(Me.Label25)
        Me.SplitContainer4.Panel1.Controls.Add(Me.ComboBox10)
        Me.SplitContainer4.Panel1.Controls.Add(Me.TextBox19)
        Me.SplitContainer4.Panel1.Controls.Add(Me.UnitsControl1)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer4.Panel2.Controls.Add(Me.Panel9)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Panel8)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label49)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label174)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label12)
        Me.SplitContainer4.Panel2.Controls.Add(Me.ComboBox6)
        Me.SplitContainer4.Panel2.Controls.Add(Me.TextBox8)
        Me.SplitContainer4.Panel2.Controls.Add(Me.TextBox11)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label15)
        Me.SplitContainer4.Panel2.Controls.Add(Me.ComboBox7)
        Me.SplitContainer4.Panel2.Controls.Add(Me.UnitsControl2)
        Me.SplitContainer4.Panel2Collapsed = True
        '
        'Label48
        '
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'Label175
        '
        resources.ApplyResources(Me.Label175, "Label175")
        Me.Label175.Name = "Label175"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'ComboBox10
        '
        Me.ComboBox10.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox10.AutoCompleteCustomSource"), resources.GetString("ComboBox10.AutoCompleteCustomSource1"), resources.GetString("ComboBox10.AutoCompleteCustomSource2"), resources.GetString("ComboBox10.AutoCompleteCustomSource3")})
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Items.AddRange(New Object() {resources.GetString("ComboBox10.Items"), resources.GetString("ComboBox10.Items1"), resources.GetString("ComboBox10.Items2"), resources.GetString("ComboBox10.Items3")})
        resources.ApplyResources(Me.ComboBox10, "ComboBox10")
        Me.ComboBox10.Name = "ComboBox10"
        '
        'TextBox19
        '
        Me.TextBox19.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox19, "TextBox19")
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.ReadOnly = True
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.Label18)
        Me.Panel9.Controls.Add(Me.TextBox12)
        resources.ApplyResources(Me.Panel9, "Panel9")
        Me.Panel9.Name = "Panel9"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'TextBox12
        '
        resources.ApplyResources(Me.TextBox12, "TextBox12")
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.ReadOnly = True
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.TextBox15)
        Me.Panel8.Controls.Add(Me.Label179)
        resources.ApplyResources(Me.Panel8, "Panel8")
        Me.Panel8.Name = "Panel8"
        '
        'TextBox15
        '
        resources.ApplyResources(Me.TextBox15, "TextBox15")
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.ReadOnly = True
        '
        'Label179
        '
        resources.ApplyResources(Me.Label179, "Label179")
        Me.Label179.Name = "Label179"
        '
        'Label49
        '
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'Label174
        '
        resources.ApplyResources(Me.Label174, "Label174")
        Me.Label174.Name = "Label174"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'ComboBox6
        '
        Me.ComboBox6.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox6.AutoCompleteCustomSource"), resources.GetString("ComboBox6.AutoCompleteCustomSource1"), resources.GetString("ComboBox6.AutoCompleteCustomSource2"), resources.GetString("ComboBox6.AutoCompleteCustomSource3")})
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {resources.GetString("ComboBox6.Items"), resources.GetString("ComboBox6.Items1"), resources.GetString("ComboBox6.Items2")})
        resources.ApplyResources(Me.ComboBox6, "ComboBox6")
        Me.ComboBox6.Name = "ComboBox6"
        '
        'TextBox8
        '
        Me.TextBox8.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox8, "TextBox8")
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        '
        'TextBox11
        '
        Me.TextBox11.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox11, "TextBox11")
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'ComboBox7
        '
        Me.ComboBox7.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox7.AutoCompleteCustomSource"), resources.GetString("ComboBox7.AutoCompleteCustomSource1"), resources.GetString("ComboBox7.AutoCompleteCustomSource2"), resources.GetString("ComboBox7.AutoCompleteCustomSource3")})
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Items.AddRange(New Object() {resources.GetString("ComboBox7.Items"), resources.GetString("ComboBox7.Items1"), resources.GetString("ComboBox7.Items2"), resources.GetString("ComboBox7.Items3")})
        resources.ApplyResources(Me.ComboBox7, "ComboBox7")
        Me.ComboBox7.Name = "ComboBox7"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.White
        Me.TabPage6.Controls.Add(Me.SplitContainer5)
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'SplitContainer5
        '
        resources.ApplyResources(Me.SplitContainer5, "SplitContainer5")
        Me.SplitContainer5.Name = "SplitContainer5"
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.Panel10)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Panel5)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label197)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox31)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label196)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox27)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label195)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox26)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label194)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox20)
        Me.SplitContainer5.Panel1.Controls.Add(Me.SplitContainer10)
        Me.SplitContainer5.Panel1.Controls.Add(Me.Label36)
        Me.SplitContainer5.Panel1.Controls.Add(Me.ComboBox14)
        Me.SplitContainer5.Panel1.Controls.Add(Me.TextBox30)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.Label20)
        Me.SplitContainer5.Panel2.Controls.Add(Me.ComboBox8)
        Me.SplitContainer5.Panel2.Controls.Add(Me.TextBox14)
        Me.SplitContainer5.Panel2Collapsed = True
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.Label178)
        Me.Panel10.Controls.Add(Me.TextBox28)
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.Name = "Panel10"
        '
        'Label178
        '
        resources.ApplyResources(Me.Label178, "Label178")
        Me.Label178.Name = "Label178"
        '
        'TextBox28
        '
        resources.ApplyResources(Me.TextBox28, "TextBox28")
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.ReadOnly = True
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.TextBox29)
        Me.Panel5.Controls.Add(Me.UnitsControl5)
        Me.Panel5.Controls.Add(Me.UnitsControl4)
        Me.Panel5.Controls.Add(Me.Label32)
        Me.Panel5.Controls.Add(Me.Label35)
        Me.Panel5.Controls.Add(Me.Label33)
        Me.Panel5.Controls.Add(Me.ComboBox13)
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Name = "Panel5"
        '
        'TextBox29
        '
        Me.TextBox29.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox29, "TextBox29")
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.ReadOnly = True
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'Label35
        '
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'ComboBox13
        '
        Me.ComboBox13.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox13.AutoCompleteCustomSource"), resources.GetString("ComboBox13.AutoCompleteCustomSource1"), resources.GetString("ComboBox13.AutoCompleteCustomSource2"), resources.GetString("ComboBox13.AutoCompleteCustomSource3")})
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.FormattingEnabled = True
        Me.ComboBox13.Items.AddRange(New Object() {resources.GetString("ComboBox13.Items"), resources.GetString("ComboBox13.Items1"), resources.GetString("ComboBox13.Items2")})
        resources.ApplyResources(Me.ComboBox13, "ComboBox13")
        Me.ComboBox13.Name = "ComboBox13"
        '
        'Label197
        '
        resources.ApplyResources(Me.Label197, "Label197")
        Me.Label197.Name = "Label197"
        '
        'TextBox31
        '
        resources.ApplyResources(Me.TextBox31, "TextBox31")
        Me.TextBox31.Name = "TextBox31"
        '
        'Label196
        '
        resources.ApplyResources(Me.Label196, "Label196")
        Me.Label196.Name = "Label196"
        '
        'TextBox27
        '
        resources.ApplyResources(Me.TextBox27, "TextBox27")
        Me.TextBox27.Name = "TextBox27"
        '
        'Label195
        '
        resources.ApplyResources(Me.Label195, "Label195")
        Me.Label195.Name = "Label195"
        '
        'TextBox26
        '
        resources.ApplyResources(Me.TextBox26, "TextBox26")
        Me.TextBox26.Name = "TextBox26"
        '
        'Label194
        '
        resources.ApplyResources(Me.Label194, "Label194")
        Me.Label194.Name = "Label194"
        '
        'TextBox20
        '
        resources.ApplyResources(Me.TextBox20, "TextBox20")
        Me.TextBox20.Name = "TextBox20"
        '
        'SplitContainer10
        '
        resources.ApplyResources(Me.SplitContainer10, "SplitContainer10")
        Me.SplitContainer10.Name = "SplitContainer10"
        '
        'SplitContainer10.Panel1
        '
        Me.SplitContainer10.Panel1.Controls.Add(Me.PictureBox1)
        Me.SplitContainer10.Panel1Collapsed = True
        '
        'SplitContainer10.Panel2
        '
        Me.SplitContainer10.Panel2.Controls.Add(Me.Label192)
        '
        'Label192
        '
        resources.ApplyResources(Me.Label192, "Label192")
        Me.Label192.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label192.Name = "Label192"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'ComboBox14
        '
        Me.ComboBox14.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox14.AutoCompleteCustomSource"), resources.GetString("ComboBox14.AutoCompleteCustomSource1"), resources.GetString("ComboBox14.AutoCompleteCustomSource2"), resources.GetString("ComboBox14.AutoCompleteCustomSource3"), resources.GetString("ComboBox14.AutoCompleteCustomSource4")})
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox14, "ComboBox14")
        Me.ComboBox14.Name = "ComboBox14"
        '
        'TextBox30
        '
        Me.TextBox30.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox30, "TextBox30")
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.ReadOnly = True
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'ComboBox8
        '
        Me.ComboBox8.AutoCompleteCustomSource.AddRange(New String() {resources.GetString("ComboBox8.AutoCompleteCustomSource"), resources.GetString("ComboBox8.AutoCompleteCustomSource1"), resources.GetString("ComboBox8.AutoCompleteCustomSource2"), resources.GetString("ComboBox8.AutoCompleteCustomSource3"), resources.GetString("ComboBox8.AutoCompleteCustomSource4")})
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Items.AddRange(New Object() {resources.GetString("ComboBox8.Items"), resources.GetString("ComboBox8.Items1"), resources.GetString("ComboBox8.Items2"), resources.GetString("ComboBox8.Items3"), resources.GetString("ComboBox8.Items4")})
        resources.ApplyResources(Me.ComboBox8, "ComboBox8")
        Me.ComboBox8.Name = "ComboBox8"
        '
        'TextBox14
        '
        Me.TextBox14.BackColor = System.Drawing.SystemColors.ControlLight
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox14, "TextBox14")
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Panel6)
        Me.TabPage1.Controls.Add(Me.UnitsControl6)
        Me.TabPage1.Controls.Add(Me.RichLabel8)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Panel6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel6.Controls.Add(Me.PictureBox4)
        Me.Panel6.Controls.Add(Me.RichLabel9)
        Me.Panel6.Controls.Add(Me.TextBox35)
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.Name = "Panel6"
        '
        'TextBox35
        '
        resources.ApplyResources(Me.TextBox35, "TextBox35")
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.ReadOnly = True
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.White
        Me.TabPage7.Controls.Add(Me.SplitContainer7)
        Me.TabPage7.Controls.Add(Me.Panel13)
        Me.TabPage7.Controls.Add(Me.Label39)
        Me.TabPage7.Controls.Add(Me.TableLayoutPanel3)
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        '
        'SplitContainer7
        '
        resources.ApplyResources(Me.SplitContainer7, "SplitContainer7")
        Me.SplitContainer7.Name = "SplitContainer7"
        '
        'SplitContainer7.Panel1
        '
        Me.SplitContainer7.Panel1.Controls.Add(Me.Panel14)
        Me.SplitContainer7.Panel1Collapsed = True
        '
        'SplitContainer7.Panel2
        '
        Me.SplitContainer7.Panel2.Controls.Add(Me.SplitContainer6)
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel14.Controls.Add(Me.Label182)
        Me.Panel14.Controls.Add(Me.ToolStrip4)
        Me.Panel14.Controls.Add(Me.ToolStrip3)
        resources.ApplyResources(Me.Panel14, "Panel14")
        Me.Panel14.Name = "Panel14"
        '
        'Label182
        '
        resources.ApplyResources(Me.Label182, "Label182")
        Me.Label182.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label182.Name = "Label182"
        Me.Label182.TabStop = True
        '
        'ToolStrip4
        '
        resources.ApplyResources(Me.ToolStrip4, "ToolStrip4")
        Me.ToolStrip4.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton9, Me.ToolStripLabel4})
        Me.ToolStrip4.Name = "ToolStrip4"
        '
        'ToolStripLabel4
        '
        resources.ApplyResources(Me.ToolStripLabel4, "ToolStripLabel4")
        Me.ToolStripLabel4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripLabel2})
        resources.ApplyResources(Me.ToolStrip3, "ToolStrip3")
        Me.ToolStrip3.Name = "ToolStrip3"
        '
        'ToolStripLabel2
        '
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        '
        'SplitContainer6
        '
        resources.ApplyResources(Me.SplitContainer6, "SplitContainer6")
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.Panel12)
        Me.SplitContainer6.Panel1Collapsed = True
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.Panel11)
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel12.Controls.Add(Me.Label180)
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.Name = "Panel12"
        '
        'Label180
        '
        resources.ApplyResources(Me.Label180, "Label180")
        Me.Label180.ForeColor = System.Drawing.Color.Gray
        Me.Label180.Name = "Label180"
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.LightGray
        Me.Panel11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel11.Controls.Add(Me.Label107)
        Me.Panel11.Controls.Add(Me.ToolStrip2)
        Me.Panel11.Controls.Add(Me.Label181)
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.Name = "Panel11"
        '
        'Label107
        '
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.Name = "Label107"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4})
        resources.ApplyResources(Me.ToolStrip2, "ToolStrip2")
        Me.ToolStrip2.Name = "ToolStrip2"
        '
        'Label181
        '
        Me.Label181.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label181.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label181, "Label181")
        Me.Label181.Name = "Label181"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.Panel13, "Panel13")
        Me.Panel13.Name = "Panel13"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton7, Me.ToolStripButton5})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'TableLayoutPanel3
        '
        resources.ApplyResources(Me.TableLayoutPanel3, "TableLayoutPanel3")
        Me.TableLayoutPanel3.Controls.Add(Me.Td_SL5, 10, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Tc_SL5, 9, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Tb_SL5, 8, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.S_SL5, 7, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Eta_SL5, 6, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.T_SL5, 5, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Fo_SL5, 4, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Pga_SL5, 3, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Tr_SL5, 2, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.P_SL5, 1, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.SL5, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Td_SL4, 10, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Tc_SL4, 9, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Tb_SL4, 8, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.S_SL4, 7, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Eta_SL4, 6, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.T_SL4, 5, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Fo_SL4, 4, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Pga_SL4, 3, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Tr_SL4, 2, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.P_SL4, 1, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.SL4, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Td_SL3, 10, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Tc_SL3, 9, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Tb_SL3, 8, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.S_SL3, 7, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Eta_SL3, 6, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.T_SL3, 5, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Fo_SL3, 4, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Pga_SL3, 3, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Tr_SL3, 2, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.P_SL3, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.SL3, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Td_SL2, 10, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Tc_SL2, 9, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Tb_SL2, 8, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.S_SL2, 7, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Eta_SL2, 6, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.T_SL2, 5, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Fo_SL2, 4, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Pga_SL2, 3, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Tr_SL2, 2, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.P_SL2, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.SL2, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Td_SL1, 10, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Tc_SL1, 9, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Tb_SL1, 8, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.S_SL1, 7, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Eta_SL1, 6, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.T_SL1, 5, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Fo_SL1, 4, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Pga_SL1, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Tr_SL1, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.P_SL1, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel10, 10, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel11, 9, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel12, 8, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel25, 7, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel26, 6, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel28, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel29, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel30, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel31, 4, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.RichLabel32, 5, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.SL1, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label184, 11, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label185, 11, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label186, 11, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.Label187, 11, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.Label188, 11, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Label189, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label190, 11, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        '
        'Td_SL5
        '
        resources.ApplyResources(Me.Td_SL5, "Td_SL5")
        Me.Td_SL5.BackColor = System.Drawing.Color.Transparent
        Me.Td_SL5.Name = "Td_SL5"
        '
        'Tc_SL5
        '
        resources.ApplyResources(Me.Tc_SL5, "Tc_SL5")
        Me.Tc_SL5.Name = "Tc_SL5"
        '
        'Tb_SL5
        '
        resources.ApplyResources(Me.Tb_SL5, "Tb_SL5")
        Me.Tb_SL5.Name = "Tb_SL5"
        '
        'S_SL5
        '
        resources.ApplyResources(Me.S_SL5, "S_SL5")
        Me.S_SL5.Name = "S_SL5"
        '
        'Eta_SL5
        '
        resources.ApplyResources(Me.Eta_SL5, "Eta_SL5")
        Me.Eta_SL5.Name = "Eta_SL5"
        '
        'T_SL5
        '
        resources.ApplyResources(Me.T_SL5, "T_SL5")
        Me.T_SL5.Name = "T_SL5"
        '
        'Fo_SL5
        '
        resources.ApplyResources(Me.Fo_SL5, "Fo_SL5")
        Me.Fo_SL5.Name = "Fo_SL5"
        '
        'Pga_SL5
        '
        resources.ApplyResources(Me.Pga_SL5, "Pga_SL5")
        Me.Pga_SL5.Name = "Pga_SL5"
        '
        'Tr_SL5
        '
        resources.ApplyResources(Me.Tr_SL5, "Tr_SL5")
        Me.Tr_SL5.Name = "Tr_SL5"
        '
        'P_SL5
        '
        resources.ApplyResources(Me.P_SL5, "P_SL5")
        Me.P_SL5.Name = "P_SL5"
        '
        'Td_SL4
        '
        resources.ApplyResources(Me.Td_SL4, "Td_SL4")
        Me.Td_SL4.Name = "Td_SL4"
        '
        'Tc_SL4
        '
        resources.ApplyResources(Me.Tc_SL4, "Tc_SL4")
        Me.Tc_SL4.Name = "Tc_SL4"
        '
        'Tb_SL4
        '
        resources.ApplyResources(Me.Tb_SL4, "Tb_SL4")
        Me.Tb_SL4.Name = "Tb_SL4"
        '
        'S_SL4
        '
        resources.ApplyResources(Me.S_SL4, "S_SL4")
        Me.S_SL4.Name = "S_SL4"
        '
        'Eta_SL4
        '
        resources.ApplyResources(Me.Eta_SL4, "Eta_SL4")
        Me.Eta_SL4.Name = "Eta_SL4"
        '
        'T_SL4
        '
        resources.ApplyResources(Me.T_SL4, "T_SL4")
        Me.T_SL4.Name = "T_SL4"
        '
        'Fo_SL4
        '
        resources.ApplyResources(Me.Fo_SL4, "Fo_SL4")
        Me.Fo_SL4.Name = "Fo_SL4"
        '
        'Pga_SL4
        '
        resources.ApplyResources(Me.Pga_SL4, "Pga_SL4")
        Me.Pga_SL4.Name = "Pga_SL4"
        '
        'Tr_SL4
        '
        resources.ApplyResources(Me.Tr_SL4, "Tr_SL4")
        Me.Tr_SL4.Name = "Tr_SL4"
        '
        'P_SL4
        '
        resources.ApplyResources(Me.P_SL4, "P_SL4")
        Me.P_SL4.Name = "P_SL4"
        '
        'Td_SL3
        '
        resources.ApplyResources(Me.Td_SL3, "Td_SL3")
        Me.Td_SL3.Name = "Td_SL3"
        '
        'Tc_SL3
        '
        resources.ApplyResources(Me.Tc_SL3, "Tc_SL3")
        Me.Tc_SL3.Name = "Tc_SL3"
        '
        'Tb_SL3
        '
        resources.ApplyResources(Me.Tb_SL3, "Tb_SL3")
        Me.Tb_SL3.Name = "Tb_SL3"
        '
        'S_SL3
        '
        resources.ApplyResources(Me.S_SL3, "S_SL3")
        Me.S_SL3.Name = "S_SL3"
        '
        'Eta_SL3
        '
        resources.ApplyResources(Me.Eta_SL3, "Eta_SL3")
        Me.Eta_SL3.Name = "Eta_SL3"
        '
        'T_SL3
        '
        resources.ApplyResources(Me.T_SL3, "T_SL3")
        Me.T_SL3.Name = "T_SL3"
        '
        'Fo_SL3
        '
        resources.ApplyResources(Me.Fo_SL3, "Fo_SL3")
        Me.Fo_SL3.Name = "Fo_SL3"
        '
        'Pga_SL3
        '
        resources.ApplyResources(Me.Pga_SL3, "Pga_SL3")
        Me.Pga_SL3.Name = "Pga_SL3"
        '
        'Tr_SL3
        '
        resources.ApplyResources(Me.Tr_SL3, "Tr_SL3")
        Me.Tr_SL3.Name = "Tr_SL3"
        '
        'P_SL3
        '
        resources.ApplyResources(Me.P_SL3, "P_SL3")
        Me.P_SL3.Name = "P_SL3"
        '
        'Td_SL2
        '
        resources.ApplyResources(Me.Td_SL2, "Td_SL2")
        Me.Td_SL2.Name = "Td_SL2"
        '
        'Tc_SL2
        '
        resources.ApplyResources(Me.Tc_SL2, "Tc_SL2")
        Me.Tc_SL2.Name = "Tc_SL2"
        '
        'Tb_SL2
        '
        resources.ApplyResources(Me.Tb_SL2, "Tb_SL2")
        Me.Tb_SL2.Name = "Tb_SL2"
        '
        'S_SL2
        '
        resources.ApplyResources(Me.S_SL2, "S_SL2")
        Me.S_SL2.Name = "S_SL2"
        '
        'Eta_SL2
        '
        resources.ApplyResources(Me.Eta_SL2, "Eta_SL2")
        Me.Eta_SL2.Name = "Eta_SL2"
        '
        'T_SL2
        '
        resources.ApplyResources(Me.T_SL2, "T_SL2")
        Me.T_SL2.Name = "T_SL2"
        '
        'Fo_SL2
        '
        resources.ApplyResources(Me.Fo_SL2, "Fo_SL2")
        Me.Fo_SL2.BackColor = System.Drawing.Color.Transparent
        Me.Fo_SL2.Name = "Fo_SL2"
        '
        'Pga_SL2
        '
        resources.ApplyResources(Me.Pga_SL2, "Pga_SL2")
        Me.Pga_SL2.BackColor = System.Drawing.Color.Transparent
        Me.Pga_SL2.Name = "Pga_SL2"
        '
        'Tr_SL2
        '
        resources.ApplyResources(Me.Tr_SL2, "Tr_SL2")
        Me.Tr_SL2.BackColor = System.Drawing.Color.Transparent
        Me.Tr_SL2.Name = "Tr_SL2"
        '
        'P_SL2
        '
        resources.ApplyResources(Me.P_SL2, "P_SL2")
        Me.P_SL2.BackColor = System.Drawing.Color.Transparent
        Me.P_SL2.Name = "P_SL2"
        '
        'Td_SL1
        '
        resources.ApplyResources(Me.Td_SL1, "Td_SL1")
        Me.Td_SL1.Name = "Td_SL1"
        '
        'Tc_SL1
        '
        resources.ApplyResources(Me.Tc_SL1, "Tc_SL1")
        Me.Tc_SL1.Name = "Tc_SL1"
        '
        'Tb_SL1
        '
        resources.ApplyResources(Me.Tb_SL1, "Tb_SL1")
        Me.Tb_SL1.Name = "Tb_SL1"
        '
        'S_SL1
        '
        resources.ApplyResources(Me.S_SL1, "S_SL1")
        Me.S_SL1.Name = "S_SL1"
        '
        'Eta_SL1
        '
        resources.ApplyResources(Me.Eta_SL1, "Eta_SL1")
        Me.Eta_SL1.Name = "Eta_SL1"
        '
        'T_SL1
        '
        resources.ApplyResources(Me.T_SL1, "T_SL1")
        Me.T_SL1.Name = "T_SL1"
        '
        'Fo_SL1
        '
        resources.ApplyResources(Me.Fo_SL1, "Fo_SL1")
        Me.Fo_SL1.Name = "Fo_SL1"
        '
        'Pga_SL1
        '
        resources.ApplyResources(Me.Pga_SL1, "Pga_SL1")
        Me.Pga_SL1.BackColor = System.Drawing.Color.Transparent
        Me.Pga_SL1.Name = "Pga_SL1"
        '
        'Tr_SL1
        '
        resources.ApplyResources(Me.Tr_SL1, "Tr_SL1")
        Me.Tr_SL1.BackColor = System.Drawing.Color.Transparent
        Me.Tr_SL1.Name = "Tr_SL1"
        '
        'P_SL1
        '
        resources.ApplyResources(Me.P_SL1, "P_SL1")
        Me.P_SL1.BackColor = System.Drawing.Color.Transparent
        Me.P_SL1.Name = "P_SL1"
        '
        'Label189
        '
        resources.ApplyResources(Me.Label189, "Label189")
        Me.Label189.BackColor = System.Drawing.Color.Silver
        Me.Label189.Name = "Label189"
        '
        'Label190
        '
        resources.ApplyResources(Me.Label190, "Label190")
        Me.Label190.BackColor = System.Drawing.Color.Silver
        Me.Label190.Name = "Label190"
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.White
        Me.TabPage8.Controls.Add(Me.CGraph1)
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControl2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        '
        'CB_CodeSelect
        '
        Me.CB_CodeSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CB_CodeSelect, "CB_CodeSelect")
        Me.CB_CodeSelect.FormattingEnabled = True
        Me.CB_CodeSelect.Name = "CB_CodeSelect"
        '
        'ToolStrip7
        '
        Me.ToolStrip7.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStrip7, "ToolStrip7")
        Me.ToolStrip7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton6, Me.ToolStripButton8})
        Me.ToolStrip7.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton6.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Margin = New System.Windows.Forms.Padding(0, 1, 30, 2)
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripButton8, "ToolStripButton8")
        Me.ToolStripButton8.Name = "ToolStripButton8"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton10, "ToolStripButton10")
        Me.ToolStripButton10.Margin = New System.Windows.Forms.Padding(130, 1, 0, 2)
        Me.ToolStripButton10.Name = "ToolStripButton10"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton11, "ToolStripButton11")
        Me.ToolStripButton11.Name = "ToolStripButton11"
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton12, "ToolStripButton12")
        Me.ToolStripButton12.Name = "ToolStripButton12"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'ToolStripButton9
        '
        resources.ApplyResources(Me.ToolStripButton9, "ToolStripButton9")
        Me.ToolStripButton9.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.ToolStripButton9.Name = "ToolStripButton9"
        '
        'ToolStripLabel1
        '
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'ToolStripButton1
        '
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'ToolStripButton3
        '
        resources.ApplyResources(Me.ToolStripButton3, "ToolStripButton3")
        Me.ToolStripButton3.Name = "ToolStripButton3"
        '
        'ToolStripButton4
        '
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'ToolStripButton7
        '
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'ToolStripButton5
        '
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'SL5
        '
        resources.ApplyResources(Me.SL5, "SL5")
        Me.SL5.BackColor = System.Drawing.Color.Transparent
        Me.SL5.Name = "SL5"
        '
        'SL4
        '
        resources.ApplyResources(Me.SL4, "SL4")
        Me.SL4.BackColor = System.Drawing.Color.Transparent
        Me.SL4.Name = "SL4"
        '
        'SL3
        '
        resources.ApplyResources(Me.SL3, "SL3")
        Me.SL3.BackColor = System.Drawing.Color.Transparent
        Me.SL3.Name = "SL3"
        '
        'SL2
        '
        resources.ApplyResources(Me.SL2, "SL2")
        Me.SL2.BackColor = System.Drawing.Color.Transparent
        Me.SL2.Name = "SL2"
        '
        'SL1
        '
        resources.ApplyResources(Me.SL1, "SL1")
        Me.SL1.BackColor = System.Drawing.Color.Transparent
        Me.SL1.Name = "SL1"
        '
        'Label184
        '
        resources.ApplyResources(Me.Label184, "Label184")
        Me.Label184.ForeColor = System.Drawing.Color.Red
        Me.Label184.Name = "Label184"
        '
        'Label185
        '
        resources.ApplyResources(Me.Label185, "Label185")
        Me.Label185.ForeColor = System.Drawing.Color.Red
        Me.Label185.Name = "Label185"
        '
        'Label186
        '
        resources.ApplyResources(Me.Label186, "Label186")
        Me.Label186.ForeColor = System.Drawing.Color.Red
        Me.Label186.Name = "Label186"
        '
        'Label187
        '
        resources.ApplyResources(Me.Label187, "Label187")
        Me.Label187.ForeColor = System.Drawing.Color.Red
        Me.Label187.Name = "Label187"
        '
        'Label188
        '
        resources.ApplyResources(Me.Label188, "Label188")
        Me.Label188.ForeColor = System.Drawing.Color.Red
        Me.Label188.Name = "Label188"
        '
        'PictureBox_Flag
        '
        resources.ApplyResources(Me.PictureBox_Flag, "PictureBox_Flag")
        Me.PictureBox_Flag.Name = "PictureBox_Flag"
        Me.PictureBox_Flag.TabStop = False
        '
        'SlidingPanel1
        '
        resources.ApplyResources(Me.SlidingPanel1, "SlidingPanel1")
        Me.SlidingPanel1.Name = "SlidingPanel1"
        Me.SlidingPanel1.SmallTitle = True
        Me.SlidingPanel1.TabControl = Me.TabControl1
        Me.SlidingPanel1.TabControl0 = Me.TabControl2
        '
        'RichLabel13
        '
        resources.ApplyResources(Me.RichLabel13, "RichLabel13")
        Me.RichLabel13.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel13.Name = "RichLabel13"
        Me.RichLabel13.RichText = "T_D"
        '
        'RichLabel14
        '
        resources.ApplyResources(Me.RichLabel14, "RichLabel14")
        Me.RichLabel14.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel14.Name = "RichLabel14"
        Me.RichLabel14.RichText = "T_C"
        '
        'RichLabel15
        '
        resources.ApplyResources(Me.RichLabel15, "RichLabel15")
        Me.RichLabel15.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel15.Name = "RichLabel15"
        Me.RichLabel15.RichText = "T_B"
        '
        'RichLabel16
        '
        resources.ApplyResources(Me.RichLabel16, "RichLabel16")
        Me.RichLabel16.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel16.Name = "RichLabel16"
        Me.RichLabel16.RichText = "S"
        '
        'RichLabel17
        '
        resources.ApplyResources(Me.RichLabel17, "RichLabel17")
        Me.RichLabel17.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel17.Name = "RichLabel17"
        Me.RichLabel17.RichText = "@h"
        '
        'RichLabel18
        '
        resources.ApplyResources(Me.RichLabel18, "RichLabel18")
        Me.RichLabel18.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel18.Name = "RichLabel18"
        Me.RichLabel18.RichText = "Stato limite"
        '
        'RichLabel19
        '
        resources.ApplyResources(Me.RichLabel19, "RichLabel19")
        Me.RichLabel19.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel19.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel19.Name = "RichLabel19"
        Me.RichLabel19.RichText = "P [%]"
        '
        'RichLabel20
        '
        resources.ApplyResources(Me.RichLabel20, "RichLabel20")
        Me.RichLabel20.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel20.Name = "RichLabel20"
        Me.RichLabel20.RichText = "T_r"
        '
        'RichLabel21
        '
        resources.ApplyResources(Me.RichLabel21, "RichLabel21")
        Me.RichLabel21.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel21.Name = "RichLabel21"
        Me.RichLabel21.RichText = "PGA"
        '
        'RichLabel22
        '
        resources.ApplyResources(Me.RichLabel22, "RichLabel22")
        Me.RichLabel22.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel22.Name = "RichLabel22"
        Me.RichLabel22.RichText = "F_0"
        '
        'RichLabel23
        '
        resources.ApplyResources(Me.RichLabel23, "RichLabel23")
        Me.RichLabel23.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel23.Name = "RichLabel23"
        Me.RichLabel23.RichText = "T^*$_C"
        '
        'RichLabel24
        '
        resources.ApplyResources(Me.RichLabel24, "RichLabel24")
        Me.RichLabel24.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel24.Name = "RichLabel24"
        Me.RichLabel24.RichText = "Disponibilità di spostamento"
        '
        'LocationVisualizer1
        '
        Me.LocationVisualizer1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.LocationVisualizer1, "LocationVisualizer1")
        Me.LocationVisualizer1.Name = "LocationVisualizer1"
        '
        'RichLabel3
        '
        resources.ApplyResources(Me.RichLabel3, "RichLabel3")
        Me.RichLabel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel3.Name = "RichLabel3"
        Me.RichLabel3.RichText = "V_N§ ="
        '
        'UnitsControl1
        '
        resources.ApplyResources(Me.UnitsControl1, "UnitsControl1")
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl1.Name = "UnitsControl1"
        '
        'UnitsControl2
        '
        resources.ApplyResources(Me.UnitsControl2, "UnitsControl2")
        Me.UnitsControl2.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl2.Name = "UnitsControl2"
        '
        'UnitsControl5
        '
        resources.ApplyResources(Me.UnitsControl5, "UnitsControl5")
        Me.UnitsControl5.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl5.Name = "UnitsControl5"
        '
        'UnitsControl4
        '
        resources.ApplyResources(Me.UnitsControl4, "UnitsControl4")
        Me.UnitsControl4.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl4.Name = "UnitsControl4"
        '
        'RichLabel9
        '
        resources.ApplyResources(Me.RichLabel9, "RichLabel9")
        Me.RichLabel9.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel9.Name = "RichLabel9"
        Me.RichLabel9.RichText = "Fattore @h§ ="
        '
        'UnitsControl6
        '
        resources.ApplyResources(Me.UnitsControl6, "UnitsControl6")
        Me.UnitsControl6.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl6.Name = "UnitsControl6"
        '
        'RichLabel8
        '
        resources.ApplyResources(Me.RichLabel8, "RichLabel8")
        Me.RichLabel8.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel8.Name = "RichLabel8"
        Me.RichLabel8.RichText = "Smorzamento Modale @x§ ="
        '
        'RichLabel10
        '
        resources.ApplyResources(Me.RichLabel10, "RichLabel10")
        Me.RichLabel10.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel10.Name = "RichLabel10"
        Me.RichLabel10.RichText = "T_D"
        '
        'RichLabel11
        '
        resources.ApplyResources(Me.RichLabel11, "RichLabel11")
        Me.RichLabel11.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel11.Name = "RichLabel11"
        Me.RichLabel11.RichText = "T_C"
        '
        'RichLabel12
        '
        resources.ApplyResources(Me.RichLabel12, "RichLabel12")
        Me.RichLabel12.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel12.Name = "RichLabel12"
        Me.RichLabel12.RichText = "T_B"
        '
        'RichLabel25
        '
        resources.ApplyResources(Me.RichLabel25, "RichLabel25")
        Me.RichLabel25.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel25.Name = "RichLabel25"
        Me.RichLabel25.RichText = "S"
        '
        'RichLabel26
        '
        resources.ApplyResources(Me.RichLabel26, "RichLabel26")
        Me.RichLabel26.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel26.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel26.Name = "RichLabel26"
        Me.RichLabel26.RichText = "@h"
        '
        'RichLabel28
        '
        resources.ApplyResources(Me.RichLabel28, "RichLabel28")
        Me.RichLabel28.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel28.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel28.Name = "RichLabel28"
        Me.RichLabel28.RichText = "P [%]*"
        '
        'RichLabel29
        '
        resources.ApplyResources(Me.RichLabel29, "RichLabel29")
        Me.RichLabel29.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel29.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel29.Name = "RichLabel29"
        Me.RichLabel29.RichText = "T_r"
        '
        'RichLabel30
        '
        resources.ApplyResources(Me.RichLabel30, "RichLabel30")
        Me.RichLabel30.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel30.Name = "RichLabel30"
        Me.RichLabel30.RichText = "ag"
        '
        'RichLabel31
        '
        resources.ApplyResources(Me.RichLabel31, "RichLabel31")
        Me.RichLabel31.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel31.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel31.Name = "RichLabel31"
        Me.RichLabel31.RichText = "F_0"
        '
        'RichLabel32
        '
        resources.ApplyResources(Me.RichLabel32, "RichLabel32")
        Me.RichLabel32.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel32.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel32.Name = "RichLabel32"
        Me.RichLabel32.RichText = "T^*$_C"
        '
        'CGraph1
        '
        resources.ApplyResources(Me.CGraph1, "CGraph1")
        Me.CGraph1.Name = "CGraph1"
        '
        'frmModelSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.ToolStrip7)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.CB_CodeSelect)
        Me.Controls.Add(Me.PictureBox_Flag)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmModelSettings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabPageSito.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer8.Panel1.ResumeLayout(False)
        Me.SplitContainer8.Panel1.PerformLayout()
        Me.SplitContainer8.Panel2.ResumeLayout(False)
        Me.SplitContainer8.Panel2.PerformLayout()
        CType(Me.SplitContainer8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer8.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.Panel2.PerformLayout()
        CType(Me.SplitContainer5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer5.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.SplitContainer10.Panel1.ResumeLayout(False)
        Me.SplitContainer10.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer10.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.SplitContainer7.Panel1.ResumeLayout(False)
        Me.SplitContainer7.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer7.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer6.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox_Flag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
