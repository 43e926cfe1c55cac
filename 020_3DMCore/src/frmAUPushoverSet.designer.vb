<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAUPushoverSet
    Inherits ThemeManagementUI.FormBase

    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton14 As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents lvFav As System.Windows.Forms.ListView
    Friend WithEvents lvUnfav As System.Windows.Forms.ListView
    Friend WithEvents lblMain As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton15 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Nome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Tipo As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents IniziaDa As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Direzione As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Gruppo As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Distribuzione As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Controllo As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Dettagli As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton16 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton19 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton20 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton17 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Coefficiente As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        InitializeComponent()
        ' Prepare appends the backup copies to this collection.
        AUStaticsbk = New AUStaticCollection
    End Sub

    ''' <summary>
    ''' Layout: menu and filter tool bar on top; the analyses grid above, the panel of the selected
    ''' analysis below (its settings, or for a generated analysis the combination it comes from).
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EliminaRisultatiAnalisiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FaseAControlloDiSpostamentoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InteraAnalisiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton6 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton19 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton20 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton14 = New System.Windows.Forms.ToolStripButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Tipo = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.IniziaDa = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Direzione = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Gruppo = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Distribuzione = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Controllo = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Dettagli = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton15 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.PointInput1 = New _3DMCore.PointInput()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Coefficiente = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblMain = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lvFav = New System.Windows.Forms.ListView()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lvUnfav = New System.Windows.Forms.ListView()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EliminaRisultatiAnalisiToolStripMenuItem, Me.EsciToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.EliminaRisultatiAnalisiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FaseAControlloDiSpostamentoToolStripMenuItem, Me.InteraAnalisiToolStripMenuItem})
        Me.EliminaRisultatiAnalisiToolStripMenuItem.Name = "EliminaRisultatiAnalisiToolStripMenuItem"
        Me.FaseAControlloDiSpostamentoToolStripMenuItem.Name = "FaseAControlloDiSpostamentoToolStripMenuItem"
        Me.InteraAnalisiToolStripMenuItem.Name = "InteraAnalisiToolStripMenuItem"
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        '
        'ToolStrip1: accept, close, and the filters of the analyses shown
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton9, Me.ToolStripButton3, Me.ToolStripLabel1, Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton8, Me.ToolStripButton7, Me.ToolStripButton5, Me.ToolStripButton12, Me.ToolStripButton6})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton6.Name = "ToolStripButton6"
        '
        'SplitContainer1: analyses grid (Panel1), selected analysis (Panel2)
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 640)
        Me.SplitContainer1.SplitterDistance = 300
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip3)
        '
        'ToolStrip4
        '
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton16, Me.ToolStripSeparator1, Me.ToolStripButton19, Me.ToolStripButton20, Me.ToolStripButton17, Me.ToolStripSeparator3, Me.ToolStripButton14})
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripButton19.Name = "ToolStripButton19"
        Me.ToolStripButton20.Name = "ToolStripButton20"
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripButton14.Name = "ToolStripButton14"
        Me.ToolStripButton14.Visible = False
        '
        'DataGridView1: one row per analysis, columns in the order of ColumnEnum
        '
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Nome, Me.Tipo, Me.IniziaDa, Me.Direzione, Me.Gruppo, Me.Distribuzione, Me.Controllo, Me.Dettagli})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.RowHeadersWidth = 24
        Me.DataGridView1.Name = "DataGridView1"
        Me.Nome.Name = "Nome"
        Me.Tipo.Name = "Tipo"
        Me.IniziaDa.Name = "IniziaDa"
        Me.Direzione.Name = "Direzione"
        Me.Gruppo.Name = "Gruppo"
        Me.Distribuzione.Name = "Distribuzione"
        Me.Controllo.Name = "Controllo"
        Me.Dettagli.Name = "Dettagli"
        Me.Dettagli.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        '
        'ToolStrip3: name and description of the selected analysis
        '
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton13, Me.ToolStripLabel2, Me.ToolStripLabel3, Me.ToolStripButton15})
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripButton15.Name = "ToolStripButton15"
        Me.ToolStripButton15.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        '
        'SplitContainer3: settings (Panel1), origin of a generated analysis (Panel2)
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer3.Size = New System.Drawing.Size(1000, 310)
        Me.SplitContainer3.SplitterDistance = 700
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.CheckBox1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        '
        'GroupBox4: control point and targets
        '
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.UnitsControl1)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.TextBox2)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.CheckBox3)
        Me.GroupBox4.Controls.Add(Me.PointInput1)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.CheckBox4)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(330, 290)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.UnitsControl1.Location = New System.Drawing.Point(160, 20)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(160, 24)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 54)
        Me.Label2.Name = "Label2"
        Me.TextBox2.Location = New System.Drawing.Point(160, 50)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(80, 20)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(246, 54)
        Me.Label6.Name = "Label6"
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 82)
        Me.Label7.Name = "Label7"
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(8, 104)
        Me.CheckBox3.Name = "CheckBox3"
        Me.PointInput1.Location = New System.Drawing.Point(8, 128)
        Me.PointInput1.Name = "PointInput1"
        Me.PointInput1.Size = New System.Drawing.Size(312, 60)
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(8, 192)
        Me.Label17.Name = "Label17"
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(8, 206)
        Me.Label18.Name = "Label18"
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 220)
        Me.Label19.Name = "Label19"
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 234)
        Me.Label20.Name = "Label20"
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(8, 248)
        Me.Label21.Name = "Label21"
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(8, 266)
        Me.CheckBox4.Name = "CheckBox4"
        '
        'CheckBox1 and GroupBox1: load distribution from the modal shape
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(346, 6)
        Me.CheckBox1.Name = "CheckBox1"
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(346, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(330, 96)
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 20)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(8, 44)
        Me.RadioButton2.Name = "RadioButton2"
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(26, 68)
        Me.CheckBox2.Name = "CheckBox2"
        '
        'GroupBox2: load combination
        '
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.SplitContainer2)
        Me.GroupBox2.Location = New System.Drawing.Point(346, 130)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(330, 280)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 22)
        Me.Label4.Name = "Label4"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(130, 18)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(190, 21)
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 50)
        Me.Label9.Name = "Label9"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(130, 46)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(190, 21)
        Me.Label11.Location = New System.Drawing.Point(8, 72)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(312, 30)
        '
        'SplitContainer2: default combination (Panel1), user combination (Panel2). Label3, TextBox3
        'and DataGridView2 start with no size: Prepare fits them to their panels.
        '
        Me.SplitContainer2.Location = New System.Drawing.Point(8, 106)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Size = New System.Drawing.Size(312, 166)
        Me.SplitContainer2.SplitterDistance = 80
        Me.SplitContainer2.Panel1.Controls.Add(Me.Label3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TextBox3)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LinkLabel1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.DataGridView2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.LinkLabel2)
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(0, 0)
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.TextBox3.Location = New System.Drawing.Point(0, 20)
        Me.TextBox3.Multiline = True
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(0, 0)
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Coefficiente, Me.Column2})
        Me.DataGridView2.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowHeadersWidth = 24
        Me.DataGridView2.Size = New System.Drawing.Size(0, 0)
        Me.Column1.Name = "Column1"
        Me.Coefficiente.Name = "Coefficiente"
        Me.Column2.Name = "Column2"
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LinkLabel2.Name = "LinkLabel2"
        '
        'SplitContainer4: message or link to the source analysis (Panel1), its combination (Panel2)
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer4.Size = New System.Drawing.Size(296, 310)
        Me.SplitContainer4.SplitterDistance = 60
        Me.SplitContainer4.Panel1.Controls.Add(Me.LinkLabel3)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label10)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lblMain)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label12)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lvFav)
        Me.SplitContainer4.Panel2.Controls.Add(Me.Label13)
        Me.SplitContainer4.Panel2.Controls.Add(Me.lvUnfav)
        Me.LinkLabel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(4, 4)
        Me.Label10.Name = "Label10"
        Me.lblMain.AutoSize = True
        Me.lblMain.Location = New System.Drawing.Point(4, 22)
        Me.lblMain.Name = "lblMain"
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(4, 44)
        Me.Label12.Name = "Label12"
        Me.lvFav.Location = New System.Drawing.Point(4, 62)
        Me.lvFav.Name = "lvFav"
        Me.lvFav.Size = New System.Drawing.Size(136, 170)
        Me.lvFav.View = System.Windows.Forms.View.List
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(150, 44)
        Me.Label13.Name = "Label13"
        Me.lvUnfav.Location = New System.Drawing.Point(150, 62)
        Me.lvUnfav.Name = "lvUnfav"
        Me.lvUnfav.Size = New System.Drawing.Size(136, 170)
        Me.lvUnfav.View = System.Windows.Forms.View.List
        '
        'frmAUPushoverSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmAUPushoverSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.Panel2.PerformLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
