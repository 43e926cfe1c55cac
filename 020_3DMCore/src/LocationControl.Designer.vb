<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LocationControl
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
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

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LocationControl))
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.TextBox1 = New System.Windows.Forms.TextBox()
    Me.TextBox2 = New System.Windows.Forms.TextBox()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.TextBox4 = New System.Windows.Forms.TextBox()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
    Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.btnApply = New System.Windows.Forms.Button()
    Me.cbTown = New System.Windows.Forms.ComboBox()
    Me.cbRegion = New System.Windows.Forms.ComboBox()
    Me.Label16 = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
    Me.UnitsControl2 = New _3DMCore.UnitsControl()
    Me.UnitsControl1 = New _3DMCore.UnitsControl()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.ComboBox1 = New System.Windows.Forms.ComboBox()
    Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.cbOldTOwn = New System.Windows.Forms.ComboBox()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
    Me.tdbAddress = New System.Windows.Forms.ToolStripButton()
    Me.tdbOldTown = New System.Windows.Forms.ToolStripButton()
    Me.tdbTown = New System.Windows.Forms.ToolStripButton()
    Me.tdbIslands = New System.Windows.Forms.ToolStripButton()
    Me.tdbCoordinates = New System.Windows.Forms.ToolStripButton()
    Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
    Me.coordPreview = New System.Windows.Forms.ToolStripButton()
    Me.Label12 = New System.Windows.Forms.Label()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer1.Panel1.SuspendLayout()
    Me.SplitContainer1.Panel2.SuspendLayout()
    Me.SplitContainer1.SuspendLayout()
    CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer2.Panel1.SuspendLayout()
    Me.SplitContainer2.Panel2.SuspendLayout()
    Me.SplitContainer2.SuspendLayout()
    Me.Panel1.SuspendLayout()
    CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer3.Panel1.SuspendLayout()
    Me.SplitContainer3.Panel2.SuspendLayout()
    Me.SplitContainer3.SuspendLayout()
    CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SplitContainer4.Panel1.SuspendLayout()
    Me.SplitContainer4.Panel2.SuspendLayout()
    Me.SplitContainer4.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(6, 7)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(48, 15)
    Me.Label1.TabIndex = 0
    Me.Label1.Text = "Località"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.Location = New System.Drawing.Point(6, 33)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(51, 15)
    Me.Label2.TabIndex = 0
    Me.Label2.Text = "Indirizzo"
    '
    'TextBox1
    '
    Me.TextBox1.Location = New System.Drawing.Point(96, 5)
    Me.TextBox1.Name = "TextBox1"
    Me.TextBox1.Size = New System.Drawing.Size(256, 20)
    Me.TextBox1.TabIndex = 0
    '
    'TextBox2
    '
    Me.TextBox2.Location = New System.Drawing.Point(96, 31)
    Me.TextBox2.Multiline = True
    Me.TextBox2.Name = "TextBox2"
    Me.TextBox2.Size = New System.Drawing.Size(256, 43)
    Me.TextBox2.TabIndex = 1
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label4.Location = New System.Drawing.Point(6, 82)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(30, 15)
    Me.Label4.TabIndex = 0
    Me.Label4.Text = "CAP"
    '
    'TextBox4
    '
    Me.TextBox4.Location = New System.Drawing.Point(96, 80)
    Me.TextBox4.Name = "TextBox4"
    Me.TextBox4.Size = New System.Drawing.Size(77, 20)
    Me.TextBox4.TabIndex = 2
    '
    'PictureBox1
    '
    Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.PictureBox1.Location = New System.Drawing.Point(358, 7)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(89, 67)
    Me.PictureBox1.TabIndex = 4
    Me.PictureBox1.TabStop = False
    '
    'SplitContainer1
    '
    Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
    Me.SplitContainer1.Name = "SplitContainer1"
    '
    'SplitContainer1.Panel1
    '
    Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
    '
    'SplitContainer1.Panel2
    '
    Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
    Me.SplitContainer1.Panel2Collapsed = True
    Me.SplitContainer1.Size = New System.Drawing.Size(862, 149)
    Me.SplitContainer1.SplitterDistance = 730
    Me.SplitContainer1.TabIndex = 5
    '
    'SplitContainer2
    '
    Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
    Me.SplitContainer2.Name = "SplitContainer2"
    '
    'SplitContainer2.Panel1
    '
    Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
    Me.SplitContainer2.Panel1Collapsed = True
    '
    'SplitContainer2.Panel2
    '
    Me.SplitContainer2.Panel2.Controls.Add(Me.cbTown)
    Me.SplitContainer2.Panel2.Controls.Add(Me.cbRegion)
    Me.SplitContainer2.Panel2.Controls.Add(Me.Label16)
    Me.SplitContainer2.Panel2.Controls.Add(Me.Label9)
    Me.SplitContainer2.Size = New System.Drawing.Size(862, 149)
    Me.SplitContainer2.SplitterDistance = 131
    Me.SplitContainer2.TabIndex = 0
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.btnApply)
    Me.Panel1.Controls.Add(Me.PictureBox1)
    Me.Panel1.Controls.Add(Me.TextBox4)
    Me.Panel1.Controls.Add(Me.TextBox2)
    Me.Panel1.Controls.Add(Me.TextBox1)
    Me.Panel1.Controls.Add(Me.Label4)
    Me.Panel1.Controls.Add(Me.Label2)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(131, 100)
    Me.Panel1.TabIndex = 6
    '
    'btnApply
    '
    Me.btnApply.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnApply.Location = New System.Drawing.Point(357, 98)
    Me.btnApply.Name = "btnApply"
    Me.btnApply.Size = New System.Drawing.Size(90, 29)
    Me.btnApply.TabIndex = 3
    Me.btnApply.Text = "Applica"
    Me.btnApply.UseVisualStyleBackColor = True
    '
    'cbTown
    '
    Me.cbTown.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
    Me.cbTown.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
    Me.cbTown.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbTown.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbTown.FormattingEnabled = True
    Me.cbTown.IntegralHeight = False
    Me.cbTown.Location = New System.Drawing.Point(106, 42)
    Me.cbTown.Name = "cbTown"
    Me.cbTown.Size = New System.Drawing.Size(200, 21)
    Me.cbTown.TabIndex = 35
    '
    'cbRegion
    '
    Me.cbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cbRegion.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cbRegion.FormattingEnabled = True
    Me.cbRegion.Items.AddRange(New Object() {"Abruzzo", "Basilicata", "Calabria", "Campania", "Emilia Romagna", "Friuli Venezia Giulia", "Lazio", "Liguria", "Lombardia", "Marche", "Molise", "Piemonte", "Puglia", "Sardegna", "Sicilia", "Toscana", "Trentino Alto Adige", "Umbria", "Valle d'Aosta", "Veneto"})
    Me.cbRegion.Location = New System.Drawing.Point(106, 10)
    Me.cbRegion.Name = "cbRegion"
    Me.cbRegion.Size = New System.Drawing.Size(200, 21)
    Me.cbRegion.TabIndex = 38
    '
    'Label16
    '
    Me.Label16.AutoSize = True
    Me.Label16.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label16.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.Label16.Location = New System.Drawing.Point(14, 13)
    Me.Label16.Name = "Label16"
    Me.Label16.Size = New System.Drawing.Size(50, 13)
    Me.Label16.TabIndex = 37
    Me.Label16.Text = "Regione"
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label9.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.Label9.Location = New System.Drawing.Point(14, 45)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(46, 13)
    Me.Label9.TabIndex = 36
    Me.Label9.Text = "Località"
    '
    'SplitContainer3
    '
    Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
    Me.SplitContainer3.Name = "SplitContainer3"
    '
    'SplitContainer3.Panel1
    '
    Me.SplitContainer3.Panel1.Controls.Add(Me.UnitsControl2)
    Me.SplitContainer3.Panel1.Controls.Add(Me.UnitsControl1)
    Me.SplitContainer3.Panel1.Controls.Add(Me.Label7)
    Me.SplitContainer3.Panel1.Controls.Add(Me.Label6)
    Me.SplitContainer3.Panel1Collapsed = True
    '
    'SplitContainer3.Panel2
    '
    Me.SplitContainer3.Panel2.Controls.Add(Me.Label8)
    Me.SplitContainer3.Panel2.Controls.Add(Me.ComboBox1)
    Me.SplitContainer3.Size = New System.Drawing.Size(128, 149)
    Me.SplitContainer3.SplitterDistance = 71
    Me.SplitContainer3.TabIndex = 0
    '
    'UnitsControl2
    '
    Me.UnitsControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.UnitsControl2.BackColor = System.Drawing.Color.Transparent
    Me.UnitsControl2.Location = New System.Drawing.Point(144, 59)
    Me.UnitsControl2.Margin = New System.Windows.Forms.Padding(0)
    Me.UnitsControl2.Name = "UnitsControl2"
    Me.UnitsControl2.Size = New System.Drawing.Size(164, 29)
    Me.UnitsControl2.TabIndex = 1
    '
    'UnitsControl1
    '
    Me.UnitsControl1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.UnitsControl1.BackColor = System.Drawing.Color.Transparent
    Me.UnitsControl1.Location = New System.Drawing.Point(144, 24)
    Me.UnitsControl1.Margin = New System.Windows.Forms.Padding(0)
    Me.UnitsControl1.Name = "UnitsControl1"
    Me.UnitsControl1.Size = New System.Drawing.Size(164, 29)
    Me.UnitsControl1.TabIndex = 1
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.Location = New System.Drawing.Point(33, 66)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(70, 13)
    Me.Label7.TabIndex = 0
    Me.Label7.Text = "Longitudine"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.Location = New System.Drawing.Point(33, 28)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(59, 13)
    Me.Label6.TabIndex = 0
    Me.Label6.Text = "Latitudine"
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label8.Location = New System.Drawing.Point(19, 34)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(98, 13)
    Me.Label8.TabIndex = 40
    Me.Label8.Text = "Isola o arcipelago"
    '
    'ComboBox1
    '
    Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.ComboBox1.FormattingEnabled = True
    Me.ComboBox1.Items.AddRange(New Object() {"Abruzzo", "Basilicata", "Calabria", "Campania", "Emilia Romagna", "Friuli Venezia Giulia", "Lazio", "Liguria", "Lombardia", "Marche", "Molise", "Piemonte", "Puglia", "Sardegna", "Sicilia", "Toscana", "Trentino Alto Adige", "Umbria", "Valle d'Aosta", "Veneto"})
    Me.ComboBox1.Location = New System.Drawing.Point(132, 31)
    Me.ComboBox1.Name = "ComboBox1"
    Me.ComboBox1.Size = New System.Drawing.Size(284, 21)
    Me.ComboBox1.TabIndex = 39
    '
    'SplitContainer4
    '
    Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.SplitContainer4.Location = New System.Drawing.Point(0, 108)
    Me.SplitContainer4.Name = "SplitContainer4"
    '
    'SplitContainer4.Panel1
    '
    Me.SplitContainer4.Panel1.Controls.Add(Me.SplitContainer1)
    '
    'SplitContainer4.Panel2
    '
    Me.SplitContainer4.Panel2.Controls.Add(Me.Label10)
    Me.SplitContainer4.Panel2.Controls.Add(Me.cbOldTOwn)
    Me.SplitContainer4.Panel2Collapsed = True
    Me.SplitContainer4.Size = New System.Drawing.Size(862, 149)
    Me.SplitContainer4.SplitterDistance = 184
    Me.SplitContainer4.TabIndex = 41
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Font = New System.Drawing.Font("Segoe UI", 8.25!)
    Me.Label10.ImeMode = System.Windows.Forms.ImeMode.NoControl
    Me.Label10.Location = New System.Drawing.Point(8, 14)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(50, 13)
    Me.Label10.TabIndex = 19
    Me.Label10.Text = "Comune"
    '
    'cbOldTOwn
    '
    Me.cbOldTOwn.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
          Or System.Windows.Forms.AnchorStyles.Left) _
          Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cbOldTOwn.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
    Me.cbOldTOwn.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
    Me.cbOldTOwn.BackColor = System.Drawing.Color.White
    Me.cbOldTOwn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
    Me.cbOldTOwn.FormattingEnabled = True
    Me.cbOldTOwn.Location = New System.Drawing.Point(80, 11)
    Me.cbOldTOwn.Name = "cbOldTOwn"
    Me.cbOldTOwn.Size = New System.Drawing.Size(580, 122)
    Me.cbOldTOwn.TabIndex = 18
    '
    'ToolStrip1
    '
    Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ControlLight
    Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.tdbAddress, Me.tdbOldTown, Me.tdbTown, Me.tdbIslands, Me.tdbCoordinates, Me.ToolStripSeparator1, Me.coordPreview})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
    Me.ToolStrip1.Size = New System.Drawing.Size(862, 25)
    Me.ToolStrip1.TabIndex = 42
    Me.ToolStrip1.Text = "ToolStrip1"
    '
    'ToolStripButton1
    '
    Me.ToolStripButton1.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
    Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
    Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.White
    Me.ToolStripButton1.Name = "ToolStripButton1"
    Me.ToolStripButton1.Size = New System.Drawing.Size(149, 22)
    Me.ToolStripButton1.Text = "Mostra su GoogleMaps"
    '
    'tdbAddress
    '
    Me.tdbAddress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tdbAddress.Image = CType(resources.GetObject("tdbAddress.Image"), System.Drawing.Image)
    Me.tdbAddress.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tdbAddress.Name = "tdbAddress"
    Me.tdbAddress.Size = New System.Drawing.Size(55, 22)
    Me.tdbAddress.Text = "Indirizzo"
    '
    'tdbOldTown
    '
    Me.tdbOldTown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tdbOldTown.Image = CType(resources.GetObject("tdbOldTown.Image"), System.Drawing.Image)
    Me.tdbOldTown.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tdbOldTown.Name = "tdbOldTown"
    Me.tdbOldTown.Size = New System.Drawing.Size(57, 22)
    Me.tdbOldTown.Text = "Comune"
    '
    'tdbTown
    '
    Me.tdbTown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tdbTown.Image = CType(resources.GetObject("tdbTown.Image"), System.Drawing.Image)
    Me.tdbTown.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tdbTown.Name = "tdbTown"
    Me.tdbTown.Size = New System.Drawing.Size(52, 22)
    Me.tdbTown.Text = "Località"
    '
    'tdbIslands
    '
    Me.tdbIslands.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tdbIslands.Image = CType(resources.GetObject("tdbIslands.Image"), System.Drawing.Image)
    Me.tdbIslands.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tdbIslands.Name = "tdbIslands"
    Me.tdbIslands.Size = New System.Drawing.Size(73, 22)
    Me.tdbIslands.Text = "Isole minori"
    '
    'tdbCoordinates
    '
    Me.tdbCoordinates.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.tdbCoordinates.Image = CType(resources.GetObject("tdbCoordinates.Image"), System.Drawing.Image)
    Me.tdbCoordinates.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.tdbCoordinates.Name = "tdbCoordinates"
    Me.tdbCoordinates.Size = New System.Drawing.Size(70, 22)
    Me.tdbCoordinates.Text = "Coordinate"
    '
    'ToolStripSeparator1
    '
    Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
    Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
    '
    'coordPreview
    '
    Me.coordPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.coordPreview.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.coordPreview.Image = CType(resources.GetObject("coordPreview.Image"), System.Drawing.Image)
    Me.coordPreview.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.coordPreview.Name = "coordPreview"
    Me.coordPreview.Size = New System.Drawing.Size(23, 22)
    Me.coordPreview.Text = "--"
    '
    'Label12
    '
    Me.Label12.BackColor = System.Drawing.Color.Transparent
    Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Label12.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.Label12.Location = New System.Drawing.Point(0, 25)
    Me.Label12.Name = "Label12"
    Me.Label12.Size = New System.Drawing.Size(862, 83)
    Me.Label12.TabIndex = 43
    Me.Label12.Text = "Label12"
    Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'LocationControl
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.Label12)
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.SplitContainer4)
    Me.Name = "LocationControl"
    Me.Size = New System.Drawing.Size(862, 257)
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer1.Panel1.ResumeLayout(False)
    Me.SplitContainer1.Panel2.ResumeLayout(False)
    CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer1.ResumeLayout(False)
    Me.SplitContainer2.Panel1.ResumeLayout(False)
    Me.SplitContainer2.Panel2.ResumeLayout(False)
    Me.SplitContainer2.Panel2.PerformLayout()
    CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer2.ResumeLayout(False)
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.SplitContainer3.Panel1.ResumeLayout(False)
    Me.SplitContainer3.Panel1.PerformLayout()
    Me.SplitContainer3.Panel2.ResumeLayout(False)
    Me.SplitContainer3.Panel2.PerformLayout()
    CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer3.ResumeLayout(False)
    Me.SplitContainer4.Panel1.ResumeLayout(False)
    Me.SplitContainer4.Panel2.ResumeLayout(False)
    Me.SplitContainer4.Panel2.PerformLayout()
    CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
    Me.SplitContainer4.ResumeLayout(False)
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label1 As Label
  Friend WithEvents Label2 As Label
  Friend WithEvents TextBox1 As TextBox
  Friend WithEvents TextBox2 As TextBox
  Friend WithEvents Label4 As Label
  Friend WithEvents TextBox4 As TextBox
  Friend WithEvents PictureBox1 As PictureBox
  Friend WithEvents SplitContainer1 As SplitContainer
  Friend WithEvents SplitContainer2 As SplitContainer
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents SplitContainer3 As SplitContainer
  Friend WithEvents cbTown As ComboBox
  Friend WithEvents cbRegion As ComboBox
  Friend WithEvents Label16 As Label
  Friend WithEvents Label9 As Label
  Friend WithEvents UnitsControl2 As UnitsControl
  Friend WithEvents UnitsControl1 As UnitsControl
  Friend WithEvents Label7 As Label
  Friend WithEvents Label6 As Label
  Friend WithEvents Label8 As Label
  Friend WithEvents ComboBox1 As ComboBox
  Friend WithEvents SplitContainer4 As SplitContainer
  Friend WithEvents Label10 As Label
  Friend WithEvents cbOldTOwn As ComboBox
  Friend WithEvents ToolStrip1 As ToolStrip
  Friend WithEvents ToolStripButton1 As ToolStripButton
  Friend WithEvents tdbAddress As ToolStripButton
  Friend WithEvents tdbOldTown As ToolStripButton
  Friend WithEvents tdbTown As ToolStripButton
  Friend WithEvents tdbIslands As ToolStripButton
  Friend WithEvents tdbCoordinates As ToolStripButton
  Friend WithEvents Label12 As Label
  Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
  Friend WithEvents coordPreview As ToolStripButton
  Friend WithEvents btnApply As Button
End Class
