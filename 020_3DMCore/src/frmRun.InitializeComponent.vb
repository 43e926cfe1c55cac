<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRun
    Inherits ThemeManagementUI.FormBase

    ' Layout: three toolbars on top; SplitContainer1.Panel1 holds SplitContainer4 (Panel1 the
    ' simple selection view with the Run picture, Panel2 the detailed grid of analyses);
    ' SplitContainer1.Panel2 holds the after-run summary (ListBox1 of analyses and the report,
    ' info and suggestion panels).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.AnalisiDinamicheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalisiPushoverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AnalisiStaticheToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.CalcoloDiModiEFrequenzeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxSolverExclusiveMode = New System.Windows.Forms.CheckBox()
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New BaseLyr.ProgressColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Direzione = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Distribuzione = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Note = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ProgressColumn1 = New BaseLyr.ProgressColumn()
        Me.ProgressColumn2 = New BaseLyr.ProgressColumn()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.Spostamento = New BaseLyr.ProgressColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton16 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton17 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.TutteMassaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TuttePseudotriangolareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TutteXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TutteYToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XMassaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.XPseudotriangolasToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YMassaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YPseudotriangolareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cbQuickRunSet = New System.Windows.Forms.ToolStripComboBox()
        Me.dataFile_tsl = New System.Windows.Forms.ToolStripLabel()
        Me.solveriterFile_tsb = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Text = "ToolStripButton10"
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Text = "ToolStripButton2"
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Text = "ToolStripButton13"
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.solveriterFile_tsb.Name = "solveriterFile_tsb"
        Me.solveriterFile_tsb.Text = "solveriterFile_tsb"
        Me.solveriterFile_tsb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Text = "ToolStripButton11"
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton16.Name = "ToolStripButton16"
        Me.ToolStripButton16.Text = "ToolStripButton16"
        Me.ToolStripButton16.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton17.Name = "ToolStripButton17"
        Me.ToolStripButton17.Text = "ToolStripButton17"
        Me.ToolStripButton17.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Text = "ToolStripButton12"
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton10, Me.ToolStripButton2, Me.ToolStripButton13, Me.ToolStripSeparator6, Me.solveriterFile_tsb, Me.dataFile_tsl, Me.ToolStripButton12})
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.cbQuickRunSet, Me.ToolStripSeparator1})
        Me.cbQuickRunSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbQuickRunSet.Size = New System.Drawing.Size(260, 23)
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AnalisiPushoverToolStripMenuItem, Me.AnalisiStaticheToolStripMenuItem, Me.AnalisiDinamicheToolStripMenuItem, Me.CalcoloDiModiEFrequenzeToolStripMenuItem, Me.ToolStripSeparator4, Me.XMassaToolStripMenuItem, Me.XPseudotriangolasToolStripMenuItem, Me.ToolStripSeparator8, Me.YMassaToolStripMenuItem, Me.YPseudotriangolareToolStripMenuItem, Me.ToolStripSeparator9, Me.TutteXToolStripMenuItem, Me.TutteYToolStripMenuItem, Me.ToolStripSeparator5, Me.TutteMassaToolStripMenuItem, Me.TuttePseudotriangolareToolStripMenuItem})
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton11, Me.ToolStripSeparator3, Me.ToolStripButton16, Me.ToolStripButton17, Me.ToolStripDropDownButton1, Me.ToolStripSeparator2, Me.ToolStripLabel2})
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip4)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip3)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label21)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListBox1)
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ListBox1.Width = 300
        Me.ListBox1.Name = "ListBox1"
        Me.Label21.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label21.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.Height = 28
        Me.Label21.Name = "Label21"
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer2.Name = "SplitContainer2"
        Dim ReportTable As New System.Windows.Forms.TableLayoutPanel()
        ReportTable.Dock = System.Windows.Forms.DockStyle.Fill
        ReportTable.ColumnCount = 2
        ReportTable.AutoScroll = True
        Me.Label6.AutoSize = True
        ReportTable.Controls.Add(Me.Label6, 0, 0)
        Me.Label9.AutoSize = True
        ReportTable.Controls.Add(Me.Label9, 1, 0)
        Me.Label17.AutoSize = True
        ReportTable.Controls.Add(Me.Label17, 0, 1)
        Me.Label16.AutoSize = True
        ReportTable.Controls.Add(Me.Label16, 1, 1)
        Me.Label7.AutoSize = True
        ReportTable.Controls.Add(Me.Label7, 0, 2)
        Me.Label10.AutoSize = True
        ReportTable.Controls.Add(Me.Label10, 1, 2)
        Me.Label8.AutoSize = True
        ReportTable.Controls.Add(Me.Label8, 0, 3)
        Me.Label11.AutoSize = True
        ReportTable.Controls.Add(Me.Label11, 1, 3)
        Me.Label13.AutoSize = True
        ReportTable.Controls.Add(Me.Label13, 0, 4)
        Me.Label12.AutoSize = True
        ReportTable.Controls.Add(Me.Label12, 1, 4)
        Me.Label26.AutoSize = True
        ReportTable.Controls.Add(Me.Label26, 0, 5)
        Me.Label27.AutoSize = True
        ReportTable.Controls.Add(Me.Label27, 1, 5)
        Me.Label14.AutoSize = True
        ReportTable.Controls.Add(Me.Label14, 0, 6)
        Me.SplitContainer2.Panel1.Controls.Add(ReportTable)
        Me.GroupBox7.Controls.Add(Me.Label19)
        Me.GroupBox8.Controls.Add(Me.Label20)
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Height = 90
        Me.GroupBox7.Name = "GroupBox7"
        Me.Label20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Height = 90
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Controls.Add(Me.SplitContainer3)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox6)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox8)
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox7)
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Panel1.Controls.Add(Me.Label15)
        Dim SuggestionFlow As New System.Windows.Forms.FlowLayoutPanel()
        SuggestionFlow.Dock = System.Windows.Forms.DockStyle.Fill
        SuggestionFlow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        SuggestionFlow.WrapContents = False
        Me.Label18.AutoSize = True
        SuggestionFlow.Controls.Add(Me.Label18)
        Me.LinkLabel1.AutoSize = True
        SuggestionFlow.Controls.Add(Me.LinkLabel1)
        Me.LinkLabel2.AutoSize = True
        SuggestionFlow.Controls.Add(Me.LinkLabel2)
        Me.Label5.AutoSize = True
        SuggestionFlow.Controls.Add(Me.Label5)
        Me.SplitContainer3.Panel2.Controls.Add(SuggestionFlow)
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Panel1.Controls.Add(Me.Panel3)
        Me.SplitContainer4.Panel2.Controls.Add(Me.DataGridView1)
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column3, Me.Column1, Me.Direzione, Me.Distribuzione, Me.Column2, Me.Spostamento, Me.Note})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Name = "DataGridView1"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Direzione.Name = "Direzione"
        Me.Direzione.ReadOnly = True
        Me.Distribuzione.Name = "Distribuzione"
        Me.Distribuzione.ReadOnly = True
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Spostamento.Name = "Spostamento"
        Me.Spostamento.ReadOnly = True
        Me.Column3.Name = "Column3"
        Me.Note.Name = "Note"
        Me.ProgressColumn1.Name = "ProgressColumn1"
        Me.ProgressColumn2.Name = "ProgressColumn2"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.AutoScroll = True
        Me.Panel3.Name = "Panel3"
        Dim OptionsFlow As New System.Windows.Forms.FlowLayoutPanel()
        OptionsFlow.Dock = System.Windows.Forms.DockStyle.Fill
        OptionsFlow.AutoScroll = True
        Me.Panel3.Controls.Add(OptionsFlow)
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(230, 144)
        Dim GroupBox1Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox1Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox1Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox1Flow.WrapContents = False
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.AutoSize = True
        GroupBox1Flow.Controls.Add(Me.RadioButton1)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.AutoSize = True
        GroupBox1Flow.Controls.Add(Me.RadioButton2)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.AutoSize = True
        GroupBox1Flow.Controls.Add(Me.RadioButton3)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.AutoSize = True
        GroupBox1Flow.Controls.Add(Me.RadioButton4)
        Me.GroupBox1.Controls.Add(GroupBox1Flow)
        OptionsFlow.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(230, 118)
        Dim GroupBox2Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox2Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox2Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox2Flow.WrapContents = False
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.AutoSize = True
        GroupBox2Flow.Controls.Add(Me.RadioButton5)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.AutoSize = True
        GroupBox2Flow.Controls.Add(Me.RadioButton6)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.AutoSize = True
        GroupBox2Flow.Controls.Add(Me.RadioButton7)
        Me.GroupBox2.Controls.Add(GroupBox2Flow)
        OptionsFlow.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(230, 118)
        Dim GroupBox3Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox3Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox3Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox3Flow.WrapContents = False
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.AutoSize = True
        GroupBox3Flow.Controls.Add(Me.RadioButton8)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.AutoSize = True
        GroupBox3Flow.Controls.Add(Me.RadioButton9)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.AutoSize = True
        GroupBox3Flow.Controls.Add(Me.RadioButton10)
        Me.GroupBox3.Controls.Add(GroupBox3Flow)
        OptionsFlow.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(230, 118)
        Dim GroupBox4Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox4Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox4Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox4Flow.WrapContents = False
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.AutoSize = True
        GroupBox4Flow.Controls.Add(Me.CheckBox6)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.AutoSize = True
        GroupBox4Flow.Controls.Add(Me.CheckBox4)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.AutoSize = True
        GroupBox4Flow.Controls.Add(Me.CheckBox5)
        Me.GroupBox4.Controls.Add(GroupBox4Flow)
        OptionsFlow.Controls.Add(Me.GroupBox4)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(230, 144)
        Dim GroupBox12Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox12Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox12Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox12Flow.WrapContents = False
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.AutoSize = True
        GroupBox12Flow.Controls.Add(Me.CheckBox17)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.AutoSize = True
        GroupBox12Flow.Controls.Add(Me.CheckBox15)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.AutoSize = True
        GroupBox12Flow.Controls.Add(Me.CheckBox16)
        Me.Label25.Name = "Label25"
        Me.Label25.AutoSize = True
        GroupBox12Flow.Controls.Add(Me.Label25)
        Me.GroupBox12.Controls.Add(GroupBox12Flow)
        OptionsFlow.Controls.Add(Me.GroupBox12)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(230, 118)
        Dim GroupBox9Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox9Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox9Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox9Flow.WrapContents = False
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.AutoSize = True
        GroupBox9Flow.Controls.Add(Me.CheckBox10)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.AutoSize = True
        GroupBox9Flow.Controls.Add(Me.CheckBox12)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.AutoSize = True
        GroupBox9Flow.Controls.Add(Me.CheckBox11)
        Me.GroupBox9.Controls.Add(GroupBox9Flow)
        OptionsFlow.Controls.Add(Me.GroupBox9)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(230, 92)
        Dim GroupBox10Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox10Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox10Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox10Flow.WrapContents = False
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.AutoSize = True
        GroupBox10Flow.Controls.Add(Me.CheckBox9)
        Me.Label24.Name = "Label24"
        Me.Label24.AutoSize = True
        GroupBox10Flow.Controls.Add(Me.Label24)
        Me.GroupBox10.Controls.Add(GroupBox10Flow)
        OptionsFlow.Controls.Add(Me.GroupBox10)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(230, 66)
        Dim GroupBox11Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox11Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox11Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox11Flow.WrapContents = False
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.AutoSize = True
        GroupBox11Flow.Controls.Add(Me.CheckBox13)
        Me.GroupBox11.Controls.Add(GroupBox11Flow)
        OptionsFlow.Controls.Add(Me.GroupBox11)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(230, 152)
        Dim GroupBox5Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox5Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox5Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox5Flow.WrapContents = False
        Me.Label4.Name = "Label4"
        Me.Label4.AutoSize = True
        GroupBox5Flow.Controls.Add(Me.Label4)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(210, 80)
        GroupBox5Flow.Controls.Add(Me.CheckedListBox1)
        Me.GroupBox5.Controls.Add(GroupBox5Flow)
        OptionsFlow.Controls.Add(Me.GroupBox5)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(230, 196)
        Dim GroupBox13Flow As New System.Windows.Forms.FlowLayoutPanel()
        GroupBox13Flow.Dock = System.Windows.Forms.DockStyle.Fill
        GroupBox13Flow.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        GroupBox13Flow.WrapContents = False
        Me.CheckBoxSolverExclusiveMode.Name = "CheckBoxSolverExclusiveMode"
        Me.CheckBoxSolverExclusiveMode.AutoSize = True
        GroupBox13Flow.Controls.Add(Me.CheckBoxSolverExclusiveMode)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.AutoSize = True
        GroupBox13Flow.Controls.Add(Me.CheckBox3)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.AutoSize = True
        GroupBox13Flow.Controls.Add(Me.CheckBox7)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.AutoSize = True
        GroupBox13Flow.Controls.Add(Me.CheckBox8)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.AutoSize = True
        GroupBox13Flow.Controls.Add(Me.CheckBox2)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.AutoSize = True
        GroupBox13Flow.Controls.Add(Me.CheckBox1)
        Me.GroupBox13.Controls.Add(GroupBox13Flow)
        OptionsFlow.Controls.Add(Me.GroupBox13)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Width = 260
        Me.Panel4.Name = "Panel4"
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Height = 40
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Height = 110
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button2.Name = "Button2"
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button1.Name = "Button1"
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Name = "Panel1"
        Me.Panel4.Controls.Add(Me.Panel1)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.SaveFileDialog1.Filter = "CSV (*.csv)|*.csv|*.*|*.*"
        Me.OpenFileDialog1.Filter = "CSV (*.csv)|*.csv|*.*|*.*"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(1100, 700)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Name = "frmRun"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
