<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWindSettings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWindSettings))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ucCd = New UnitsControl()
        Me.ucP = New UnitsControl()
        Me.ucCp = New UnitsControl()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ucZmin = New UnitsControl()
        Me.ucZ0 = New UnitsControl()
        Me.ucCt = New UnitsControl()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ucKr = New UnitsControl()
        Me.ucCe = New UnitsControl()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RichLabel2 = New RichLabel()
        Me.ucA0 = New UnitsControl()
        Me.ucKa = New UnitsControl()
        Me.ucQB = New UnitsControl()
        Me.ucRho = New UnitsControl()
        Me.ucVb = New UnitsControl()
        Me.ucVb0 = New UnitsControl()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Quota = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.UnitsControl3 = New UnitsControl()
        Me.RichLabel1 = New RichLabel()
        Me.UnitsControl2 = New UnitsControl()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.UnitsControl1 = New UnitsControl()
        Me.ucAS = New UnitsControl()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.ucZ = New UnitsControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout
        Me.GroupBox2.SuspendLayout
        Me.GroupBox3.SuspendLayout
        CType(Me.DataGridView1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.TabControl1.SuspendLayout
        Me.TabPage1.SuspendLayout
        Me.Panel2.SuspendLayout
        Me.GroupBox4.SuspendLayout
        Me.TabPage2.SuspendLayout
        Me.Panel1.SuspendLayout
        Me.TabPage3.SuspendLayout
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SplitContainer1.Panel1.SuspendLayout
        Me.SplitContainer1.Panel2.SuspendLayout
        Me.SplitContainer1.SuspendLayout
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.ToolStrip1.SuspendLayout
        Me.SuspendLayout
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Location = New System.Drawing.Point(24, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(14, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "p"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ucCd)
        Me.GroupBox1.Controls.Add(Me.ucP)
        Me.GroupBox1.Controls.Add(Me.ucCp)
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(15, 66)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(826, 79)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Pressione del vento"
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Location = New System.Drawing.Point(565, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 15)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Cd"
        '
        'Label2
        '
        Me.Label2.AutoSize = true
        Me.Label2.Location = New System.Drawing.Point(334, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(22, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Cp"
        '
        'ucCd
        '
        Me.ucCd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCd.BackColor = System.Drawing.Color.Transparent
        Me.ucCd.Location = New System.Drawing.Point(632, 28)
        Me.ucCd.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCd.Name = "ucCd"
        Me.ucCd.Size = New System.Drawing.Size(162, 29)
        Me.ucCd.TabIndex = 1
        '
        'ucP
        '
        Me.ucP.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucP.BackColor = System.Drawing.Color.Transparent
        Me.ucP.Location = New System.Drawing.Point(90, 34)
        Me.ucP.Margin = New System.Windows.Forms.Padding(0)
        Me.ucP.Name = "ucP"
        Me.ucP.Size = New System.Drawing.Size(207, 29)
        Me.ucP.TabIndex = 1
        '
        'ucCp
        '
        Me.ucCp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCp.BackColor = System.Drawing.Color.Transparent
        Me.ucCp.Location = New System.Drawing.Point(368, 28)
        Me.ucCp.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCp.Name = "ucCp"
        Me.ucCp.Size = New System.Drawing.Size(162, 29)
        Me.ucCp.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ucZmin)
        Me.GroupBox2.Controls.Add(Me.ucZ0)
        Me.GroupBox2.Controls.Add(Me.ucCt)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.ucKr)
        Me.GroupBox2.Controls.Add(Me.ucCe)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(15, 153)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(313, 246)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "Calcolo di Ce"
        '
        'ucZmin
        '
        Me.ucZmin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucZmin.BackColor = System.Drawing.SystemColors.Control
        Me.ucZmin.Location = New System.Drawing.Point(69, 157)
        Me.ucZmin.Margin = New System.Windows.Forms.Padding(0)
        Me.ucZmin.Name = "ucZmin"
        Me.ucZmin.Size = New System.Drawing.Size(174, 29)
        Me.ucZmin.TabIndex = 1
        '
        'ucZ0
        '
        Me.ucZ0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucZ0.BackColor = System.Drawing.SystemColors.Control
        Me.ucZ0.Location = New System.Drawing.Point(69, 112)
        Me.ucZ0.Margin = New System.Windows.Forms.Padding(0)
        Me.ucZ0.Name = "ucZ0"
        Me.ucZ0.Size = New System.Drawing.Size(174, 29)
        Me.ucZ0.TabIndex = 1
        '
        'ucCt
        '
        Me.ucCt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCt.BackColor = System.Drawing.SystemColors.Control
        Me.ucCt.Location = New System.Drawing.Point(70, 67)
        Me.ucCt.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCt.Name = "ucCt"
        Me.ucCt.Size = New System.Drawing.Size(174, 29)
        Me.ucCt.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = true
        Me.Label14.Location = New System.Drawing.Point(31, 209)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(21, 15)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Ce"
        '
        'ucKr
        '
        Me.ucKr.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucKr.BackColor = System.Drawing.SystemColors.Control
        Me.ucKr.Location = New System.Drawing.Point(70, 22)
        Me.ucKr.Margin = New System.Windows.Forms.Padding(0)
        Me.ucKr.Name = "ucKr"
        Me.ucKr.Size = New System.Drawing.Size(174, 29)
        Me.ucKr.TabIndex = 1
        '
        'ucCe
        '
        Me.ucCe.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucCe.BackColor = System.Drawing.SystemColors.Control
        Me.ucCe.Location = New System.Drawing.Point(69, 202)
        Me.ucCe.Margin = New System.Windows.Forms.Padding(0)
        Me.ucCe.Name = "ucCe"
        Me.ucCe.Size = New System.Drawing.Size(174, 29)
        Me.ucCe.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Location = New System.Drawing.Point(30, 164)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 15)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "zmin"
        '
        'Label4
        '
        Me.Label4.AutoSize = true
        Me.Label4.Location = New System.Drawing.Point(32, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(18, 15)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "z0"
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Location = New System.Drawing.Point(30, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(19, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Ct"
        '
        'Label6
        '
        Me.Label6.AutoSize = true
        Me.Label6.Location = New System.Drawing.Point(30, 29)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(18, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Kr"
        '
        'Label8
        '
        Me.Label8.AutoSize = true
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(64,Byte),Integer))
        Me.Label8.Location = New System.Drawing.Point(27, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(132, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Mostra valori alla quota:"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RichLabel2)
        Me.GroupBox3.Controls.Add(Me.ucA0)
        Me.GroupBox3.Controls.Add(Me.ucKa)
        Me.GroupBox3.Controls.Add(Me.ucQB)
        Me.GroupBox3.Controls.Add(Me.ucRho)
        Me.GroupBox3.Controls.Add(Me.ucVb)
        Me.GroupBox3.Controls.Add(Me.ucVb0)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(334, 230)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(507, 169)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "Calcolo di qb"
        '
        'RichLabel2
        '
        Me.RichLabel2.AutoSize = true
        Me.RichLabel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(74,Byte),Integer), CType(CType(74,Byte),Integer), CType(CType(74,Byte),Integer))
        Me.RichLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.RichLabel2.Location = New System.Drawing.Point(272, 64)
        Me.RichLabel2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.RichLabel2.Name = "RichLabel2"
        Me.RichLabel2.RichText = "@r§"
        Me.RichLabel2.Size = New System.Drawing.Size(36, 38)
        Me.RichLabel2.TabIndex = 8
        '
        'ucA0
        '
        Me.ucA0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucA0.BackColor = System.Drawing.SystemColors.Control
        Me.ucA0.Location = New System.Drawing.Point(50, 120)
        Me.ucA0.Margin = New System.Windows.Forms.Padding(0)
        Me.ucA0.Name = "ucA0"
        Me.ucA0.Size = New System.Drawing.Size(174, 29)
        Me.ucA0.TabIndex = 1
        '
        'ucKa
        '
        Me.ucKa.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucKa.BackColor = System.Drawing.SystemColors.Control
        Me.ucKa.Location = New System.Drawing.Point(51, 71)
        Me.ucKa.Margin = New System.Windows.Forms.Padding(0)
        Me.ucKa.Name = "ucKa"
        Me.ucKa.Size = New System.Drawing.Size(174, 29)
        Me.ucKa.TabIndex = 1
        '
        'ucQB
        '
        Me.ucQB.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucQB.BackColor = System.Drawing.SystemColors.Control
        Me.ucQB.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ucQB.Location = New System.Drawing.Point(313, 120)
        Me.ucQB.Margin = New System.Windows.Forms.Padding(0)
        Me.ucQB.Name = "ucQB"
        Me.ucQB.Size = New System.Drawing.Size(174, 29)
        Me.ucQB.TabIndex = 1
        '
        'ucRho
        '
        Me.ucRho.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucRho.BackColor = System.Drawing.SystemColors.Control
        Me.ucRho.Location = New System.Drawing.Point(313, 71)
        Me.ucRho.Margin = New System.Windows.Forms.Padding(0)
        Me.ucRho.Name = "ucRho"
        Me.ucRho.Size = New System.Drawing.Size(174, 29)
        Me.ucRho.TabIndex = 1
        '
        'ucVb
        '
        Me.ucVb.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVb.BackColor = System.Drawing.SystemColors.Control
        Me.ucVb.Location = New System.Drawing.Point(313, 22)
        Me.ucVb.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVb.Name = "ucVb"
        Me.ucVb.Size = New System.Drawing.Size(174, 29)
        Me.ucVb.TabIndex = 1
        '
        'ucVb0
        '
        Me.ucVb0.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucVb0.BackColor = System.Drawing.SystemColors.Control
        Me.ucVb0.Location = New System.Drawing.Point(51, 22)
        Me.ucVb0.Margin = New System.Windows.Forms.Padding(0)
        Me.ucVb0.Name = "ucVb0"
        Me.ucVb0.Size = New System.Drawing.Size(174, 29)
        Me.ucVb0.TabIndex = 1
        '
        'Label16
        '
        Me.Label16.AutoSize = true
        Me.Label16.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label16.Location = New System.Drawing.Point(269, 126)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(21, 15)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "qb"
        '
        'Label10
        '
        Me.Label10.AutoSize = true
        Me.Label10.Location = New System.Drawing.Point(26, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 15)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "a0"
        '
        'Label13
        '
        Me.Label13.AutoSize = true
        Me.Label13.Location = New System.Drawing.Point(269, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 15)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Vb(Tr)"
        '
        'Label11
        '
        Me.Label11.AutoSize = true
        Me.Label11.Location = New System.Drawing.Point(28, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(20, 15)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Ka"
        '
        'Label12
        '
        Me.Label12.AutoSize = true
        Me.Label12.Location = New System.Drawing.Point(26, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 15)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Vb0"
        '
        'Label9
        '
        Me.Label9.AutoSize = true
        Me.Label9.Location = New System.Drawing.Point(24, 224)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 15)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Altitudine"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = false
        Me.DataGridView1.AllowUserToDeleteRows = false
        Me.DataGridView1.AllowUserToOrderColumns = true
        Me.DataGridView1.AllowUserToResizeRows = false
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Quota, Me.Column1})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = true
        Me.DataGridView1.Size = New System.Drawing.Size(62, 65)
        Me.DataGridView1.TabIndex = 4
        '
        'Quota
        '
        Me.Quota.HeaderText = "Quota"
        Me.Quota.Name = "Quota"
        Me.Quota.ReadOnly = true
        '
        'Column1
        '
        Me.Column1.HeaderText = "Pressione"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = true
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(100, 30)
        Me.TabControl1.Location = New System.Drawing.Point(0, 30)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(890, 500)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(882, 462)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Dati"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.Location = New System.Drawing.Point(-4, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(957, 58)
        Me.Panel2.TabIndex = 11
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = true
        Me.CheckBox1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox1.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.CheckBox1.Location = New System.Drawing.Point(27, 20)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(163, 19)
        Me.CheckBox1.TabIndex = 9
        Me.CheckBox1.Text = "Considera carico da vento"
        Me.CheckBox1.UseVisualStyleBackColor = false
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.UnitsControl3)
        Me.GroupBox4.Controls.Add(Me.RichLabel1)
        Me.GroupBox4.Controls.Add(Me.UnitsControl2)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.ComboBox3)
        Me.GroupBox4.Controls.Add(Me.ComboBox1)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.UnitsControl1)
        Me.GroupBox4.Controls.Add(Me.ucAS)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Font = New System.Drawing.Font("Segoe UI", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(9, 68)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(856, 368)
        Me.GroupBox4.TabIndex = 10
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "Dati del sito di costruzione"
        '
        'UnitsControl3
        '
        Me.UnitsControl3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl3.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl3.Location = New System.Drawing.Point(171, 301)
        Me.UnitsControl3.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl3.Name = "UnitsControl3"
        Me.UnitsControl3.Size = New System.Drawing.Size(240, 38)
        Me.UnitsControl3.TabIndex = 8
        '
        'RichLabel1
        '
        Me.RichLabel1.AutoSize = true
        Me.RichLabel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(74,Byte),Integer), CType(CType(74,Byte),Integer), CType(CType(74,Byte),Integer))
        Me.RichLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.RichLabel1.Location = New System.Drawing.Point(28, 301)
        Me.RichLabel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RichLabel1.Name = "RichLabel1"
        Me.RichLabel1.RichText = "@aç_r§"
        Me.RichLabel1.Size = New System.Drawing.Size(45, 33)
        Me.RichLabel1.TabIndex = 7
        '
        'UnitsControl2
        '
        Me.UnitsControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl2.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl2.Location = New System.Drawing.Point(171, 260)
        Me.UnitsControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl2.Name = "UnitsControl2"
        Me.UnitsControl2.Size = New System.Drawing.Size(240, 38)
        Me.UnitsControl2.TabIndex = 4
        '
        'Label22
        '
        Me.Label22.AutoSize = true
        Me.Label22.Location = New System.Drawing.Point(24, 269)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(16, 15)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "Tr"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = true
        Me.ComboBox3.Items.AddRange(New Object() {"A) Aree urbane in cui almeno il  15% della superficie sia coperto da edifici la cui altezza media superi i 15 m", "B) Aree urbane (non di classe A), suburbane, industriali e boschive", "C) Aree con ostacoli diffusi (alberi, case, muri, recinzioni, ecc.); aree con rugosità non riconducibile alle classi A, B, D", "D) Aree prive di ostacoli (aperta campagna, aeroporti, aree agricole, pascoli, zone paludose o sabbiose, superfici innevate o ghiacciate, mare, l"& _ 
        "aghi, ecc.)"})
        Me.ComboBox3.Location = New System.Drawing.Point(16, 125)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(813, 23)
        Me.ComboBox3.TabIndex = 2
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = true
        Me.ComboBox1.Items.AddRange(New Object() {"1) Valle d'Aosta, Piemonte, Lombardia, Trentino Alto Adige, Veneto, Friuli Venezia Giulia (eccetto la provincia di Trieste)", "2) Emilia Romagna", "3) Toscana, Marche, Umbria, Lazio, Abruzzo, Molise, Puglia, Campania, Basilicata, Calabria (eccetto la provincia di Reggio Calabria)", "4) Sicilia e provincia di Reggio Calabria", "5) Sardegna (zona a oriente della retta congiungente Capo Teulada con l'Isola di Maddalena)", "6) Sargegna (z"& _ 
        "ona a occidente della retta congiungente Capo Teulada con l'Isola di Maddalena)", "7) Liguria", "8) Provincia di Trieste", "9) Isole (eccetto Sicilia e Sardegna) e mare aperto"})
        Me.ComboBox1.Location = New System.Drawing.Point(16, 65)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(813, 23)
        Me.ComboBox1.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.AutoSize = true
        Me.Label19.Location = New System.Drawing.Point(24, 103)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(99, 15)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Classe di rugosità"
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl1.Location = New System.Drawing.Point(171, 179)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(240, 38)
        Me.UnitsControl1.TabIndex = 1
        '
        'ucAS
        '
        Me.ucAS.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucAS.BackColor = System.Drawing.Color.Transparent
        Me.ucAS.Location = New System.Drawing.Point(171, 219)
        Me.ucAS.Margin = New System.Windows.Forms.Padding(0)
        Me.ucAS.Name = "ucAS"
        Me.ucAS.Size = New System.Drawing.Size(240, 38)
        Me.ucAS.TabIndex = 1
        '
        'Label18
        '
        Me.Label18.AutoSize = true
        Me.Label18.Font = New System.Drawing.Font("Segoe UI", 10!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label18.Location = New System.Drawing.Point(521, 220)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(157, 19)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Categoria di esposizione"
        '
        'Label21
        '
        Me.Label21.AutoSize = true
        Me.Label21.Font = New System.Drawing.Font("Segoe UI", 30!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.Label21.Location = New System.Drawing.Point(694, 201)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(62, 54)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "III"
        '
        'Label20
        '
        Me.Label20.AutoSize = true
        Me.Label20.Location = New System.Drawing.Point(24, 186)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(110, 15)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Distanza dalla costa"
        '
        'Label17
        '
        Me.Label17.AutoSize = true
        Me.Label17.Location = New System.Drawing.Point(24, 43)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(34, 15)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Zona"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.TextBox1)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(192, 71)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Dettagli"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.TextBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.TextBox1.Location = New System.Drawing.Point(334, 162)
        Me.TextBox1.Multiline = true
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = true
        Me.TextBox1.Size = New System.Drawing.Size(506, 61)
        Me.TextBox1.TabIndex = 6
        Me.TextBox1.Text = "Nota: il valore di Cp verrà impostato al momento dell'applicazione del carico, in"& _ 
    " funzione dell'effettiva esposizione della parete."
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.ucZ)
        Me.Panel1.Location = New System.Drawing.Point(-12, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(909, 57)
        Me.Panel1.TabIndex = 5
        '
        'Label23
        '
        Me.Label23.AutoSize = true
        Me.Label23.Font = New System.Drawing.Font("Segoe UI", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192,Byte),Integer), CType(CType(64,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.Label23.Location = New System.Drawing.Point(459, 21)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(293, 13)
        Me.Label23.TabIndex = 4
        Me.Label23.Text = "(Questo parametro influenza solo l'anteprima dei valori)"
        '
        'ucZ
        '
        Me.ucZ.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ucZ.BackColor = System.Drawing.Color.Transparent
        Me.ucZ.Location = New System.Drawing.Point(212, 10)
        Me.ucZ.Margin = New System.Windows.Forms.Padding(0)
        Me.ucZ.Name = "ucZ"
        Me.ucZ.Size = New System.Drawing.Size(202, 38)
        Me.ucZ.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.SplitContainer1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(192, 71)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Pressione del vento"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.PictureBox1)
        Me.SplitContainer1.Size = New System.Drawing.Size(186, 65)
        Me.SplitContainer1.SplitterDistance = 62
        Me.SplitContainer1.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(120, 65)
        Me.PictureBox1.TabIndex = 5
        Me.PictureBox1.TabStop = false
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(890, 30)
        Me.ToolStrip1.TabIndex = 6
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"),System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton1.Text = "Chiudi"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Quota"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Pressione"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'frmWindSettings
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(890, 530)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmWindSettings"
        Me.ShowInTaskbar = false
        Me.Text = "Carico da vento"
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        CType(Me.DataGridView1,System.ComponentModel.ISupportInitialize).EndInit
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.TabPage2.ResumeLayout(false)
        Me.TabPage2.PerformLayout
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        Me.TabPage3.ResumeLayout(false)
        Me.SplitContainer1.Panel1.ResumeLayout(false)
        Me.SplitContainer1.Panel2.ResumeLayout(false)
        CType(Me.SplitContainer1,System.ComponentModel.ISupportInitialize).EndInit
        Me.SplitContainer1.ResumeLayout(false)
        CType(Me.PictureBox1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ucCd As UnitsControl
    Friend WithEvents ucCp As UnitsControl
    Friend WithEvents ucCe As UnitsControl
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ucZmin As UnitsControl
    Friend WithEvents ucZ0 As UnitsControl
    Friend WithEvents ucCt As UnitsControl
    Friend WithEvents ucKr As UnitsControl
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ucZ As UnitsControl
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ucAS As UnitsControl
    Friend WithEvents ucA0 As UnitsControl
    Friend WithEvents ucKa As UnitsControl
    Friend WithEvents ucVb0 As UnitsControl
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ucVb As UnitsControl
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents ucQB As UnitsControl
    Friend WithEvents ucRho As UnitsControl
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents ucP As UnitsControl
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Quota As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents UnitsControl1 As UnitsControl
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents UnitsControl2 As UnitsControl
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents RichLabel1 As RichLabel
    Friend WithEvents UnitsControl3 As UnitsControl
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents RichLabel2 As RichLabel
End Class
