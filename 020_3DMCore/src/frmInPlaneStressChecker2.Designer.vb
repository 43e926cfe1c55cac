<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInPlaneStressChecker2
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInPlaneStressChecker2))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.checkBoxPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.TabControl1 = New ThemeManagementUI.CustomTabControl(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DataGridViewLst = New System.Windows.Forms.DataGridView()
        Me.dgLstCol1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgLstCol2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgLstCol3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgLstCol4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgLstCol5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgLstCol6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgLstCol7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgLstCol8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStripShowDetails = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonShowSelected = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonShowNotSatisfied = New System.Windows.Forms.ToolStripButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridViewShr = New System.Windows.Forms.DataGridView()
        Me.dgShrCol1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgShrCol10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton2ShowSelected = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2ShowNotSatisfied = New System.Windows.Forms.ToolStripButton()
        Me.lblVP = New System.Windows.Forms.Label()
        Me.lblVT = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ChkBoxAll = New System.Windows.Forms.CheckBox()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.btnCheck = New System.Windows.Forms.ToolStripButton()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpzioni = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnAggiungi = New System.Windows.Forms.ToolStripButton()
        Me.btnElimina = New System.Windows.Forms.ToolStripButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CGraphCoulomb = New BaseLyr.cGraph2()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridViewLst, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStripShowDetails.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridViewShr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'checkBoxPanel
        '
        Me.checkBoxPanel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.checkBoxPanel.AutoScroll = True
        Me.checkBoxPanel.BackColor = System.Drawing.Color.LightGray
        Me.checkBoxPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.checkBoxPanel.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.checkBoxPanel.Location = New System.Drawing.Point(9, 230)
        Me.checkBoxPanel.Margin = New System.Windows.Forms.Padding(3, 30, 3, 3)
        Me.checkBoxPanel.Name = "checkBoxPanel"
        Me.checkBoxPanel.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.checkBoxPanel.Size = New System.Drawing.Size(365, 355)
        Me.checkBoxPanel.TabIndex = 3
        Me.checkBoxPanel.WrapContents = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.ItemSize = New System.Drawing.Size(96, 30)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.OrangeRed
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(685, 666)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.TabControl1.TabIndex = 5
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.ToolStripShowDetails)
        Me.TabPage1.Location = New System.Drawing.Point(4, 34)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(677, 628)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Verifica a pressoflessione"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.DataGridViewLst)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 33)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(671, 592)
        Me.Panel1.TabIndex = 13
        '
        'DataGridViewLst
        '
        Me.DataGridViewLst.AllowUserToAddRows = False
        Me.DataGridViewLst.AllowUserToDeleteRows = False
        Me.DataGridViewLst.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridViewLst.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewLst.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewLst.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridViewLst.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridViewLst.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewLst.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewLst.ColumnHeadersHeight = 30
        Me.DataGridViewLst.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgLstCol1, Me.dgLstCol2, Me.dgLstCol3, Me.dgLstCol4, Me.dgLstCol5, Me.dgLstCol6, Me.dgLstCol7, Me.dgLstCol8})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewLst.DefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridViewLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewLst.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewLst.MultiSelect = False
        Me.DataGridViewLst.Name = "DataGridViewLst"
        Me.DataGridViewLst.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.SlateGray
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewLst.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridViewLst.RowHeadersWidth = 51
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle11.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewLst.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.DataGridViewLst.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewLst.Size = New System.Drawing.Size(671, 592)
        Me.DataGridViewLst.TabIndex = 12
        '
        'dgLstCol1
        '
        Me.dgLstCol1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.White
        Me.dgLstCol1.DefaultCellStyle = DataGridViewCellStyle12
        Me.dgLstCol1.HeaderText = "Analysis"
        Me.dgLstCol1.MinimumWidth = 6
        Me.dgLstCol1.Name = "dgLstCol1"
        Me.dgLstCol1.ReadOnly = True
        Me.dgLstCol1.Width = 70
        '
        'dgLstCol2
        '
        Me.dgLstCol2.HeaderText = "Step"
        Me.dgLstCol2.MinimumWidth = 6
        Me.dgLstCol2.Name = "dgLstCol2"
        Me.dgLstCol2.ReadOnly = True
        '
        'dgLstCol3
        '
        Me.dgLstCol3.HeaderText = "Wall"
        Me.dgLstCol3.MinimumWidth = 6
        Me.dgLstCol3.Name = "dgLstCol3"
        Me.dgLstCol3.ReadOnly = True
        '
        'dgLstCol4
        '
        Me.dgLstCol4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgLstCol4.HeaderText = "Interface"
        Me.dgLstCol4.MinimumWidth = 6
        Me.dgLstCol4.Name = "dgLstCol4"
        Me.dgLstCol4.ReadOnly = True
        Me.dgLstCol4.Width = 74
        '
        'dgLstCol5
        '
        Me.dgLstCol5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgLstCol5.HeaderText = "N [kN]"
        Me.dgLstCol5.MinimumWidth = 6
        Me.dgLstCol5.Name = "dgLstCol5"
        Me.dgLstCol5.ReadOnly = True
        Me.dgLstCol5.Width = 63
        '
        'dgLstCol6
        '
        Me.dgLstCol6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgLstCol6.HeaderText = "M [kNcm]"
        Me.dgLstCol6.MinimumWidth = 6
        Me.dgLstCol6.Name = "dgLstCol6"
        Me.dgLstCol6.ReadOnly = True
        Me.dgLstCol6.Width = 78
        '
        'dgLstCol7
        '
        Me.dgLstCol7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgLstCol7.HeaderText = "Mrd [kNcm]"
        Me.dgLstCol7.MinimumWidth = 6
        Me.dgLstCol7.Name = "dgLstCol7"
        Me.dgLstCol7.ReadOnly = True
        Me.dgLstCol7.Width = 87
        '
        'dgLstCol8
        '
        Me.dgLstCol8.HeaderText = "CS"
        Me.dgLstCol8.MinimumWidth = 6
        Me.dgLstCol8.Name = "dgLstCol8"
        Me.dgLstCol8.ReadOnly = True
        '
        'ToolStripShowDetails
        '
        Me.ToolStripShowDetails.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStripShowDetails.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripShowDetails.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripShowDetails.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonShowSelected, Me.ToolStripButtonShowNotSatisfied})
        Me.ToolStripShowDetails.Location = New System.Drawing.Point(3, 3)
        Me.ToolStripShowDetails.Name = "ToolStripShowDetails"
        Me.ToolStripShowDetails.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripShowDetails.Size = New System.Drawing.Size(671, 30)
        Me.ToolStripShowDetails.TabIndex = 11
        Me.ToolStripShowDetails.Text = "ToolStrip2"
        '
        'ToolStripButtonShowSelected
        '
        Me.ToolStripButtonShowSelected.Image = CType(resources.GetObject("ToolStripButtonShowSelected.Image"), System.Drawing.Image)
        Me.ToolStripButtonShowSelected.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonShowSelected.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonShowSelected.Name = "ToolStripButtonShowSelected"
        Me.ToolStripButtonShowSelected.Size = New System.Drawing.Size(131, 27)
        Me.ToolStripButtonShowSelected.Text = "Mostra selezionata"
        '
        'ToolStripButtonShowNotSatisfied
        '
        Me.ToolStripButtonShowNotSatisfied.Image = CType(resources.GetObject("ToolStripButtonShowNotSatisfied.Image"), System.Drawing.Image)
        Me.ToolStripButtonShowNotSatisfied.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonShowNotSatisfied.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonShowNotSatisfied.Name = "ToolStripButtonShowNotSatisfied"
        Me.ToolStripButtonShowNotSatisfied.Size = New System.Drawing.Size(183, 27)
        Me.ToolStripButtonShowNotSatisfied.Text = "Mostra tutte non soddisfatte"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.DataGridViewShr)
        Me.TabPage2.Controls.Add(Me.ToolStrip1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 34)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(677, 628)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Verifica a taglio"
        '
        'DataGridViewShr
        '
        Me.DataGridViewShr.AllowUserToAddRows = False
        Me.DataGridViewShr.AllowUserToDeleteRows = False
        Me.DataGridViewShr.AllowUserToResizeRows = False
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridViewShr.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridViewShr.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewShr.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridViewShr.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        Me.DataGridViewShr.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewShr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewShr.ColumnHeadersHeight = 30
        Me.DataGridViewShr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgShrCol1, Me.dgShrCol2, Me.dgShrCol3, Me.dgShrCol4, Me.dgShrCol5, Me.dgShrCol6, Me.dgShrCol7, Me.dgShrCol8, Me.dgShrCol9, Me.dgShrCol10})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewShr.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewShr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewShr.Location = New System.Drawing.Point(3, 33)
        Me.DataGridViewShr.MultiSelect = False
        Me.DataGridViewShr.Name = "DataGridViewShr"
        Me.DataGridViewShr.ReadOnly = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.SlateGray
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewShr.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewShr.RowHeadersWidth = 51
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGridViewShr.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewShr.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewShr.Size = New System.Drawing.Size(671, 592)
        Me.DataGridViewShr.TabIndex = 14
        '
        'dgShrCol1
        '
        Me.dgShrCol1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.dgShrCol1.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgShrCol1.HeaderText = "Analysis"
        Me.dgShrCol1.MinimumWidth = 6
        Me.dgShrCol1.Name = "dgShrCol1"
        Me.dgShrCol1.ReadOnly = True
        Me.dgShrCol1.Width = 70
        '
        'dgShrCol2
        '
        Me.dgShrCol2.FillWeight = 50.0!
        Me.dgShrCol2.HeaderText = "Step"
        Me.dgShrCol2.MinimumWidth = 6
        Me.dgShrCol2.Name = "dgShrCol2"
        Me.dgShrCol2.ReadOnly = True
        '
        'dgShrCol3
        '
        Me.dgShrCol3.FillWeight = 60.0!
        Me.dgShrCol3.HeaderText = "Wall"
        Me.dgShrCol3.MinimumWidth = 6
        Me.dgShrCol3.Name = "dgShrCol3"
        Me.dgShrCol3.ReadOnly = True
        '
        'dgShrCol4
        '
        Me.dgShrCol4.FillWeight = 60.0!
        Me.dgShrCol4.HeaderText = "Panel"
        Me.dgShrCol4.MinimumWidth = 6
        Me.dgShrCol4.Name = "dgShrCol4"
        Me.dgShrCol4.ReadOnly = True
        '
        'dgShrCol5
        '
        Me.dgShrCol5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgShrCol5.HeaderText = "Nx [kN]"
        Me.dgShrCol5.MinimumWidth = 6
        Me.dgShrCol5.Name = "dgShrCol5"
        Me.dgShrCol5.ReadOnly = True
        Me.dgShrCol5.Width = 68
        '
        'dgShrCol6
        '
        Me.dgShrCol6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgShrCol6.HeaderText = "Ny [kN]"
        Me.dgShrCol6.MinimumWidth = 6
        Me.dgShrCol6.Name = "dgShrCol6"
        Me.dgShrCol6.ReadOnly = True
        Me.dgShrCol6.Width = 68
        '
        'dgShrCol7
        '
        Me.dgShrCol7.FillWeight = 80.0!
        Me.dgShrCol7.HeaderText = "V [kN]"
        Me.dgShrCol7.MinimumWidth = 6
        Me.dgShrCol7.Name = "dgShrCol7"
        Me.dgShrCol7.ReadOnly = True
        '
        'dgShrCol8
        '
        Me.dgShrCol8.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.dgShrCol8.HeaderText = "Vu [kN]"
        Me.dgShrCol8.MinimumWidth = 6
        Me.dgShrCol8.Name = "dgShrCol8"
        Me.dgShrCol8.ReadOnly = True
        Me.dgShrCol8.Width = 68
        '
        'dgShrCol9
        '
        Me.dgShrCol9.FillWeight = 80.0!
        Me.dgShrCol9.HeaderText = "ɣ [rad]"
        Me.dgShrCol9.MinimumWidth = 6
        Me.dgShrCol9.Name = "dgShrCol9"
        Me.dgShrCol9.ReadOnly = True
        '
        'dgShrCol10
        '
        Me.dgShrCol10.FillWeight = 50.0!
        Me.dgShrCol10.HeaderText = "CS"
        Me.dgShrCol10.MinimumWidth = 6
        Me.dgShrCol10.Name = "dgShrCol10"
        Me.dgShrCol10.ReadOnly = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton2ShowSelected, Me.ToolStripButton2ShowNotSatisfied})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(671, 30)
        Me.ToolStrip1.TabIndex = 13
        Me.ToolStrip1.Text = "ToolStrip2"
        '
        'ToolStripButton2ShowSelected
        '
        Me.ToolStripButton2ShowSelected.Image = CType(resources.GetObject("ToolStripButton2ShowSelected.Image"), System.Drawing.Image)
        Me.ToolStripButton2ShowSelected.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2ShowSelected.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2ShowSelected.Name = "ToolStripButton2ShowSelected"
        Me.ToolStripButton2ShowSelected.Size = New System.Drawing.Size(131, 27)
        Me.ToolStripButton2ShowSelected.Text = "Mostra selezionata"
        '
        'ToolStripButton2ShowNotSatisfied
        '
        Me.ToolStripButton2ShowNotSatisfied.Image = CType(resources.GetObject("ToolStripButton2ShowNotSatisfied.Image"), System.Drawing.Image)
        Me.ToolStripButton2ShowNotSatisfied.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2ShowNotSatisfied.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButton2ShowNotSatisfied.Name = "ToolStripButton2ShowNotSatisfied"
        Me.ToolStripButton2ShowNotSatisfied.Size = New System.Drawing.Size(183, 27)
        Me.ToolStripButton2ShowNotSatisfied.Text = "Mostra tutte non soddisfatte"
        '
        'lblVP
        '
        Me.lblVP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVP.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblVP.Location = New System.Drawing.Point(7, 590)
        Me.lblVP.MaximumSize = New System.Drawing.Size(10000, 30)
        Me.lblVP.MinimumSize = New System.Drawing.Size(200, 30)
        Me.lblVP.Name = "lblVP"
        Me.lblVP.Size = New System.Drawing.Size(368, 30)
        Me.lblVP.TabIndex = 7
        Me.lblVP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVP.Visible = False
        '
        'lblVT
        '
        Me.lblVT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVT.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblVT.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblVT.Location = New System.Drawing.Point(6, 625)
        Me.lblVT.MaximumSize = New System.Drawing.Size(100000, 30)
        Me.lblVT.MinimumSize = New System.Drawing.Size(200, 30)
        Me.lblVT.Name = "lblVT"
        Me.lblVT.Size = New System.Drawing.Size(368, 30)
        Me.lblVT.TabIndex = 8
        Me.lblVT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblVT.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(10, 629)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(1017, 25)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 11
        '
        'ChkBoxAll
        '
        Me.ChkBoxAll.AutoSize = True
        Me.ChkBoxAll.Checked = True
        Me.ChkBoxAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkBoxAll.Location = New System.Drawing.Point(10, 203)
        Me.ChkBoxAll.Name = "ChkBoxAll"
        Me.ChkBoxAll.Size = New System.Drawing.Size(139, 17)
        Me.ChkBoxAll.TabIndex = 12
        Me.ChkBoxAll.Text = "Seleziona tutte le analisi"
        Me.ChkBoxAll.UseVisualStyleBackColor = True
        '
        'ToolStrip4
        '
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(17, 17)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton3, Me.btnCheck, Me.btnClear, Me.ToolStripSeparator3, Me.btnOpzioni})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip4.Size = New System.Drawing.Size(1419, 30)
        Me.ToolStrip4.TabIndex = 21
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton3.Text = "Chiudi"
        '
        'btnCheck
        '
        Me.btnCheck.Image = CType(resources.GetObject("btnCheck.Image"), System.Drawing.Image)
        Me.btnCheck.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCheck.ImageTransparentColor = System.Drawing.Color.White
        Me.btnCheck.Name = "btnCheck"
        Me.btnCheck.Size = New System.Drawing.Size(127, 27)
        Me.btnCheck.Text = "Esegui le verifiche"
        '
        'btnClear
        '
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(120, 27)
        Me.btnClear.Text = "Elimina verifiche"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 30)
        '
        'btnOpzioni
        '
        Me.btnOpzioni.Image = CType(resources.GetObject("btnOpzioni.Image"), System.Drawing.Image)
        Me.btnOpzioni.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpzioni.Name = "btnOpzioni"
        Me.btnOpzioni.Size = New System.Drawing.Size(110, 27)
        Me.btnOpzioni.Text = "Opzioni verifica"
        Me.btnOpzioni.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 30)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.checkBoxPanel)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblVT)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ChkBoxAll)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblVP)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ProgressBar1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1419, 666)
        Me.SplitContainer1.SplitterDistance = 378
        Me.SplitContainer1.TabIndex = 22
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.ToolStrip2)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.ComboBox2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.ComboBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 13)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(362, 168)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Analisi e passo a cui eseguire la verifica"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAggiungi, Me.btnElimina})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 138)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(356, 27)
        Me.ToolStrip2.TabIndex = 18
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnAggiungi
        '
        Me.btnAggiungi.Image = CType(resources.GetObject("btnAggiungi.Image"), System.Drawing.Image)
        Me.btnAggiungi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAggiungi.Name = "btnAggiungi"
        Me.btnAggiungi.Size = New System.Drawing.Size(80, 24)
        Me.btnAggiungi.Text = "Aggiungi"
        '
        'btnElimina
        '
        Me.btnElimina.Image = CType(resources.GetObject("btnElimina.Image"), System.Drawing.Image)
        Me.btnElimina.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnElimina.Name = "btnElimina"
        Me.btnElimina.Size = New System.Drawing.Size(70, 24)
        Me.btnElimina.Text = "Elimina"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label4.Location = New System.Drawing.Point(14, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Stato Limite"
        '
        'ComboBox2
        '
        Me.ComboBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(17, 96)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(162, 21)
        Me.ComboBox2.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Analisi"
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(17, 42)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(328, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.TabControl1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(1037, 666)
        Me.SplitContainer2.SplitterDistance = 685
        Me.SplitContainer2.TabIndex = 14
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CGraphCoulomb)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(348, 666)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dominio di resistenza"
        '
        'CGraphCoulomb
        '
        Me.CGraphCoulomb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CGraphCoulomb.Location = New System.Drawing.Point(3, 16)
        Me.CGraphCoulomb.Margin = New System.Windows.Forms.Padding(4)
        Me.CGraphCoulomb.Name = "CGraphCoulomb"
        Me.CGraphCoulomb.Size = New System.Drawing.Size(342, 647)
        Me.CGraphCoulomb.TabIndex = 12
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.White
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle13
        Me.DataGridViewTextBoxColumn1.HeaderText = "Analysis"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Step"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 80
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Wall"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 81
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn4.HeaderText = "Interface"
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn5.HeaderText = "N [kNm]"
        Me.DataGridViewTextBoxColumn5.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn6.HeaderText = "M [kNm]"
        Me.DataGridViewTextBoxColumn6.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn7.HeaderText = "Mrd [kNm]"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.ReadOnly = True
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "CS"
        Me.DataGridViewTextBoxColumn8.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        Me.DataGridViewTextBoxColumn8.ReadOnly = True
        Me.DataGridViewTextBoxColumn8.Width = 80
        '
        'DataGridViewTextBoxColumn9
        '
        Me.DataGridViewTextBoxColumn9.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataGridViewTextBoxColumn9.DefaultCellStyle = DataGridViewCellStyle14
        Me.DataGridViewTextBoxColumn9.HeaderText = "Analysis"
        Me.DataGridViewTextBoxColumn9.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn9.Name = "DataGridViewTextBoxColumn9"
        Me.DataGridViewTextBoxColumn9.ReadOnly = True
        '
        'DataGridViewTextBoxColumn10
        '
        Me.DataGridViewTextBoxColumn10.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn10.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn10.HeaderText = "Step"
        Me.DataGridViewTextBoxColumn10.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn10.Name = "DataGridViewTextBoxColumn10"
        Me.DataGridViewTextBoxColumn10.ReadOnly = True
        '
        'DataGridViewTextBoxColumn11
        '
        Me.DataGridViewTextBoxColumn11.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn11.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn11.HeaderText = "Wall"
        Me.DataGridViewTextBoxColumn11.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn11.Name = "DataGridViewTextBoxColumn11"
        Me.DataGridViewTextBoxColumn11.ReadOnly = True
        '
        'DataGridViewTextBoxColumn12
        '
        Me.DataGridViewTextBoxColumn12.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn12.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn12.HeaderText = "Panel"
        Me.DataGridViewTextBoxColumn12.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn12.Name = "DataGridViewTextBoxColumn12"
        Me.DataGridViewTextBoxColumn12.ReadOnly = True
        '
        'DataGridViewTextBoxColumn13
        '
        Me.DataGridViewTextBoxColumn13.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn13.HeaderText = "Nx [kN]"
        Me.DataGridViewTextBoxColumn13.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn13.Name = "DataGridViewTextBoxColumn13"
        Me.DataGridViewTextBoxColumn13.ReadOnly = True
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn14.HeaderText = "Ny [kN]"
        Me.DataGridViewTextBoxColumn14.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn15.FillWeight = 80.0!
        Me.DataGridViewTextBoxColumn15.HeaderText = "V [kN]"
        Me.DataGridViewTextBoxColumn15.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'DataGridViewTextBoxColumn16
        '
        Me.DataGridViewTextBoxColumn16.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn16.HeaderText = "Vu [kN]"
        Me.DataGridViewTextBoxColumn16.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        '
        'DataGridViewTextBoxColumn17
        '
        Me.DataGridViewTextBoxColumn17.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn17.FillWeight = 90.0!
        Me.DataGridViewTextBoxColumn17.HeaderText = "Gamma [rad]"
        Me.DataGridViewTextBoxColumn17.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        Me.DataGridViewTextBoxColumn17.ReadOnly = True
        '
        'DataGridViewTextBoxColumn18
        '
        Me.DataGridViewTextBoxColumn18.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.DataGridViewTextBoxColumn18.FillWeight = 50.0!
        Me.DataGridViewTextBoxColumn18.HeaderText = "CS"
        Me.DataGridViewTextBoxColumn18.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        '
        'frmInPlaneStressChecker2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1419, 696)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmInPlaneStressChecker2"
        Me.Text = "Verifiche tensionali nel piano"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridViewLst, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStripShowDetails.ResumeLayout(False)
        Me.ToolStripShowDetails.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DataGridViewShr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents checkBoxPanel As FlowLayoutPanel
    Friend WithEvents TabControl1 As ThemeManagementUI.CustomTabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents ToolStripShowDetails As ToolStrip
    Friend WithEvents ToolStripButtonShowSelected As ToolStripButton
    Friend WithEvents ToolStripButtonShowNotSatisfied As ToolStripButton
    Friend WithEvents lblVP As Label
    Friend WithEvents lblVT As Label
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton2ShowSelected As ToolStripButton
    Friend WithEvents ToolStripButton2ShowNotSatisfied As ToolStripButton
    Friend WithEvents DataGridViewLst As DataGridView
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents DataGridViewShr As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn9 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As DataGridViewTextBoxColumn
    Friend WithEvents ChkBoxAll As CheckBox
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip4 As ToolStrip
    Friend WithEvents ToolStripButton3 As ToolStripButton
    Friend WithEvents btnCheck As ToolStripButton
    Friend WithEvents btnClear As ToolStripButton
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents btnOpzioni As ToolStripButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents btnAggiungi As ToolStripButton
    Friend WithEvents btnElimina As ToolStripButton
    Friend WithEvents Label4 As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CGraphCoulomb As BaseLyr.cGraph2
    Friend WithEvents dgLstCol1 As DataGridViewTextBoxColumn
    Friend WithEvents dgLstCol2 As DataGridViewTextBoxColumn
    Friend WithEvents dgLstCol3 As DataGridViewTextBoxColumn
    Friend WithEvents dgLstCol4 As DataGridViewTextBoxColumn
    Friend WithEvents dgLstCol5 As DataGridViewTextBoxColumn
    Friend WithEvents dgLstCol6 As DataGridViewTextBoxColumn
    Friend WithEvents dgLstCol7 As DataGridViewTextBoxColumn
    Friend WithEvents dgLstCol8 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol1 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol2 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol3 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol4 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol5 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol6 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol7 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol8 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol9 As DataGridViewTextBoxColumn
    Friend WithEvents dgShrCol10 As DataGridViewTextBoxColumn
    Friend WithEvents SplitContainer2 As SplitContainer
End Class
