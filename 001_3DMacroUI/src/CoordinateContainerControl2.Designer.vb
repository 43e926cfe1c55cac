Imports _3DMCore

Partial Class CoordinateContainerControl2
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CoordinateContainerControl2))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.EditPointDisp = New System.Windows.Forms.Panel()
        Me.UnitsControl1 = New _3DMCore.UnitsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.EditRinforzi = New System.Windows.Forms.Panel()
        Me.ReinforcementToolUserControl1 = New _3DMacroUI.ReinforcementToolUserControl2()
        Me.EditSimpleBody = New System.Windows.Forms.Panel()
        Me.SimpleBodyPropertyUserControl1 = New _3DMacroUI.SimpleBodyPropertyUserControl()
        Me.EditPanel = New System.Windows.Forms.Panel()
        Me.EditToolstripButtons = New System.Windows.Forms.ToolStrip()
        Me.MoveButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyButton = New System.Windows.Forms.ToolStripButton()
        Me.RotateButton = New System.Windows.Forms.ToolStripButton()
        Me.EditSingleLineButton = New System.Windows.Forms.ToolStripButton()
        Me.EditPolylineButton = New System.Windows.Forms.ToolStripButton()
        Me.EditRectangleButton = New System.Windows.Forms.ToolStripButton()
        Me.BreakElementButton = New System.Windows.Forms.ToolStripButton()
        Me.TwoTympanumButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton27 = New System.Windows.Forms.ToolStripButton()
        Me.EditFormato = New System.Windows.Forms.Panel()
        Me.CFormatInput2 = New cFormatInput()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CFormatInput1 = New cFormatInput()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.EditAllineamenti = New System.Windows.Forms.Panel()
        Me.TableLayoutPanelAllineamenti = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStripAllineamentiSolaio = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonAllineamentoSolaioX = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoSolaioY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoDoppioX = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoDoppioY = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonOrdituraCustom = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripAllineamentiPilastro = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonColCentre = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColDownLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColDownRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColUpLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColUpRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColDownMid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColUpMid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColMidLeft = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColMidRight = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripAllineamentiTrave = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButtonAllineamentoSx = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoMidle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonAllineamentoDx = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTitolo = New System.Windows.Forms.ToolStrip()
        Me.link3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.CloseButton = New System.Windows.Forms.ToolStripButton()
        Me.link2 = New System.Windows.Forms.ToolStripButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.contextEditing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SpostaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RuotaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditaLineaSingolaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditaPolilineaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditaRettangoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.EditPointDisp.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.EditRinforzi.SuspendLayout()
        Me.EditSimpleBody.SuspendLayout()
        Me.EditPanel.SuspendLayout()
        Me.EditToolstripButtons.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.EditFormato.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.EditAllineamenti.SuspendLayout()
        Me.TableLayoutPanelAllineamenti.SuspendLayout()
        Me.ToolStripAllineamentiSolaio.SuspendLayout()
        Me.ToolStripAllineamentiPilastro.SuspendLayout()
        Me.ToolStripAllineamentiTrave.SuspendLayout()
        Me.ToolStrip6.SuspendLayout()
        Me.ToolStripTitolo.SuspendLayout()
        Me.contextEditing.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "txt"
        Me.OpenFileDialog1.FileName = "coordinate.txt"
        Me.OpenFileDialog1.Filter = "File di testo|*.txt"
        Me.OpenFileDialog1.Title = "Importa coordinate da file"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Controls.Add(Me.ToolStripTitolo)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 1597)
        Me.Panel1.TabIndex = 6
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.EditPointDisp, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EditRinforzi, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.EditSimpleBody, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.EditPanel, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.EditFormato, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.EditAllineamenti, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 55)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(600, 1542)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'EditPointDisp
        '
        Me.EditPointDisp.AutoSize = True
        Me.EditPointDisp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditPointDisp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditPointDisp.Controls.Add(Me.UnitsControl1)
        Me.EditPointDisp.Controls.Add(Me.Label1)
        Me.EditPointDisp.Controls.Add(Me.ComboBox1)
        Me.EditPointDisp.Controls.Add(Me.SplitContainer2)
        Me.EditPointDisp.Controls.Add(Me.Label4)
        Me.EditPointDisp.Controls.Add(Me.ToolStrip1)
        Me.EditPointDisp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditPointDisp.Location = New System.Drawing.Point(3, 845)
        Me.EditPointDisp.Name = "EditPointDisp"
        Me.EditPointDisp.Size = New System.Drawing.Size(594, 92)
        Me.EditPointDisp.TabIndex = 8
        '
        'UnitsControl1
        '
        Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl1.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl1.Location = New System.Drawing.Point(122, 32)
        Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl1.Name = "UnitsControl1"
        Me.UnitsControl1.Size = New System.Drawing.Size(181, 31)
        Me.UnitsControl1.TabIndex = 23
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoEllipsis = True
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DimGray
        Me.Label1.Location = New System.Drawing.Point(10, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(109, 13)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "Valore spostamento"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(128, 66)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(175, 21)
        Me.ComboBox1.TabIndex = 21
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Location = New System.Drawing.Point(-248, -197)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Size = New System.Drawing.Size(503, 107)
        Me.SplitContainer2.SplitterDistance = 328
        Me.SplitContainer2.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoEllipsis = True
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(10, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Condizione di carico"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel8, Me.ToolStripButton2})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(592, 32)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Tag = ""
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel8.Image = CType(resources.GetObject("ToolStripLabel8.Image"), System.Drawing.Image)
        Me.ToolStripLabel8.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel8.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(174, 29)
        Me.ToolStripLabel8.Text = "Spostamento concentrato"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(26, 29)
        Me.ToolStripButton2.Text = "Rispristina riquadri"
        '
        'EditRinforzi
        '
        Me.EditRinforzi.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditRinforzi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditRinforzi.Controls.Add(Me.ReinforcementToolUserControl1)
        Me.EditRinforzi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditRinforzi.Location = New System.Drawing.Point(3, 209)
        Me.EditRinforzi.Name = "EditRinforzi"
        Me.EditRinforzi.Size = New System.Drawing.Size(594, 500)
        Me.EditRinforzi.TabIndex = 7
        '
        'ReinforcementToolUserControl1
        '
        Me.ReinforcementToolUserControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ReinforcementToolUserControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReinforcementToolUserControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReinforcementToolUserControl1.Location = New System.Drawing.Point(0, 0)
        Me.ReinforcementToolUserControl1.Name = "ReinforcementToolUserControl1"
        Me.ReinforcementToolUserControl1.Size = New System.Drawing.Size(592, 498)
        Me.ReinforcementToolUserControl1.TabIndex = 0
        Me.ReinforcementToolUserControl1.Tag = ""
        '
        'EditSimpleBody
        '
        Me.EditSimpleBody.AutoScroll = True
        Me.EditSimpleBody.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditSimpleBody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditSimpleBody.Controls.Add(Me.SimpleBodyPropertyUserControl1)
        Me.EditSimpleBody.Location = New System.Drawing.Point(3, 1223)
        Me.EditSimpleBody.Name = "EditSimpleBody"
        Me.EditSimpleBody.Size = New System.Drawing.Size(594, 315)
        Me.EditSimpleBody.TabIndex = 6
        '
        'SimpleBodyPropertyUserControl1
        '
        Me.SimpleBodyPropertyUserControl1.AutoScroll = True
        Me.SimpleBodyPropertyUserControl1.AutoSize = True
        Me.SimpleBodyPropertyUserControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SimpleBodyPropertyUserControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SimpleBodyPropertyUserControl1.Location = New System.Drawing.Point(0, 0)
        Me.SimpleBodyPropertyUserControl1.Name = "SimpleBodyPropertyUserControl1"
        Me.SimpleBodyPropertyUserControl1.Size = New System.Drawing.Size(592, 313)
        Me.SimpleBodyPropertyUserControl1.TabIndex = 0
        Me.SimpleBodyPropertyUserControl1.Tag = ""
        '
        'EditPanel
        '
        Me.EditPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditPanel.BackColor = System.Drawing.SystemColors.Control
        Me.EditPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditPanel.Controls.Add(Me.EditToolstripButtons)
        Me.EditPanel.Controls.Add(Me.ToolStrip5)
        Me.EditPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditPanel.Location = New System.Drawing.Point(3, 943)
        Me.EditPanel.Name = "EditPanel"
        Me.EditPanel.Size = New System.Drawing.Size(594, 274)
        Me.EditPanel.TabIndex = 4
        '
        'EditToolstripButtons
        '
        Me.EditToolstripButtons.BackColor = System.Drawing.Color.White
        Me.EditToolstripButtons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.EditToolstripButtons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MoveButton, Me.CopyButton, Me.RotateButton, Me.EditSingleLineButton, Me.EditPolylineButton, Me.EditRectangleButton, Me.BreakElementButton, Me.TwoTympanumButton})
        Me.EditToolstripButtons.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        Me.EditToolstripButtons.Location = New System.Drawing.Point(0, 32)
        Me.EditToolstripButtons.Name = "EditToolstripButtons"
        Me.EditToolstripButtons.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.EditToolstripButtons.Size = New System.Drawing.Size(592, 240)
        Me.EditToolstripButtons.TabIndex = 0
        Me.EditToolstripButtons.Text = "Immetti rettangolo"
        '
        'MoveButton
        '
        Me.MoveButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.MoveButton.Image = CType(resources.GetObject("MoveButton.Image"), System.Drawing.Image)
        Me.MoveButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MoveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MoveButton.Name = "MoveButton"
        Me.MoveButton.Size = New System.Drawing.Size(76, 27)
        Me.MoveButton.Text = "Sposta"
        '
        'CopyButton
        '
        Me.CopyButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.CopyButton.Image = CType(resources.GetObject("CopyButton.Image"), System.Drawing.Image)
        Me.CopyButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CopyButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(70, 27)
        Me.CopyButton.Text = "Copia"
        '
        'RotateButton
        '
        Me.RotateButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.RotateButton.Image = CType(resources.GetObject("RotateButton.Image"), System.Drawing.Image)
        Me.RotateButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RotateButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RotateButton.Name = "RotateButton"
        Me.RotateButton.Size = New System.Drawing.Size(71, 27)
        Me.RotateButton.Text = "Ruota"
        '
        'EditSingleLineButton
        '
        Me.EditSingleLineButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.EditSingleLineButton.Image = CType(resources.GetObject("EditSingleLineButton.Image"), System.Drawing.Image)
        Me.EditSingleLineButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditSingleLineButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditSingleLineButton.Name = "EditSingleLineButton"
        Me.EditSingleLineButton.Size = New System.Drawing.Size(144, 27)
        Me.EditSingleLineButton.Text = "Edita linea singola"
        '
        'EditPolylineButton
        '
        Me.EditPolylineButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.EditPolylineButton.Image = CType(resources.GetObject("EditPolylineButton.Image"), System.Drawing.Image)
        Me.EditPolylineButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditPolylineButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditPolylineButton.Name = "EditPolylineButton"
        Me.EditPolylineButton.Size = New System.Drawing.Size(189, 27)
        Me.EditPolylineButton.Text = "Edita polilinea o poligono"
        '
        'EditRectangleButton
        '
        Me.EditRectangleButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.EditRectangleButton.Image = CType(resources.GetObject("EditRectangleButton.Image"), System.Drawing.Image)
        Me.EditRectangleButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditRectangleButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditRectangleButton.Name = "EditRectangleButton"
        Me.EditRectangleButton.Size = New System.Drawing.Size(133, 27)
        Me.EditRectangleButton.Text = "Edita rettangolo"
        '
        'BreakElementButton
        '
        Me.BreakElementButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.BreakElementButton.Image = CType(resources.GetObject("BreakElementButton.Image"), System.Drawing.Image)
        Me.BreakElementButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BreakElementButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BreakElementButton.Name = "BreakElementButton"
        Me.BreakElementButton.Size = New System.Drawing.Size(152, 27)
        Me.BreakElementButton.Text = "Spezza in un punto"
        '
        'TwoTympanumButton
        '
        Me.TwoTympanumButton.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.TwoTympanumButton.Image = CType(resources.GetObject("TwoTympanumButton.Image"), System.Drawing.Image)
        Me.TwoTympanumButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TwoTympanumButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TwoTympanumButton.Name = "TwoTympanumButton"
        Me.TwoTympanumButton.Size = New System.Drawing.Size(159, 27)
        Me.TwoTympanumButton.Text = "Timpano a due falde"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.AutoSize = False
        Me.ToolStrip5.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStrip5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel4, Me.ToolStripButton27})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip5.Size = New System.Drawing.Size(592, 32)
        Me.ToolStrip5.TabIndex = 5
        Me.ToolStrip5.Tag = ""
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel4.Image = CType(resources.GetObject("ToolStripLabel4.Image"), System.Drawing.Image)
        Me.ToolStripLabel4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel4.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(132, 29)
        Me.ToolStripLabel4.Text = "Comandi di editing"
        '
        'ToolStripButton27
        '
        Me.ToolStripButton27.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton27.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton27.Image = CType(resources.GetObject("ToolStripButton27.Image"), System.Drawing.Image)
        Me.ToolStripButton27.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton27.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton27.Name = "ToolStripButton27"
        Me.ToolStripButton27.Size = New System.Drawing.Size(26, 29)
        Me.ToolStripButton27.Text = "Rispristina riquadri"
        '
        'EditFormato
        '
        Me.EditFormato.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditFormato.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditFormato.Controls.Add(Me.CFormatInput2)
        Me.EditFormato.Controls.Add(Me.Label3)
        Me.EditFormato.Controls.Add(Me.CFormatInput1)
        Me.EditFormato.Controls.Add(Me.SplitContainer1)
        Me.EditFormato.Controls.Add(Me.Label2)
        Me.EditFormato.Controls.Add(Me.ToolStrip3)
        Me.EditFormato.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditFormato.Location = New System.Drawing.Point(3, 3)
        Me.EditFormato.Name = "EditFormato"
        Me.EditFormato.Size = New System.Drawing.Size(594, 200)
        Me.EditFormato.TabIndex = 3
        '
        'CFormatInput2
        '
        Me.CFormatInput2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CFormatInput2.AutoSize = True
        Me.CFormatInput2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CFormatInput2.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput2.Location = New System.Drawing.Point(16, 133)
        Me.CFormatInput2.Name = "CFormatInput2"
        Me.CFormatInput2.Size = New System.Drawing.Size(242, 55)
        Me.CFormatInput2.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoEllipsis = True
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DimGray
        Me.Label3.Location = New System.Drawing.Point(15, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(39, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "testo2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CFormatInput1
        '
        Me.CFormatInput1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CFormatInput1.AutoSize = True
        Me.CFormatInput1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CFormatInput1.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput1.Location = New System.Drawing.Point(14, 54)
        Me.CFormatInput1.Name = "CFormatInput1"
        Me.CFormatInput1.Size = New System.Drawing.Size(242, 55)
        Me.CFormatInput1.TabIndex = 6
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(-248, -197)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Size = New System.Drawing.Size(503, 107)
        Me.SplitContainer1.SplitterDistance = 328
        Me.SplitContainer1.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoEllipsis = True
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DimGray
        Me.Label2.Location = New System.Drawing.Point(13, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "testo1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStrip3
        '
        Me.ToolStrip3.AutoSize = False
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStrip3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripButton5})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip3.Size = New System.Drawing.Size(592, 32)
        Me.ToolStrip3.TabIndex = 3
        Me.ToolStrip3.Tag = ""
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel2.Image = CType(resources.GetObject("ToolStripLabel2.Image"), System.Drawing.Image)
        Me.ToolStripLabel2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel2.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(76, 29)
        Me.ToolStripLabel2.Text = "Formato"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(26, 29)
        Me.ToolStripButton5.Text = "Rispristina riquadri"
        '
        'EditAllineamenti
        '
        Me.EditAllineamenti.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.EditAllineamenti.BackColor = System.Drawing.SystemColors.Control
        Me.EditAllineamenti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.EditAllineamenti.Controls.Add(Me.TableLayoutPanelAllineamenti)
        Me.EditAllineamenti.Controls.Add(Me.ToolStrip6)
        Me.EditAllineamenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EditAllineamenti.Location = New System.Drawing.Point(3, 715)
        Me.EditAllineamenti.Name = "EditAllineamenti"
        Me.EditAllineamenti.Size = New System.Drawing.Size(594, 124)
        Me.EditAllineamenti.TabIndex = 3
        '
        'TableLayoutPanelAllineamenti
        '
        Me.TableLayoutPanelAllineamenti.AutoSize = True
        Me.TableLayoutPanelAllineamenti.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelAllineamenti.ColumnCount = 1
        Me.TableLayoutPanelAllineamenti.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanelAllineamenti.Controls.Add(Me.ToolStripAllineamentiSolaio, 0, 2)
        Me.TableLayoutPanelAllineamenti.Controls.Add(Me.ToolStripAllineamentiPilastro, 0, 1)
        Me.TableLayoutPanelAllineamenti.Controls.Add(Me.ToolStripAllineamentiTrave, 0, 0)
        Me.TableLayoutPanelAllineamenti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelAllineamenti.Location = New System.Drawing.Point(0, 32)
        Me.TableLayoutPanelAllineamenti.Name = "TableLayoutPanelAllineamenti"
        Me.TableLayoutPanelAllineamenti.RowCount = 3
        Me.TableLayoutPanelAllineamenti.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAllineamenti.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAllineamenti.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelAllineamenti.Size = New System.Drawing.Size(592, 90)
        Me.TableLayoutPanelAllineamenti.TabIndex = 8
        '
        'ToolStripAllineamentiSolaio
        '
        Me.ToolStripAllineamentiSolaio.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripAllineamentiSolaio.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripAllineamentiSolaio.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripAllineamentiSolaio.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3, Me.ToolStripButtonAllineamentoSolaioX, Me.ToolStripButtonAllineamentoSolaioY, Me.ToolStripButtonAllineamentoDoppioX, Me.ToolStripButtonAllineamentoDoppioY, Me.ToolStripButtonOrdituraCustom})
        Me.ToolStripAllineamentiSolaio.Location = New System.Drawing.Point(0, 60)
        Me.ToolStripAllineamentiSolaio.Name = "ToolStripAllineamentiSolaio"
        Me.ToolStripAllineamentiSolaio.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripAllineamentiSolaio.Size = New System.Drawing.Size(592, 30)
        Me.ToolStripAllineamentiSolaio.Stretch = True
        Me.ToolStripAllineamentiSolaio.TabIndex = 8
        Me.ToolStripAllineamentiSolaio.Text = "ToolStrip3"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(39, 27)
        Me.ToolStripLabel3.Text = "Solaio"
        '
        'ToolStripButtonAllineamentoSolaioX
        '
        Me.ToolStripButtonAllineamentoSolaioX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoSolaioX.Image = My.Resources.Resources.a1111212
        Me.ToolStripButtonAllineamentoSolaioX.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoSolaioX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoSolaioX.Name = "ToolStripButtonAllineamentoSolaioX"
        Me.ToolStripButtonAllineamentoSolaioX.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonAllineamentoSolaioX.Text = "Diirezione X"
        '
        'ToolStripButtonAllineamentoSolaioY
        '
        Me.ToolStripButtonAllineamentoSolaioY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoSolaioY.Image = My.Resources.Resources.a111121
        Me.ToolStripButtonAllineamentoSolaioY.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoSolaioY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoSolaioY.Name = "ToolStripButtonAllineamentoSolaioY"
        Me.ToolStripButtonAllineamentoSolaioY.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonAllineamentoSolaioY.Text = "Direzione Y"
        '
        'ToolStripButtonAllineamentoDoppioX
        '
        Me.ToolStripButtonAllineamentoDoppioX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoDoppioX.Image = CType(resources.GetObject("ToolStripButtonAllineamentoDoppioX.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoDoppioX.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoDoppioX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoDoppioX.Name = "ToolStripButtonAllineamentoDoppioX"
        Me.ToolStripButtonAllineamentoDoppioX.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonAllineamentoDoppioX.Text = "Doppia X"
        '
        'ToolStripButtonAllineamentoDoppioY
        '
        Me.ToolStripButtonAllineamentoDoppioY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonAllineamentoDoppioY.Image = CType(resources.GetObject("ToolStripButtonAllineamentoDoppioY.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoDoppioY.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoDoppioY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoDoppioY.Name = "ToolStripButtonAllineamentoDoppioY"
        Me.ToolStripButtonAllineamentoDoppioY.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonAllineamentoDoppioY.Text = "Doppia Y"
        '
        'ToolStripButtonOrdituraCustom
        '
        Me.ToolStripButtonOrdituraCustom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonOrdituraCustom.Image = CType(resources.GetObject("ToolStripButtonOrdituraCustom.Image"), System.Drawing.Image)
        Me.ToolStripButtonOrdituraCustom.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonOrdituraCustom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonOrdituraCustom.Name = "ToolStripButtonOrdituraCustom"
        Me.ToolStripButtonOrdituraCustom.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonOrdituraCustom.Text = "Personalizzata"
        '
        'ToolStripAllineamentiPilastro
        '
        Me.ToolStripAllineamentiPilastro.BackColor = System.Drawing.Color.Gainsboro
        Me.ToolStripAllineamentiPilastro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripAllineamentiPilastro.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripAllineamentiPilastro.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel6, Me.ToolStripButtonColCentre, Me.ToolStripButtonColDownLeft, Me.ToolStripButtonColDownRight, Me.ToolStripButtonColUpLeft, Me.ToolStripButtonColUpRight, Me.ToolStripButtonColDownMid, Me.ToolStripButtonColUpMid, Me.ToolStripButtonColMidLeft, Me.ToolStripButtonColMidRight})
        Me.ToolStripAllineamentiPilastro.Location = New System.Drawing.Point(0, 30)
        Me.ToolStripAllineamentiPilastro.Name = "ToolStripAllineamentiPilastro"
        Me.ToolStripAllineamentiPilastro.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripAllineamentiPilastro.Size = New System.Drawing.Size(592, 30)
        Me.ToolStripAllineamentiPilastro.Stretch = True
        Me.ToolStripAllineamentiPilastro.TabIndex = 3
        Me.ToolStripAllineamentiPilastro.Text = "ToolStrip3"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(46, 27)
        Me.ToolStripLabel6.Text = "Pilastro"
        '
        'ToolStripButtonColCentre
        '
        Me.ToolStripButtonColCentre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColCentre.Image = CType(resources.GetObject("ToolStripButtonColCentre.Image"), System.Drawing.Image)
        Me.ToolStripButtonColCentre.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColCentre.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColCentre.Name = "ToolStripButtonColCentre"
        Me.ToolStripButtonColCentre.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColCentre.Text = "Punto centrale"
        '
        'ToolStripButtonColDownLeft
        '
        Me.ToolStripButtonColDownLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColDownLeft.Image = CType(resources.GetObject("ToolStripButtonColDownLeft.Image"), System.Drawing.Image)
        Me.ToolStripButtonColDownLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColDownLeft.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColDownLeft.Name = "ToolStripButtonColDownLeft"
        Me.ToolStripButtonColDownLeft.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColDownLeft.Text = "In basso a sinistra"
        '
        'ToolStripButtonColDownRight
        '
        Me.ToolStripButtonColDownRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColDownRight.Image = CType(resources.GetObject("ToolStripButtonColDownRight.Image"), System.Drawing.Image)
        Me.ToolStripButtonColDownRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColDownRight.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColDownRight.Name = "ToolStripButtonColDownRight"
        Me.ToolStripButtonColDownRight.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColDownRight.Text = "In basso a destra"
        '
        'ToolStripButtonColUpLeft
        '
        Me.ToolStripButtonColUpLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColUpLeft.Image = CType(resources.GetObject("ToolStripButtonColUpLeft.Image"), System.Drawing.Image)
        Me.ToolStripButtonColUpLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColUpLeft.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColUpLeft.Name = "ToolStripButtonColUpLeft"
        Me.ToolStripButtonColUpLeft.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColUpLeft.Text = "In alto a sinistra"
        '
        'ToolStripButtonColUpRight
        '
        Me.ToolStripButtonColUpRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColUpRight.Image = CType(resources.GetObject("ToolStripButtonColUpRight.Image"), System.Drawing.Image)
        Me.ToolStripButtonColUpRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColUpRight.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColUpRight.Name = "ToolStripButtonColUpRight"
        Me.ToolStripButtonColUpRight.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColUpRight.Text = "In alto a destra"
        '
        'ToolStripButtonColDownMid
        '
        Me.ToolStripButtonColDownMid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColDownMid.Image = CType(resources.GetObject("ToolStripButtonColDownMid.Image"), System.Drawing.Image)
        Me.ToolStripButtonColDownMid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColDownMid.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColDownMid.Name = "ToolStripButtonColDownMid"
        Me.ToolStripButtonColDownMid.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColDownMid.Text = "In basso"
        '
        'ToolStripButtonColUpMid
        '
        Me.ToolStripButtonColUpMid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColUpMid.Image = CType(resources.GetObject("ToolStripButtonColUpMid.Image"), System.Drawing.Image)
        Me.ToolStripButtonColUpMid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColUpMid.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColUpMid.Name = "ToolStripButtonColUpMid"
        Me.ToolStripButtonColUpMid.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColUpMid.Text = "In alto"
        '
        'ToolStripButtonColMidLeft
        '
        Me.ToolStripButtonColMidLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColMidLeft.Image = CType(resources.GetObject("ToolStripButtonColMidLeft.Image"), System.Drawing.Image)
        Me.ToolStripButtonColMidLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColMidLeft.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColMidLeft.Name = "ToolStripButtonColMidLeft"
        Me.ToolStripButtonColMidLeft.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColMidLeft.Text = "A sinistra"
        '
        'ToolStripButtonColMidRight
        '
        Me.ToolStripButtonColMidRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonColMidRight.Image = CType(resources.GetObject("ToolStripButtonColMidRight.Image"), System.Drawing.Image)
        Me.ToolStripButtonColMidRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonColMidRight.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripButtonColMidRight.Name = "ToolStripButtonColMidRight"
        Me.ToolStripButtonColMidRight.Size = New System.Drawing.Size(26, 27)
        Me.ToolStripButtonColMidRight.Text = "A destra"
        '
        'ToolStripAllineamentiTrave
        '
        Me.ToolStripAllineamentiTrave.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripAllineamentiTrave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripAllineamentiTrave.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripAllineamentiTrave.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel7, Me.ToolStripButtonAllineamentoSx, Me.ToolStripButtonAllineamentoMidle, Me.ToolStripButtonAllineamentoDx})
        Me.ToolStripAllineamentiTrave.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripAllineamentiTrave.Name = "ToolStripAllineamentiTrave"
        Me.ToolStripAllineamentiTrave.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripAllineamentiTrave.Size = New System.Drawing.Size(592, 30)
        Me.ToolStripAllineamentiTrave.Stretch = True
        Me.ToolStripAllineamentiTrave.TabIndex = 7
        Me.ToolStripAllineamentiTrave.Text = "ToolStrip3"
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.ForeColor = System.Drawing.Color.DimGray
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(34, 27)
        Me.ToolStripLabel7.Text = "Trave"
        '
        'ToolStripButtonAllineamentoSx
        '
        Me.ToolStripButtonAllineamentoSx.Image = CType(resources.GetObject("ToolStripButtonAllineamentoSx.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoSx.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoSx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoSx.Margin = New System.Windows.Forms.Padding(10, 1, 0, 2)
        Me.ToolStripButtonAllineamentoSx.Name = "ToolStripButtonAllineamentoSx"
        Me.ToolStripButtonAllineamentoSx.Size = New System.Drawing.Size(71, 27)
        Me.ToolStripButtonAllineamentoSx.Text = "Sinistra"
        '
        'ToolStripButtonAllineamentoMidle
        '
        Me.ToolStripButtonAllineamentoMidle.Image = CType(resources.GetObject("ToolStripButtonAllineamentoMidle.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoMidle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoMidle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoMidle.Name = "ToolStripButtonAllineamentoMidle"
        Me.ToolStripButtonAllineamentoMidle.Size = New System.Drawing.Size(69, 27)
        Me.ToolStripButtonAllineamentoMidle.Text = "Centro"
        '
        'ToolStripButtonAllineamentoDx
        '
        Me.ToolStripButtonAllineamentoDx.Image = CType(resources.GetObject("ToolStripButtonAllineamentoDx.Image"), System.Drawing.Image)
        Me.ToolStripButtonAllineamentoDx.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButtonAllineamentoDx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonAllineamentoDx.Name = "ToolStripButtonAllineamentoDx"
        Me.ToolStripButtonAllineamentoDx.Size = New System.Drawing.Size(66, 27)
        Me.ToolStripButtonAllineamentoDx.Text = "Destra"
        '
        'ToolStrip6
        '
        Me.ToolStrip6.AutoSize = False
        Me.ToolStrip6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ToolStrip6.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip6.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel5, Me.ToolStripButton1})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip6.Size = New System.Drawing.Size(592, 32)
        Me.ToolStrip6.TabIndex = 6
        Me.ToolStrip6.Tag = ""
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel5.Image = CType(resources.GetObject("ToolStripLabel5.Image"), System.Drawing.Image)
        Me.ToolStripLabel5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripLabel5.Margin = New System.Windows.Forms.Padding(5, 1, 0, 2)
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(76, 29)
        Me.ToolStripLabel5.Text = "Filo fisso"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(26, 29)
        Me.ToolStripButton1.Text = "Rispristina riquadri"
        '
        'ToolStripTitolo
        '
        Me.ToolStripTitolo.AutoSize = False
        Me.ToolStripTitolo.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripTitolo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripTitolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripTitolo.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripTitolo.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.link3, Me.ToolStripLabel1, Me.CloseButton, Me.link2})
        Me.ToolStripTitolo.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripTitolo.Name = "ToolStripTitolo"
        Me.ToolStripTitolo.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStripTitolo.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStripTitolo.Size = New System.Drawing.Size(600, 55)
        Me.ToolStripTitolo.Stretch = True
        Me.ToolStripTitolo.TabIndex = 1
        Me.ToolStripTitolo.Tag = ""
        Me.ToolStripTitolo.Text = "ToolStrip2"
        '
        'link3
        '
        Me.link3.AutoSize = False
        Me.link3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.link3.Image = CType(resources.GetObject("link3.Image"), System.Drawing.Image)
        Me.link3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.link3.Margin = New System.Windows.Forms.Padding(0)
        Me.link3.Name = "link3"
        Me.link3.Size = New System.Drawing.Size(20, 55)
        Me.link3.Text = "ToolStripButton3"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripLabel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabel1.Image = CType(resources.GetObject("ToolStripLabel1.Image"), System.Drawing.Image)
        Me.ToolStripLabel1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripLabel1.ImageTransparentColor = System.Drawing.Color.White
        Me.ToolStripLabel1.Margin = New System.Windows.Forms.Padding(0)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(152, 55)
        Me.ToolStripLabel1.Text = "ToolStripLabel1"
        Me.ToolStripLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CloseButton
        '
        Me.CloseButton.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.CloseButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CloseButton.Image = CType(resources.GetObject("CloseButton.Image"), System.Drawing.Image)
        Me.CloseButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CloseButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CloseButton.Margin = New System.Windows.Forms.Padding(0)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(52, 55)
        Me.CloseButton.Text = "ToolStripButton8"
        Me.CloseButton.ToolTipText = "Chiudi"
        '
        'link2
        '
        Me.link2.AutoSize = False
        Me.link2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.link2.Image = CType(resources.GetObject("link2.Image"), System.Drawing.Image)
        Me.link2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.link2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.link2.Margin = New System.Windows.Forms.Padding(0)
        Me.link2.Name = "link2"
        Me.link2.Size = New System.Drawing.Size(55, 55)
        Me.link2.Text = "ToolStripButton3"
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(48, 48)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Magenta
        '
        'contextEditing
        '
        Me.contextEditing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpostaToolStripMenuItem, Me.RuotaToolStripMenuItem, Me.EditaLineaSingolaToolStripMenuItem, Me.EditaPolilineaToolStripMenuItem, Me.EditaRettangoloToolStripMenuItem})
        Me.contextEditing.Name = "contextEditing"
        Me.contextEditing.Size = New System.Drawing.Size(176, 154)
        '
        'SpostaToolStripMenuItem
        '
        Me.SpostaToolStripMenuItem.Image = CType(resources.GetObject("SpostaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SpostaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.SpostaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SpostaToolStripMenuItem.Name = "SpostaToolStripMenuItem"
        Me.SpostaToolStripMenuItem.Size = New System.Drawing.Size(175, 30)
        Me.SpostaToolStripMenuItem.Text = "Sposta"
        '
        'RuotaToolStripMenuItem
        '
        Me.RuotaToolStripMenuItem.Image = CType(resources.GetObject("RuotaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RuotaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.RuotaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.RuotaToolStripMenuItem.Name = "RuotaToolStripMenuItem"
        Me.RuotaToolStripMenuItem.Size = New System.Drawing.Size(175, 30)
        Me.RuotaToolStripMenuItem.Text = "Ruota"
        '
        'EditaLineaSingolaToolStripMenuItem
        '
        Me.EditaLineaSingolaToolStripMenuItem.Image = CType(resources.GetObject("EditaLineaSingolaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditaLineaSingolaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditaLineaSingolaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditaLineaSingolaToolStripMenuItem.Name = "EditaLineaSingolaToolStripMenuItem"
        Me.EditaLineaSingolaToolStripMenuItem.Size = New System.Drawing.Size(175, 30)
        Me.EditaLineaSingolaToolStripMenuItem.Text = "Edita linea singola"
        '
        'EditaPolilineaToolStripMenuItem
        '
        Me.EditaPolilineaToolStripMenuItem.Image = CType(resources.GetObject("EditaPolilineaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditaPolilineaToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditaPolilineaToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditaPolilineaToolStripMenuItem.Name = "EditaPolilineaToolStripMenuItem"
        Me.EditaPolilineaToolStripMenuItem.Size = New System.Drawing.Size(175, 30)
        Me.EditaPolilineaToolStripMenuItem.Text = "Edita polilinea"
        '
        'EditaRettangoloToolStripMenuItem
        '
        Me.EditaRettangoloToolStripMenuItem.Image = CType(resources.GetObject("EditaRettangoloToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EditaRettangoloToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditaRettangoloToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.EditaRettangoloToolStripMenuItem.Name = "EditaRettangoloToolStripMenuItem"
        Me.EditaRettangoloToolStripMenuItem.Size = New System.Drawing.Size(175, 30)
        Me.EditaRettangoloToolStripMenuItem.Text = "Edita rettangolo"
        '
        'miniToolStrip
        '
        Me.miniToolStrip.AccessibleName = "New item selection"
        Me.miniToolStrip.AccessibleRole = System.Windows.Forms.AccessibleRole.ButtonDropDown
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.BackColor = System.Drawing.SystemColors.ControlDark
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.Location = New System.Drawing.Point(81, 6)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.miniToolStrip.Size = New System.Drawing.Size(592, 32)
        Me.miniToolStrip.TabIndex = 3
        Me.miniToolStrip.Tag = ""
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.HeaderText = "X"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.HeaderText = "Y"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.Gray
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTextBoxColumn3.HeaderText = "Distanza"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 286
        '
        'CoordinateContainerControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.Panel1)
        Me.Name = "CoordinateContainerControl2"
        Me.Size = New System.Drawing.Size(600, 1597)
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.EditPointDisp.ResumeLayout(False)
        Me.EditPointDisp.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.EditRinforzi.ResumeLayout(False)
        Me.EditSimpleBody.ResumeLayout(False)
        Me.EditSimpleBody.PerformLayout()
        Me.EditPanel.ResumeLayout(False)
        Me.EditPanel.PerformLayout()
        Me.EditToolstripButtons.ResumeLayout(False)
        Me.EditToolstripButtons.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.EditFormato.ResumeLayout(False)
        Me.EditFormato.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.EditAllineamenti.ResumeLayout(False)
        Me.EditAllineamenti.PerformLayout()
        Me.TableLayoutPanelAllineamenti.ResumeLayout(False)
        Me.TableLayoutPanelAllineamenti.PerformLayout()
        Me.ToolStripAllineamentiSolaio.ResumeLayout(False)
        Me.ToolStripAllineamentiSolaio.PerformLayout()
        Me.ToolStripAllineamentiPilastro.ResumeLayout(False)
        Me.ToolStripAllineamentiPilastro.PerformLayout()
        Me.ToolStripAllineamentiTrave.ResumeLayout(False)
        Me.ToolStripAllineamentiTrave.PerformLayout()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        Me.ToolStripTitolo.ResumeLayout(False)
        Me.ToolStripTitolo.PerformLayout()
        Me.contextEditing.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
