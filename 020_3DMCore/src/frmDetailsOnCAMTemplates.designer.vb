Partial Public Class frmDetailsOnCAMTemplates
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailsOnCAMTemplates))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SplitContainer6 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.TabControl3 = New System.Windows.Forms.TabControl()
        Me.TabPage23 = New System.Windows.Forms.TabPage()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.CFormatInput12 = New _3DMCore.cFormatInput()
        Me.CFormatInput13 = New _3DMCore.cFormatInput()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.RadioButton25 = New System.Windows.Forms.RadioButton()
        Me.RadioButton26 = New System.Windows.Forms.RadioButton()
        Me.ToolStrip9 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPage24 = New System.Windows.Forms.TabPage()
        Me.DataGridView5 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip10 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel12 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPage25 = New System.Windows.Forms.TabPage()
        Me.DataGridView6 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip11 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel13 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPage26 = New System.Windows.Forms.TabPage()
        Me.DataGridView7 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusStrip2 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar2 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStrip12 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel14 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton4 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip13 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel15 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton6 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel16 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton7 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip14 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel17 = New System.Windows.Forms.ToolStripLabel()
        Me.TabPage27 = New System.Windows.Forms.TabPage()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage22 = New System.Windows.Forms.TabPage()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.GroupBox33 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.RadioButton41 = New System.Windows.Forms.RadioButton()
        Me.RadioButton40 = New System.Windows.Forms.RadioButton()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label176 = New System.Windows.Forms.Label()
        Me.Label173 = New System.Windows.Forms.Label()
        Me.Label174 = New System.Windows.Forms.Label()
        Me.UnitsControl84 = New _3DMCore.UnitsControl()
        Me.UnitsControl85 = New _3DMCore.UnitsControl()
        Me.Label175 = New System.Windows.Forms.Label()
        Me.UnitsControl86 = New _3DMCore.UnitsControl()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.GroupBox32 = New System.Windows.Forms.GroupBox()
        Me.Label171 = New System.Windows.Forms.Label()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.UnitsControl72 = New _3DMCore.UnitsControl()
        Me.UnitsControl82 = New _3DMCore.UnitsControl()
        Me.Label172 = New System.Windows.Forms.Label()
        Me.UnitsControl83 = New _3DMCore.UnitsControl()
        Me.GroupBox31 = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Label180 = New System.Windows.Forms.Label()
        Me.Label179 = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label178 = New System.Windows.Forms.Label()
        Me.Label170 = New System.Windows.Forms.Label()
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown()
        Me.UnitsControl73 = New _3DMCore.UnitsControl()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.Label169 = New System.Windows.Forms.Label()
        Me.NumericUpDown8 = New System.Windows.Forms.NumericUpDown()
        Me.UnitsControl71 = New _3DMCore.UnitsControl()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.Label168 = New System.Windows.Forms.Label()
        Me.NumericUpDown7 = New System.Windows.Forms.NumericUpDown()
        Me.UnitsControl70 = New _3DMCore.UnitsControl()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.UnitsControl22 = New _3DMCore.UnitsControl()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.UnitsControl23 = New _3DMCore.UnitsControl()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.UnitsControl24 = New _3DMCore.UnitsControl()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.UnitsControl25 = New _3DMCore.UnitsControl()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.UnitsControl26 = New _3DMCore.UnitsControl()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.ComboBox14 = New System.Windows.Forms.ComboBox()
        Me.ComboBox15 = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.UnitsControl32 = New _3DMCore.UnitsControl()
        Me.Button41 = New System.Windows.Forms.Button()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Button42 = New System.Windows.Forms.Button()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Button43 = New System.Windows.Forms.Button()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Button44 = New System.Windows.Forms.Button()
        Me.UnitsControl33 = New _3DMCore.UnitsControl()
        Me.Button45 = New System.Windows.Forms.Button()
        Me.Button46 = New System.Windows.Forms.Button()
        Me.UnitsControl34 = New _3DMCore.UnitsControl()
        Me.Button47 = New System.Windows.Forms.Button()
        Me.UnitsControl35 = New _3DMCore.UnitsControl()
        Me.Button48 = New System.Windows.Forms.Button()
        Me.UnitsControl36 = New _3DMCore.UnitsControl()
        Me.Button49 = New System.Windows.Forms.Button()
        Me.ComboBox18 = New System.Windows.Forms.ComboBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Button60 = New System.Windows.Forms.Button()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ComboBox20 = New System.Windows.Forms.ComboBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ComboBox21 = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ComboBox22 = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.ComboBox23 = New System.Windows.Forms.ComboBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.ComboBox24 = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.Label109 = New System.Windows.Forms.Label()
        Me.Label110 = New System.Windows.Forms.Label()
        Me.UnitsControl53 = New _3DMCore.UnitsControl()
        Me.OpenFunctionDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TableLayoutPanel14 = New System.Windows.Forms.TableLayoutPanel()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.ToolStrip15 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel18 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripDropDownButton8 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton9 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.TableLayoutPanel13 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.DataGridView9 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel22 = New System.Windows.Forms.Panel()
        Me.UnitsControl4 = New _3DMCore.UnitsControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RadioButton36 = New System.Windows.Forms.RadioButton()
        Me.RadioButton37 = New System.Windows.Forms.RadioButton()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.ToolStrip17 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel20 = New System.Windows.Forms.ToolStripLabel()
        Me.DataGridView10 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel23 = New System.Windows.Forms.Panel()
        Me.UnitsControl5 = New _3DMCore.UnitsControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.RadioButton38 = New System.Windows.Forms.RadioButton()
        Me.RadioButton39 = New System.Windows.Forms.RadioButton()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.ToolStrip18 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel21 = New System.Windows.Forms.ToolStripLabel()
        Me.DataGridView12 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip19 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel22 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel23 = New System.Windows.Forms.ToolStripLabel()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.Label167 = New System.Windows.Forms.Label()
        Me.UnitsControl8 = New _3DMCore.UnitsControl()
        Me.UnitsControl10 = New _3DMCore.UnitsControl()
        Me.UnitsControl18 = New _3DMCore.UnitsControl()
        Me.UnitsControl19 = New _3DMCore.UnitsControl()
        Me.UnitsControl20 = New _3DMCore.UnitsControl()
        Me.UnitsControl21 = New _3DMCore.UnitsControl()
        Me.UnitsControl42 = New _3DMCore.UnitsControl()
        Me.UnitsControl43 = New _3DMCore.UnitsControl()
        Me.UnitsControl45 = New _3DMCore.UnitsControl()
        Me.UnitsControl46 = New _3DMCore.UnitsControl()
        Me.UnitsControl47 = New _3DMCore.UnitsControl()
        Me.UnitsControl48 = New _3DMCore.UnitsControl()
        Me.CFormatInput20 = New _3DMCore.cFormatInput()
        Me.CFormatInput21 = New _3DMCore.cFormatInput()
        Me.SplitContainer6.Panel1.SuspendLayout()
        Me.SplitContainer6.Panel2.SuspendLayout()
        Me.SplitContainer6.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl3.SuspendLayout()
        Me.TabPage23.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.ToolStrip9.SuspendLayout()
        Me.TabPage24.SuspendLayout()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip10.SuspendLayout()
        Me.TabPage25.SuspendLayout()
        CType(Me.DataGridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip11.SuspendLayout()
        Me.TabPage26.SuspendLayout()
        CType(Me.DataGridView7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip2.SuspendLayout()
        Me.ToolStrip12.SuspendLayout()
        Me.ToolStrip13.SuspendLayout()
        Me.ToolStrip14.SuspendLayout()
        Me.TabPage27.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage22.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox32.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.TableLayoutPanel14.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.ToolStrip15.SuspendLayout()
        Me.TableLayoutPanel13.SuspendLayout()
        CType(Me.DataGridView9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel22.SuspendLayout()
        Me.ToolStrip17.SuspendLayout()
        CType(Me.DataGridView10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel23.SuspendLayout()
        Me.ToolStrip18.SuspendLayout()
        CType(Me.DataGridView12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip19.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer6
        '
        resources.ApplyResources(Me.SplitContainer6, "SplitContainer6")
        Me.SplitContainer6.Name = "SplitContainer6"
        '
        'SplitContainer6.Panel1
        '
        Me.SplitContainer6.Panel1.Controls.Add(Me.PictureBox6)
        '
        'SplitContainer6.Panel2
        '
        Me.SplitContainer6.Panel2.Controls.Add(Me.TabControl3)
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PictureBox6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'TabControl3
        '
        Me.TabControl3.Controls.Add(Me.TabPage23)
        Me.TabControl3.Controls.Add(Me.TabPage24)
        Me.TabControl3.Controls.Add(Me.TabPage25)
        Me.TabControl3.Controls.Add(Me.TabPage26)
        Me.TabControl3.Controls.Add(Me.TabPage27)
        resources.ApplyResources(Me.TabControl3, "TabControl3")
        Me.TabControl3.Name = "TabControl3"
        Me.TabControl3.SelectedIndex = 0
        '
        'TabPage23
        '
        Me.TabPage23.Controls.Add(Me.GroupBox21)
        Me.TabPage23.Controls.Add(Me.GroupBox22)
        Me.TabPage23.Controls.Add(Me.ToolStrip9)
        resources.ApplyResources(Me.TabPage23, "TabPage23")
        Me.TabPage23.Name = "TabPage23"
        Me.TabPage23.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.CFormatInput12)
        Me.GroupBox21.Controls.Add(Me.CFormatInput13)
        Me.GroupBox21.Controls.Add(Me.Label20)
        Me.GroupBox21.Controls.Add(Me.Label30)
        resources.ApplyResources(Me.GroupBox21, "GroupBox21")
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.TabStop = False
        '
        'CFormatInput12
        '
        resources.ApplyResources(Me.CFormatInput12, "CFormatInput12")
        Me.CFormatInput12.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput12.Name = "CFormatInput12"
        '
        'CFormatInput13
        '
        resources.ApplyResources(Me.CFormatInput13, "CFormatInput13")
        Me.CFormatInput13.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput13.Name = "CFormatInput13"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.RadioButton25)
        Me.GroupBox22.Controls.Add(Me.RadioButton26)
        resources.ApplyResources(Me.GroupBox22, "GroupBox22")
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.TabStop = False
        '
        'RadioButton25
        '
        resources.ApplyResources(Me.RadioButton25, "RadioButton25")
        Me.RadioButton25.Name = "RadioButton25"
        Me.RadioButton25.TabStop = True
        Me.RadioButton25.UseVisualStyleBackColor = True
        '
        'RadioButton26
        '
        resources.ApplyResources(Me.RadioButton26, "RadioButton26")
        Me.RadioButton26.Name = "RadioButton26"
        Me.RadioButton26.TabStop = True
        Me.RadioButton26.UseVisualStyleBackColor = True
        '
        'ToolStrip9
        '
        Me.ToolStrip9.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip9.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel8})
        resources.ApplyResources(Me.ToolStrip9, "ToolStrip9")
        Me.ToolStrip9.Name = "ToolStrip9"
        Me.ToolStrip9.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel8
        '
        resources.ApplyResources(Me.ToolStripLabel8, "ToolStripLabel8")
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        '
        'TabPage24
        '
        Me.TabPage24.Controls.Add(Me.DataGridView5)
        Me.TabPage24.Controls.Add(Me.ToolStrip10)
        resources.ApplyResources(Me.TabPage24, "TabPage24")
        Me.TabPage24.Name = "TabPage24"
        Me.TabPage24.UseVisualStyleBackColor = True
        '
        'DataGridView5
        '
        Me.DataGridView5.AllowUserToAddRows = False
        Me.DataGridView5.AllowUserToDeleteRows = False
        Me.DataGridView5.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView5.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        resources.ApplyResources(Me.DataGridView5, "DataGridView5")
        Me.DataGridView5.MultiSelect = False
        Me.DataGridView5.Name = "DataGridView5"
        Me.DataGridView5.RowHeadersVisible = False
        Me.DataGridView5.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'ToolStrip10
        '
        Me.ToolStrip10.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip10.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel12})
        resources.ApplyResources(Me.ToolStrip10, "ToolStrip10")
        Me.ToolStrip10.Name = "ToolStrip10"
        Me.ToolStrip10.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel12
        '
        resources.ApplyResources(Me.ToolStripLabel12, "ToolStripLabel12")
        Me.ToolStripLabel12.Name = "ToolStripLabel12"
        '
        'TabPage25
        '
        Me.TabPage25.Controls.Add(Me.DataGridView6)
        Me.TabPage25.Controls.Add(Me.ToolStrip11)
        resources.ApplyResources(Me.TabPage25, "TabPage25")
        Me.TabPage25.Name = "TabPage25"
        Me.TabPage25.UseVisualStyleBackColor = True
        '
        'DataGridView6
        '
        Me.DataGridView6.AllowUserToAddRows = False
        Me.DataGridView6.AllowUserToDeleteRows = False
        Me.DataGridView6.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView6.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5})
        resources.ApplyResources(Me.DataGridView6, "DataGridView6")
        Me.DataGridView6.Name = "DataGridView6"
        Me.DataGridView6.RowHeadersVisible = False
        '
        'DataGridViewTextBoxColumn3
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn3, "DataGridViewTextBoxColumn3")
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'DataGridViewTextBoxColumn4
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'DataGridViewTextBoxColumn5
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn5, "DataGridViewTextBoxColumn5")
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'ToolStrip11
        '
        Me.ToolStrip11.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip11.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel13})
        resources.ApplyResources(Me.ToolStrip11, "ToolStrip11")
        Me.ToolStrip11.Name = "ToolStrip11"
        Me.ToolStrip11.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel13
        '
        resources.ApplyResources(Me.ToolStripLabel13, "ToolStripLabel13")
        Me.ToolStripLabel13.Name = "ToolStripLabel13"
        '
        'TabPage26
        '
        Me.TabPage26.Controls.Add(Me.DataGridView7)
        Me.TabPage26.Controls.Add(Me.StatusStrip2)
        Me.TabPage26.Controls.Add(Me.ToolStrip12)
        Me.TabPage26.Controls.Add(Me.ToolStrip13)
        Me.TabPage26.Controls.Add(Me.ToolStrip14)
        resources.ApplyResources(Me.TabPage26, "TabPage26")
        Me.TabPage26.Name = "TabPage26"
        Me.TabPage26.UseVisualStyleBackColor = True
        '
        'DataGridView7
        '
        Me.DataGridView7.AllowUserToAddRows = False
        Me.DataGridView7.AllowUserToDeleteRows = False
        Me.DataGridView7.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView7.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn6, Me.DataGridViewTextBoxColumn7})
        resources.ApplyResources(Me.DataGridView7, "DataGridView7")
        Me.DataGridView7.Name = "DataGridView7"
        Me.DataGridView7.RowHeadersVisible = False
        '
        'DataGridViewTextBoxColumn6
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn6, "DataGridViewTextBoxColumn6")
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        '
        'DataGridViewTextBoxColumn7
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn7, "DataGridViewTextBoxColumn7")
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripProgressBar2})
        resources.ApplyResources(Me.StatusStrip2, "StatusStrip2")
        Me.StatusStrip2.Name = "StatusStrip2"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(Me.ToolStripStatusLabel2, "ToolStripStatusLabel2")
        '
        'ToolStripProgressBar2
        '
        Me.ToolStripProgressBar2.Name = "ToolStripProgressBar2"
        resources.ApplyResources(Me.ToolStripProgressBar2, "ToolStripProgressBar2")
        '
        'ToolStrip12
        '
        Me.ToolStrip12.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip12.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel14, Me.ToolStripDropDownButton4})
        resources.ApplyResources(Me.ToolStrip12, "ToolStrip12")
        Me.ToolStrip12.Name = "ToolStrip12"
        '
        'ToolStripLabel14
        '
        Me.ToolStripLabel14.Name = "ToolStripLabel14"
        resources.ApplyResources(Me.ToolStripLabel14, "ToolStripLabel14")
        '
        'ToolStripDropDownButton4
        '
        Me.ToolStripDropDownButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton4.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        resources.ApplyResources(Me.ToolStripDropDownButton4, "ToolStripDropDownButton4")
        Me.ToolStripDropDownButton4.Name = "ToolStripDropDownButton4"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        '
        'ToolStrip13
        '
        Me.ToolStrip13.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip13.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel15, Me.ToolStripDropDownButton6, Me.ToolStripSeparator7, Me.ToolStripLabel16, Me.ToolStripDropDownButton7, Me.ToolStripSeparator8, Me.ToolStripButton5, Me.ToolStripButton6})
        resources.ApplyResources(Me.ToolStrip13, "ToolStrip13")
        Me.ToolStrip13.Name = "ToolStrip13"
        Me.ToolStrip13.Stretch = True
        '
        'ToolStripLabel15
        '
        Me.ToolStripLabel15.Name = "ToolStripLabel15"
        resources.ApplyResources(Me.ToolStripLabel15, "ToolStripLabel15")
        '
        'ToolStripDropDownButton6
        '
        Me.ToolStripDropDownButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton6.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem3, Me.ToolStripSeparator6, Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6})
        resources.ApplyResources(Me.ToolStripDropDownButton6, "ToolStripDropDownButton6")
        Me.ToolStripDropDownButton6.Name = "ToolStripDropDownButton6"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        resources.ApplyResources(Me.ToolStripMenuItem5, "ToolStripMenuItem5")
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        resources.ApplyResources(Me.ToolStripMenuItem6, "ToolStripMenuItem6")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'ToolStripLabel16
        '
        Me.ToolStripLabel16.Name = "ToolStripLabel16"
        resources.ApplyResources(Me.ToolStripLabel16, "ToolStripLabel16")
        '
        'ToolStripDropDownButton7
        '
        Me.ToolStripDropDownButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7, Me.ToolStripMenuItem8})
        resources.ApplyResources(Me.ToolStripDropDownButton7, "ToolStripDropDownButton7")
        Me.ToolStripDropDownButton7.Name = "ToolStripDropDownButton7"
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        resources.ApplyResources(Me.ToolStripMenuItem7, "ToolStripMenuItem7")
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        resources.ApplyResources(Me.ToolStripMenuItem8, "ToolStripMenuItem8")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton5, "ToolStripButton5")
        Me.ToolStripButton5.Name = "ToolStripButton5"
        '
        'ToolStripButton6
        '
        Me.ToolStripButton6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButton6, "ToolStripButton6")
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'ToolStrip14
        '
        Me.ToolStrip14.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip14.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel17})
        resources.ApplyResources(Me.ToolStrip14, "ToolStrip14")
        Me.ToolStrip14.Name = "ToolStrip14"
        Me.ToolStrip14.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel17
        '
        resources.ApplyResources(Me.ToolStripLabel17, "ToolStripLabel17")
        Me.ToolStripLabel17.Name = "ToolStripLabel17"
        '
        'TabPage27
        '
        Me.TabPage27.Controls.Add(Me.ListView3)
        resources.ApplyResources(Me.TabPage27, "TabPage27")
        Me.TabPage27.Name = "TabPage27"
        Me.TabPage27.UseVisualStyleBackColor = True
        '
        'ListView3
        '
        Me.ListView3.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5, Me.ColumnHeader6})
        resources.ApplyResources(Me.ListView3, "ListView3")
        Me.ListView3.FullRowSelect = True
        Me.ListView3.GridLines = True
        Me.ListView3.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView3.Name = "ListView3"
        Me.ListView3.UseCompatibleStateImageBehavior = False
        Me.ListView3.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        resources.ApplyResources(Me.ColumnHeader5, "ColumnHeader5")
        '
        'ColumnHeader6
        '
        resources.ApplyResources(Me.ColumnHeader6, "ColumnHeader6")
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Name = "Label1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage22)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage22
        '
        Me.TabPage22.Controls.Add(Me.Panel19)
        resources.ApplyResources(Me.TabPage22, "TabPage22")
        Me.TabPage22.Name = "TabPage22"
        Me.TabPage22.UseVisualStyleBackColor = True
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.SystemColors.Control
        Me.Panel19.Controls.Add(Me.Label3)
        Me.Panel19.Controls.Add(Me.Label2)
        Me.Panel19.Controls.Add(Me.ComboBox1)
        Me.Panel19.Controls.Add(Me.GroupBox33)
        Me.Panel19.Controls.Add(Me.GroupBox32)
        Me.Panel19.Controls.Add(Me.GroupBox31)
        Me.Panel19.Controls.Add(Me.PictureBox5)
        resources.ApplyResources(Me.Panel19, "Panel19")
        Me.Panel19.Name = "Panel19"
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.Label4)
        Me.GroupBox33.Controls.Add(Me.RadioButton41)
        Me.GroupBox33.Controls.Add(Me.RadioButton40)
        Me.GroupBox33.Controls.Add(Me.ComboBox4)
        Me.GroupBox33.Controls.Add(Me.Label176)
        Me.GroupBox33.Controls.Add(Me.Label173)
        Me.GroupBox33.Controls.Add(Me.Label174)
        Me.GroupBox33.Controls.Add(Me.UnitsControl84)
        Me.GroupBox33.Controls.Add(Me.UnitsControl85)
        Me.GroupBox33.Controls.Add(Me.Label175)
        Me.GroupBox33.Controls.Add(Me.UnitsControl86)
        Me.GroupBox33.Controls.Add(Me.UnitsControl1)
        resources.ApplyResources(Me.GroupBox33, "GroupBox33")
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.TabStop = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Name = "Label4"
        '
        'RadioButton41
        '
        resources.ApplyResources(Me.RadioButton41, "RadioButton41")
        Me.RadioButton41.Name = "RadioButton41"
        Me.RadioButton41.TabStop = True
        Me.RadioButton41.UseVisualStyleBackColor = True
        '
        'RadioButton40
        '
        resources.ApplyResources(Me.RadioButton40, "RadioButton40")
        Me.RadioButton40.Name = "RadioButton40"
        Me.RadioButton40.TabStop = True
        Me.RadioButton40.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox4, "ComboBox4")
        Me.ComboBox4.Name = "ComboBox4"
        '
        'Label176
        '
        resources.ApplyResources(Me.Label176, "Label176")
        Me.Label176.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label176.Name = "Label176"
        '
        'Label173
        '
        resources.ApplyResources(Me.Label173, "Label173")
        Me.Label173.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label173.Name = "Label173"
        '
        'Label174
        '
        resources.ApplyResources(Me.Label174, "Label174")
        Me.Label174.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label174.Name = "Label174"
        '
        'UnitsControl84
        '
        resources.ApplyResources(Me.UnitsControl84, "UnitsControl84")
        Me.UnitsControl84.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl84.Name = "UnitsControl84"
        '
        'UnitsControl85
        '
        resources.ApplyResources(Me.UnitsControl85, "UnitsControl85")
        Me.UnitsControl85.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl85.Name = "UnitsControl85"
        '
        'Label175
        '
        resources.ApplyResources(Me.Label175, "Label175")
        Me.Label175.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label175.Name = "Label175"
        '
        'UnitsControl86
        '
        resources.ApplyResources(Me.UnitsControl86, "UnitsControl86")
        Me.UnitsControl86.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl86.Name = "UnitsControl86"
        '
        'UnitsControl1
        '
        resources.ApplyResources(Me.UnitsControl1, "UnitsControl1")
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl1.Name = "UnitsControl1"
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.Label171)
        Me.GroupBox32.Controls.Add(Me.Label87)
        Me.GroupBox32.Controls.Add(Me.UnitsControl72)
        Me.GroupBox32.Controls.Add(Me.UnitsControl82)
        Me.GroupBox32.Controls.Add(Me.Label172)
        Me.GroupBox32.Controls.Add(Me.UnitsControl83)
        resources.ApplyResources(Me.GroupBox32, "GroupBox32")
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.TabStop = False
        '
        'Label171
        '
        resources.ApplyResources(Me.Label171, "Label171")
        Me.Label171.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label171.Name = "Label171"
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label87.Name = "Label87"
        '
        'UnitsControl72
        '
        resources.ApplyResources(Me.UnitsControl72, "UnitsControl72")
        Me.UnitsControl72.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl72.Name = "UnitsControl72"
        '
        'UnitsControl82
        '
        resources.ApplyResources(Me.UnitsControl82, "UnitsControl82")
        Me.UnitsControl82.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl82.Name = "UnitsControl82"
        '
        'Label172
        '
        resources.ApplyResources(Me.Label172, "Label172")
        Me.Label172.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label172.Name = "Label172"
        '
        'UnitsControl83
        '
        resources.ApplyResources(Me.UnitsControl83, "UnitsControl83")
        Me.UnitsControl83.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl83.Name = "UnitsControl83"
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.RadioButton2)
        Me.GroupBox31.Controls.Add(Me.Label180)
        Me.GroupBox31.Controls.Add(Me.Label179)
        Me.GroupBox31.Controls.Add(Me.RadioButton1)
        Me.GroupBox31.Controls.Add(Me.Label178)
        Me.GroupBox31.Controls.Add(Me.Label170)
        Me.GroupBox31.Controls.Add(Me.NumericUpDown9)
        Me.GroupBox31.Controls.Add(Me.UnitsControl73)
        Me.GroupBox31.Controls.Add(Me.CheckBox5)
        Me.GroupBox31.Controls.Add(Me.Label169)
        Me.GroupBox31.Controls.Add(Me.NumericUpDown8)
        Me.GroupBox31.Controls.Add(Me.UnitsControl71)
        Me.GroupBox31.Controls.Add(Me.CheckBox3)
        Me.GroupBox31.Controls.Add(Me.Label168)
        Me.GroupBox31.Controls.Add(Me.NumericUpDown7)
        Me.GroupBox31.Controls.Add(Me.UnitsControl70)
        Me.GroupBox31.Controls.Add(Me.CheckBox4)
        resources.ApplyResources(Me.GroupBox31, "GroupBox31")
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.TabStop = False
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'Label180
        '
        resources.ApplyResources(Me.Label180, "Label180")
        Me.Label180.Name = "Label180"
        '
        'Label179
        '
        resources.ApplyResources(Me.Label179, "Label179")
        Me.Label179.Name = "Label179"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label178
        '
        resources.ApplyResources(Me.Label178, "Label178")
        Me.Label178.Name = "Label178"
        '
        'Label170
        '
        resources.ApplyResources(Me.Label170, "Label170")
        Me.Label170.Name = "Label170"
        '
        'NumericUpDown9
        '
        resources.ApplyResources(Me.NumericUpDown9, "NumericUpDown9")
        Me.NumericUpDown9.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown9.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'UnitsControl73
        '
        resources.ApplyResources(Me.UnitsControl73, "UnitsControl73")
        Me.UnitsControl73.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl73.Name = "UnitsControl73"
        '
        'CheckBox5
        '
        resources.ApplyResources(Me.CheckBox5, "CheckBox5")
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'Label169
        '
        resources.ApplyResources(Me.Label169, "Label169")
        Me.Label169.Name = "Label169"
        '
        'NumericUpDown8
        '
        resources.ApplyResources(Me.NumericUpDown8, "NumericUpDown8")
        Me.NumericUpDown8.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDown8.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown8.Name = "NumericUpDown8"
        Me.NumericUpDown8.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'UnitsControl71
        '
        resources.ApplyResources(Me.UnitsControl71, "UnitsControl71")
        Me.UnitsControl71.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl71.Name = "UnitsControl71"
        '
        'CheckBox3
        '
        resources.ApplyResources(Me.CheckBox3, "CheckBox3")
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'Label168
        '
        resources.ApplyResources(Me.Label168, "Label168")
        Me.Label168.Name = "Label168"
        '
        'NumericUpDown7
        '
        resources.ApplyResources(Me.NumericUpDown7, "NumericUpDown7")
        Me.NumericUpDown7.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.NumericUpDown7.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown7.Name = "NumericUpDown7"
        Me.NumericUpDown7.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'UnitsControl70
        '
        resources.ApplyResources(Me.UnitsControl70, "UnitsControl70")
        Me.UnitsControl70.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl70.Name = "UnitsControl70"
        '
        'CheckBox4
        '
        resources.ApplyResources(Me.CheckBox4, "CheckBox4")
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'PictureBox5
        '
        Me.PictureBox5.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.PictureBox5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBox10, "ComboBox10")
        Me.ComboBox10.Name = "ComboBox10"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label36
        '
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label37
        '
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'Button15
        '
        resources.ApplyResources(Me.Button15, "Button15")
        Me.Button15.Name = "Button15"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Label38
        '
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Label39
        '
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'Button16
        '
        resources.ApplyResources(Me.Button16, "Button16")
        Me.Button16.Name = "Button16"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Label40
        '
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'Button17
        '
        resources.ApplyResources(Me.Button17, "Button17")
        Me.Button17.Name = "Button17"
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button18
        '
        resources.ApplyResources(Me.Button18, "Button18")
        Me.Button18.Name = "Button18"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button19
        '
        resources.ApplyResources(Me.Button19, "Button19")
        Me.Button19.Name = "Button19"
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button20
        '
        resources.ApplyResources(Me.Button20, "Button20")
        Me.Button20.Name = "Button20"
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Button21
        '
        resources.ApplyResources(Me.Button21, "Button21")
        Me.Button21.Name = "Button21"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button22
        '
        resources.ApplyResources(Me.Button22, "Button22")
        Me.Button22.Name = "Button22"
        Me.Button22.UseVisualStyleBackColor = True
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
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label41)
        Me.GroupBox3.Controls.Add(Me.UnitsControl22)
        Me.GroupBox3.Controls.Add(Me.Button23)
        Me.GroupBox3.Controls.Add(Me.Label42)
        Me.GroupBox3.Controls.Add(Me.Button24)
        Me.GroupBox3.Controls.Add(Me.Label43)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Controls.Add(Me.Button25)
        Me.GroupBox3.Controls.Add(Me.Label45)
        Me.GroupBox3.Controls.Add(Me.Button26)
        Me.GroupBox3.Controls.Add(Me.UnitsControl23)
        Me.GroupBox3.Controls.Add(Me.Button27)
        Me.GroupBox3.Controls.Add(Me.Button28)
        Me.GroupBox3.Controls.Add(Me.UnitsControl24)
        Me.GroupBox3.Controls.Add(Me.Button29)
        Me.GroupBox3.Controls.Add(Me.UnitsControl25)
        Me.GroupBox3.Controls.Add(Me.Button30)
        Me.GroupBox3.Controls.Add(Me.UnitsControl26)
        Me.GroupBox3.Controls.Add(Me.Button31)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Label41
        '
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'UnitsControl22
        '
        resources.ApplyResources(Me.UnitsControl22, "UnitsControl22")
        Me.UnitsControl22.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl22.Name = "UnitsControl22"
        '
        'Button23
        '
        resources.ApplyResources(Me.Button23, "Button23")
        Me.Button23.Name = "Button23"
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Label42
        '
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'Button24
        '
        resources.ApplyResources(Me.Button24, "Button24")
        Me.Button24.Name = "Button24"
        Me.Button24.UseVisualStyleBackColor = True
        '
        'Label43
        '
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'Label44
        '
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'Button25
        '
        resources.ApplyResources(Me.Button25, "Button25")
        Me.Button25.Name = "Button25"
        Me.Button25.UseVisualStyleBackColor = True
        '
        'Label45
        '
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'Button26
        '
        resources.ApplyResources(Me.Button26, "Button26")
        Me.Button26.Name = "Button26"
        Me.Button26.UseVisualStyleBackColor = True
        '
        'UnitsControl23
        '
        resources.ApplyResources(Me.UnitsControl23, "UnitsControl23")
        Me.UnitsControl23.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl23.Name = "UnitsControl23"
        '
        'Button27
        '
        resources.ApplyResources(Me.Button27, "Button27")
        Me.Button27.Name = "Button27"
        Me.Button27.UseVisualStyleBackColor = True
        '
        'Button28
        '
        resources.ApplyResources(Me.Button28, "Button28")
        Me.Button28.Name = "Button28"
        Me.Button28.UseVisualStyleBackColor = True
        '
        'UnitsControl24
        '
        resources.ApplyResources(Me.UnitsControl24, "UnitsControl24")
        Me.UnitsControl24.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl24.Name = "UnitsControl24"
        '
        'Button29
        '
        resources.ApplyResources(Me.Button29, "Button29")
        Me.Button29.Name = "Button29"
        Me.Button29.UseVisualStyleBackColor = True
        '
        'UnitsControl25
        '
        resources.ApplyResources(Me.UnitsControl25, "UnitsControl25")
        Me.UnitsControl25.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl25.Name = "UnitsControl25"
        '
        'Button30
        '
        resources.ApplyResources(Me.Button30, "Button30")
        Me.Button30.Name = "Button30"
        Me.Button30.UseVisualStyleBackColor = True
        '
        'UnitsControl26
        '
        resources.ApplyResources(Me.UnitsControl26, "UnitsControl26")
        Me.UnitsControl26.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl26.Name = "UnitsControl26"
        '
        'Button31
        '
        resources.ApplyResources(Me.Button31, "Button31")
        Me.Button31.Name = "Button31"
        Me.Button31.UseVisualStyleBackColor = True
        '
        'ComboBox14
        '
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Items.AddRange(New Object() {resources.GetString("ComboBox14.Items"), resources.GetString("ComboBox14.Items1"), resources.GetString("ComboBox14.Items2"), resources.GetString("ComboBox14.Items3")})
        resources.ApplyResources(Me.ComboBox14, "ComboBox14")
        Me.ComboBox14.Name = "ComboBox14"
        '
        'ComboBox15
        '
        Me.ComboBox15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox15.FormattingEnabled = True
        Me.ComboBox15.Items.AddRange(New Object() {resources.GetString("ComboBox15.Items"), resources.GetString("ComboBox15.Items1")})
        resources.ApplyResources(Me.ComboBox15, "ComboBox15")
        Me.ComboBox15.Name = "ComboBox15"
        '
        'Label46
        '
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'Label47
        '
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label54)
        Me.GroupBox5.Controls.Add(Me.UnitsControl32)
        Me.GroupBox5.Controls.Add(Me.Button41)
        Me.GroupBox5.Controls.Add(Me.Label55)
        Me.GroupBox5.Controls.Add(Me.Button42)
        Me.GroupBox5.Controls.Add(Me.Label56)
        Me.GroupBox5.Controls.Add(Me.Label57)
        Me.GroupBox5.Controls.Add(Me.Button43)
        Me.GroupBox5.Controls.Add(Me.Label58)
        Me.GroupBox5.Controls.Add(Me.Button44)
        Me.GroupBox5.Controls.Add(Me.UnitsControl33)
        Me.GroupBox5.Controls.Add(Me.Button45)
        Me.GroupBox5.Controls.Add(Me.Button46)
        Me.GroupBox5.Controls.Add(Me.UnitsControl34)
        Me.GroupBox5.Controls.Add(Me.Button47)
        Me.GroupBox5.Controls.Add(Me.UnitsControl35)
        Me.GroupBox5.Controls.Add(Me.Button48)
        Me.GroupBox5.Controls.Add(Me.UnitsControl36)
        Me.GroupBox5.Controls.Add(Me.Button49)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label54
        '
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'UnitsControl32
        '
        resources.ApplyResources(Me.UnitsControl32, "UnitsControl32")
        Me.UnitsControl32.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl32.Name = "UnitsControl32"
        '
        'Button41
        '
        resources.ApplyResources(Me.Button41, "Button41")
        Me.Button41.Name = "Button41"
        Me.Button41.UseVisualStyleBackColor = True
        '
        'Label55
        '
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'Button42
        '
        resources.ApplyResources(Me.Button42, "Button42")
        Me.Button42.Name = "Button42"
        Me.Button42.UseVisualStyleBackColor = True
        '
        'Label56
        '
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'Label57
        '
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'Button43
        '
        resources.ApplyResources(Me.Button43, "Button43")
        Me.Button43.Name = "Button43"
        Me.Button43.UseVisualStyleBackColor = True
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'Button44
        '
        resources.ApplyResources(Me.Button44, "Button44")
        Me.Button44.Name = "Button44"
        Me.Button44.UseVisualStyleBackColor = True
        '
        'UnitsControl33
        '
        resources.ApplyResources(Me.UnitsControl33, "UnitsControl33")
        Me.UnitsControl33.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl33.Name = "UnitsControl33"
        '
        'Button45
        '
        resources.ApplyResources(Me.Button45, "Button45")
        Me.Button45.Name = "Button45"
        Me.Button45.UseVisualStyleBackColor = True
        '
        'Button46
        '
        resources.ApplyResources(Me.Button46, "Button46")
        Me.Button46.Name = "Button46"
        Me.Button46.UseVisualStyleBackColor = True
        '
        'UnitsControl34
        '
        resources.ApplyResources(Me.UnitsControl34, "UnitsControl34")
        Me.UnitsControl34.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl34.Name = "UnitsControl34"
        '
        'Button47
        '
        resources.ApplyResources(Me.Button47, "Button47")
        Me.Button47.Name = "Button47"
        Me.Button47.UseVisualStyleBackColor = True
        '
        'UnitsControl35
        '
        resources.ApplyResources(Me.UnitsControl35, "UnitsControl35")
        Me.UnitsControl35.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl35.Name = "UnitsControl35"
        '
        'Button48
        '
        resources.ApplyResources(Me.Button48, "Button48")
        Me.Button48.Name = "Button48"
        Me.Button48.UseVisualStyleBackColor = True
        '
        'UnitsControl36
        '
        resources.ApplyResources(Me.UnitsControl36, "UnitsControl36")
        Me.UnitsControl36.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl36.Name = "UnitsControl36"
        '
        'Button49
        '
        resources.ApplyResources(Me.Button49, "Button49")
        Me.Button49.Name = "Button49"
        Me.Button49.UseVisualStyleBackColor = True
        '
        'ComboBox18
        '
        Me.ComboBox18.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox18.FormattingEnabled = True
        Me.ComboBox18.Items.AddRange(New Object() {resources.GetString("ComboBox18.Items"), resources.GetString("ComboBox18.Items1"), resources.GetString("ComboBox18.Items2"), resources.GetString("ComboBox18.Items3")})
        resources.ApplyResources(Me.ComboBox18, "ComboBox18")
        Me.ComboBox18.Name = "ComboBox18"
        '
        'Label59
        '
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'Button60
        '
        resources.ApplyResources(Me.Button60, "Button60")
        Me.Button60.Name = "Button60"
        Me.Button60.UseVisualStyleBackColor = True
        '
        'ComboBox12
        '
        Me.ComboBox12.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Items.AddRange(New Object() {resources.GetString("ComboBox12.Items"), resources.GetString("ComboBox12.Items1"), resources.GetString("ComboBox12.Items2")})
        resources.ApplyResources(Me.ComboBox12, "ComboBox12")
        Me.ComboBox12.Name = "ComboBox12"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'ComboBox20
        '
        Me.ComboBox20.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox20.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox20.FormattingEnabled = True
        Me.ComboBox20.Items.AddRange(New Object() {resources.GetString("ComboBox20.Items"), resources.GetString("ComboBox20.Items1"), resources.GetString("ComboBox20.Items2")})
        resources.ApplyResources(Me.ComboBox20, "ComboBox20")
        Me.ComboBox20.Name = "ComboBox20"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'ComboBox21
        '
        Me.ComboBox21.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox21.FormattingEnabled = True
        Me.ComboBox21.Items.AddRange(New Object() {resources.GetString("ComboBox21.Items"), resources.GetString("ComboBox21.Items1"), resources.GetString("ComboBox21.Items2")})
        resources.ApplyResources(Me.ComboBox21, "ComboBox21")
        Me.ComboBox21.Name = "ComboBox21"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'ComboBox22
        '
        Me.ComboBox22.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox22.FormattingEnabled = True
        Me.ComboBox22.Items.AddRange(New Object() {resources.GetString("ComboBox22.Items"), resources.GetString("ComboBox22.Items1"), resources.GetString("ComboBox22.Items2")})
        resources.ApplyResources(Me.ComboBox22, "ComboBox22")
        Me.ComboBox22.Name = "ComboBox22"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'Label29
        '
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'ComboBox23
        '
        Me.ComboBox23.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox23.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox23.FormattingEnabled = True
        Me.ComboBox23.Items.AddRange(New Object() {resources.GetString("ComboBox23.Items"), resources.GetString("ComboBox23.Items1"), resources.GetString("ComboBox23.Items2")})
        resources.ApplyResources(Me.ComboBox23, "ComboBox23")
        Me.ComboBox23.Name = "ComboBox23"
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'Label67
        '
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'Label68
        '
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'ComboBox24
        '
        Me.ComboBox24.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboBox24.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox24.FormattingEnabled = True
        Me.ComboBox24.Items.AddRange(New Object() {resources.GetString("ComboBox24.Items"), resources.GetString("ComboBox24.Items1"), resources.GetString("ComboBox24.Items2")})
        resources.ApplyResources(Me.ComboBox24, "ComboBox24")
        Me.ComboBox24.Name = "ComboBox24"
        '
        'Label69
        '
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'Label71
        '
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'TableLayoutPanel8
        '
        resources.ApplyResources(Me.TableLayoutPanel8, "TableLayoutPanel8")
        Me.TableLayoutPanel8.Controls.Add(Me.Label108, 0, 1)
        Me.TableLayoutPanel8.Controls.Add(Me.Label109, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.Label110, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.UnitsControl53, 1, 1)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        '
        'Label108
        '
        resources.ApplyResources(Me.Label108, "Label108")
        Me.Label108.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label108.Name = "Label108"
        '
        'Label109
        '
        resources.ApplyResources(Me.Label109, "Label109")
        Me.Label109.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label109.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label109.Name = "Label109"
        '
        'Label110
        '
        resources.ApplyResources(Me.Label110, "Label110")
        Me.Label110.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label110.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label110.Name = "Label110"
        '
        'UnitsControl53
        '
        resources.ApplyResources(Me.UnitsControl53, "UnitsControl53")
        Me.UnitsControl53.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl53.Name = "UnitsControl53"
        '
        'OpenFunctionDialog
        '
        Me.OpenFunctionDialog.FileName = "OpenFileDialog1"
        '
        'TableLayoutPanel14
        '
        Me.TableLayoutPanel14.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.TableLayoutPanel14, "TableLayoutPanel14")
        Me.TableLayoutPanel14.Controls.Add(Me.RadioButton13, 0, 1)
        Me.TableLayoutPanel14.Name = "TableLayoutPanel14"
        '
        'RadioButton13
        '
        resources.ApplyResources(Me.RadioButton13, "RadioButton13")
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.TabStop = True
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        resources.ApplyResources(Me.RadioButton14, "RadioButton14")
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.TabStop = True
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.SystemColors.Control
        Me.Panel16.Controls.Add(Me.SplitContainer6)
        Me.Panel16.Controls.Add(Me.ToolStrip15)
        resources.ApplyResources(Me.Panel16, "Panel16")
        Me.Panel16.Name = "Panel16"
        '
        'ToolStrip15
        '
        Me.ToolStrip15.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip15.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel18, Me.ToolStripDropDownButton8, Me.ToolStripSeparator9, Me.ToolStripButton7, Me.ToolStripDropDownButton9})
        resources.ApplyResources(Me.ToolStrip15, "ToolStrip15")
        Me.ToolStrip15.Name = "ToolStrip15"
        '
        'ToolStripLabel18
        '
        Me.ToolStripLabel18.Name = "ToolStripLabel18"
        resources.ApplyResources(Me.ToolStripLabel18, "ToolStripLabel18")
        '
        'ToolStripDropDownButton8
        '
        resources.ApplyResources(Me.ToolStripDropDownButton8, "ToolStripDropDownButton8")
        Me.ToolStripDropDownButton8.Name = "ToolStripDropDownButton8"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'ToolStripButton7
        '
        resources.ApplyResources(Me.ToolStripButton7, "ToolStripButton7")
        Me.ToolStripButton7.Name = "ToolStripButton7"
        '
        'ToolStripDropDownButton9
        '
        Me.ToolStripDropDownButton9.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.ToolStripDropDownButton9, "ToolStripDropDownButton9")
        Me.ToolStripDropDownButton9.Name = "ToolStripDropDownButton9"
        '
        'ToolStripLabel6
        '
        resources.ApplyResources(Me.ToolStripLabel6, "ToolStripLabel6")
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        '
        'TableLayoutPanel13
        '
        resources.ApplyResources(Me.TableLayoutPanel13, "TableLayoutPanel13")
        Me.TableLayoutPanel13.Controls.Add(Me.Label121, 1, 0)
        Me.TableLayoutPanel13.Name = "TableLayoutPanel13"
        '
        'Label121
        '
        resources.ApplyResources(Me.Label121, "Label121")
        Me.Label121.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label121.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label121.Name = "Label121"
        '
        'Label122
        '
        resources.ApplyResources(Me.Label122, "Label122")
        Me.Label122.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label122.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label122.Name = "Label122"
        '
        'DataGridView9
        '
        Me.DataGridView9.AllowUserToAddRows = False
        Me.DataGridView9.AllowUserToDeleteRows = False
        Me.DataGridView9.AllowUserToResizeColumns = False
        Me.DataGridView9.AllowUserToResizeRows = False
        Me.DataGridView9.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView9.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView9.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn10, Me.DataGridViewTextBoxColumn11})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView9.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.DataGridView9, "DataGridView9")
        Me.DataGridView9.MultiSelect = False
        Me.DataGridView9.Name = "DataGridView9"
        Me.DataGridView9.RowHeadersVisible = False
        Me.DataGridView9.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGridViewTextBoxColumn10
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn10, "DataGridViewTextBoxColumn10")
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn11
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn11, "DataGridViewTextBoxColumn11")
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel22
        '
        Me.Panel22.Controls.Add(Me.UnitsControl4)
        Me.Panel22.Controls.Add(Me.Label11)
        Me.Panel22.Controls.Add(Me.RadioButton36)
        Me.Panel22.Controls.Add(Me.RadioButton37)
        Me.Panel22.Controls.Add(Me.CheckBox8)
        resources.ApplyResources(Me.Panel22, "Panel22")
        Me.Panel22.Name = "Panel22"
        '
        'UnitsControl4
        '
        resources.ApplyResources(Me.UnitsControl4, "UnitsControl4")
        Me.UnitsControl4.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl4.Name = "UnitsControl4"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'RadioButton36
        '
        resources.ApplyResources(Me.RadioButton36, "RadioButton36")
        Me.RadioButton36.Name = "RadioButton36"
        Me.RadioButton36.TabStop = True
        Me.RadioButton36.UseVisualStyleBackColor = True
        '
        'RadioButton37
        '
        resources.ApplyResources(Me.RadioButton37, "RadioButton37")
        Me.RadioButton37.Name = "RadioButton37"
        Me.RadioButton37.TabStop = True
        Me.RadioButton37.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        resources.ApplyResources(Me.CheckBox8, "CheckBox8")
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'ToolStrip17
        '
        resources.ApplyResources(Me.ToolStrip17, "ToolStrip17")
        Me.ToolStrip17.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip17.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel20})
        Me.ToolStrip17.Name = "ToolStrip17"
        Me.ToolStrip17.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel20
        '
        resources.ApplyResources(Me.ToolStripLabel20, "ToolStripLabel20")
        Me.ToolStripLabel20.Name = "ToolStripLabel20"
        '
        'DataGridView10
        '
        Me.DataGridView10.AllowUserToAddRows = False
        Me.DataGridView10.AllowUserToDeleteRows = False
        Me.DataGridView10.AllowUserToResizeColumns = False
        Me.DataGridView10.AllowUserToResizeRows = False
        Me.DataGridView10.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView10.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView10.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn12, Me.DataGridViewTextBoxColumn13})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView10.DefaultCellStyle = DataGridViewCellStyle2
        resources.ApplyResources(Me.DataGridView10, "DataGridView10")
        Me.DataGridView10.MultiSelect = False
        Me.DataGridView10.Name = "DataGridView10"
        Me.DataGridView10.RowHeadersVisible = False
        Me.DataGridView10.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGridViewTextBoxColumn12
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn12, "DataGridViewTextBoxColumn12")
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn13
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn13, "DataGridViewTextBoxColumn13")
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel23
        '
        Me.Panel23.Controls.Add(Me.UnitsControl5)
        Me.Panel23.Controls.Add(Me.Label12)
        Me.Panel23.Controls.Add(Me.RadioButton38)
        Me.Panel23.Controls.Add(Me.RadioButton39)
        Me.Panel23.Controls.Add(Me.CheckBox9)
        resources.ApplyResources(Me.Panel23, "Panel23")
        Me.Panel23.Name = "Panel23"
        '
        'UnitsControl5
        '
        resources.ApplyResources(Me.UnitsControl5, "UnitsControl5")
        Me.UnitsControl5.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl5.Name = "UnitsControl5"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'RadioButton38
        '
        resources.ApplyResources(Me.RadioButton38, "RadioButton38")
        Me.RadioButton38.Name = "RadioButton38"
        Me.RadioButton38.TabStop = True
        Me.RadioButton38.UseVisualStyleBackColor = True
        '
        'RadioButton39
        '
        resources.ApplyResources(Me.RadioButton39, "RadioButton39")
        Me.RadioButton39.Name = "RadioButton39"
        Me.RadioButton39.TabStop = True
        Me.RadioButton39.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        resources.ApplyResources(Me.CheckBox9, "CheckBox9")
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'ToolStrip18
        '
        resources.ApplyResources(Me.ToolStrip18, "ToolStrip18")
        Me.ToolStrip18.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip18.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel21})
        Me.ToolStrip18.Name = "ToolStrip18"
        Me.ToolStrip18.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel21
        '
        resources.ApplyResources(Me.ToolStripLabel21, "ToolStripLabel21")
        Me.ToolStripLabel21.Name = "ToolStripLabel21"
        '
        'DataGridView12
        '
        Me.DataGridView12.AllowUserToAddRows = False
        Me.DataGridView12.AllowUserToDeleteRows = False
        Me.DataGridView12.AllowUserToResizeRows = False
        Me.DataGridView12.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView12.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView12.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn16, Me.DataGridViewTextBoxColumn17, Me.DataGridViewTextBoxColumn18})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView12.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.DataGridView12, "DataGridView12")
        Me.DataGridView12.Name = "DataGridView12"
        Me.DataGridView12.RowHeadersVisible = False
        Me.DataGridView12.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'DataGridViewTextBoxColumn16
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn16, "DataGridViewTextBoxColumn16")
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        '
        'DataGridViewTextBoxColumn17
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn17, "DataGridViewTextBoxColumn17")
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        '
        'DataGridViewTextBoxColumn18
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn18, "DataGridViewTextBoxColumn18")
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        '
        'ToolStrip19
        '
        Me.ToolStrip19.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip19.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel22, Me.ToolStripLabel23})
        Me.ToolStrip19.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        resources.ApplyResources(Me.ToolStrip19, "ToolStrip19")
        Me.ToolStrip19.Name = "ToolStrip19"
        Me.ToolStrip19.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        '
        'ToolStripLabel22
        '
        resources.ApplyResources(Me.ToolStripLabel22, "ToolStripLabel22")
        Me.ToolStripLabel22.Name = "ToolStripLabel22"
        '
        'ToolStripLabel23
        '
        Me.ToolStripLabel23.Name = "ToolStripLabel23"
        Me.ToolStripLabel23.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        resources.ApplyResources(Me.ToolStripLabel23, "ToolStripLabel23")
        '
        'Label82
        '
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        '
        'Label167
        '
        resources.ApplyResources(Me.Label167, "Label167")
        Me.Label167.Name = "Label167"
        '
        'UnitsControl8
        '
        resources.ApplyResources(Me.UnitsControl8, "UnitsControl8")
        Me.UnitsControl8.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl8.Name = "UnitsControl8"
        '
        'UnitsControl10
        '
        resources.ApplyResources(Me.UnitsControl10, "UnitsControl10")
        Me.UnitsControl10.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl10.Name = "UnitsControl10"
        '
        'UnitsControl18
        '
        resources.ApplyResources(Me.UnitsControl18, "UnitsControl18")
        Me.UnitsControl18.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl18.Name = "UnitsControl18"
        '
        'UnitsControl19
        '
        resources.ApplyResources(Me.UnitsControl19, "UnitsControl19")
        Me.UnitsControl19.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl19.Name = "UnitsControl19"
        '
        'UnitsControl20
        '
        resources.ApplyResources(Me.UnitsControl20, "UnitsControl20")
        Me.UnitsControl20.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl20.Name = "UnitsControl20"
        '
        'UnitsControl21
        '
        resources.ApplyResources(Me.UnitsControl21, "UnitsControl21")
        Me.UnitsControl21.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl21.Name = "UnitsControl21"
        '
        'UnitsControl42
        '
        resources.ApplyResources(Me.UnitsControl42, "UnitsControl42")
        Me.UnitsControl42.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl42.Name = "UnitsControl42"
        '
        'UnitsControl43
        '
        resources.ApplyResources(Me.UnitsControl43, "UnitsControl43")
        Me.UnitsControl43.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl43.Name = "UnitsControl43"
        '
        'UnitsControl45
        '
        resources.ApplyResources(Me.UnitsControl45, "UnitsControl45")
        Me.UnitsControl45.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl45.Name = "UnitsControl45"
        '
        'UnitsControl46
        '
        resources.ApplyResources(Me.UnitsControl46, "UnitsControl46")
        Me.UnitsControl46.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl46.Name = "UnitsControl46"
        '
        'UnitsControl47
        '
        resources.ApplyResources(Me.UnitsControl47, "UnitsControl47")
        Me.UnitsControl47.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl47.Name = "UnitsControl47"
        '
        'UnitsControl48
        '
        resources.ApplyResources(Me.UnitsControl48, "UnitsControl48")
        Me.UnitsControl48.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl48.Name = "UnitsControl48"
        '
        'CFormatInput20
        '
        resources.ApplyResources(Me.CFormatInput20, "CFormatInput20")
        Me.CFormatInput20.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput20.Name = "CFormatInput20"
        '
        'CFormatInput21
        '
        resources.ApplyResources(Me.CFormatInput21, "CFormatInput21")
        Me.CFormatInput21.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput21.Name = "CFormatInput21"
        '
        'frmDetailsOnCAMTemplates
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmDetailsOnCAMTemplates"
        Me.SplitContainer6.Panel1.ResumeLayout(False)
        Me.SplitContainer6.Panel2.ResumeLayout(False)
        Me.SplitContainer6.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl3.ResumeLayout(False)
        Me.TabPage23.ResumeLayout(False)
        Me.TabPage23.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.ToolStrip9.ResumeLayout(False)
        Me.ToolStrip9.PerformLayout()
        Me.TabPage24.ResumeLayout(False)
        Me.TabPage24.PerformLayout()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip10.ResumeLayout(False)
        Me.ToolStrip10.PerformLayout()
        Me.TabPage25.ResumeLayout(False)
        Me.TabPage25.PerformLayout()
        CType(Me.DataGridView6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip11.ResumeLayout(False)
        Me.ToolStrip11.PerformLayout()
        Me.TabPage26.ResumeLayout(False)
        Me.TabPage26.PerformLayout()
        CType(Me.DataGridView7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip2.ResumeLayout(False)
        Me.StatusStrip2.PerformLayout()
        Me.ToolStrip12.ResumeLayout(False)
        Me.ToolStrip12.PerformLayout()
        Me.ToolStrip13.ResumeLayout(False)
        Me.ToolStrip13.PerformLayout()
        Me.ToolStrip14.ResumeLayout(False)
        Me.ToolStrip14.PerformLayout()
        Me.TabPage27.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage22.ResumeLayout(False)
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox33.PerformLayout()
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox32.PerformLayout()
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.TableLayoutPanel14.ResumeLayout(False)
        Me.TableLayoutPanel14.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.ToolStrip15.ResumeLayout(False)
        Me.ToolStrip15.PerformLayout()
        Me.TableLayoutPanel13.ResumeLayout(False)
        Me.TableLayoutPanel13.PerformLayout()
        CType(Me.DataGridView9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        Me.ToolStrip17.ResumeLayout(False)
        Me.ToolStrip17.PerformLayout()
        CType(Me.DataGridView10, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel23.ResumeLayout(False)
        Me.Panel23.PerformLayout()
        Me.ToolStrip18.ResumeLayout(False)
        Me.ToolStrip18.PerformLayout()
        CType(Me.DataGridView12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip19.ResumeLayout(False)
        Me.ToolStrip19.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
