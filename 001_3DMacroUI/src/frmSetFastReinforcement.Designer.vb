<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetFastReinforcement
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSetFastReinforcement))
        Me.ToolStrip7 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_Close = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_ApplyAndClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_Apply = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_Delete = New System.Windows.Forms.ToolStripButton()
        Me.GrB_Cerchiature = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RB_cerchiature = New System.Windows.Forms.RadioButton()
        Me.RB_architravi = New System.Windows.Forms.RadioButton()
        Me.CB_porta = New System.Windows.Forms.CheckBox()
        Me.CForm_Carchiature = New _3DMCore.cFormatInput()
        Me.Label_Cerchiature = New System.Windows.Forms.Label()
        Me.CombB_Cerchiature = New System.Windows.Forms.ComboBox()
        Me.RB_OneLevel_Cerchiature = New System.Windows.Forms.RadioButton()
        Me.RB_AllLevel_Cerchiature = New System.Windows.Forms.RadioButton()
        Me.CB_Cerchiature = New System.Windows.Forms.CheckBox()
        Me.CombB_Wall = New System.Windows.Forms.ComboBox()
        Me.GrB_Cordoli = New System.Windows.Forms.GroupBox()
        Me.RB_OneLevel_Cordoli = New System.Windows.Forms.RadioButton()
        Me.RB_AllLevel_Cordoli = New System.Windows.Forms.RadioButton()
        Me.CForm_Cordoli = New _3DMCore.cFormatInput()
        Me.CB_Cordoli = New System.Windows.Forms.CheckBox()
        Me.Label_Cordoli = New System.Windows.Forms.Label()
        Me.CombB_Cordoli = New System.Windows.Forms.ComboBox()
        Me.GrB_Walls = New System.Windows.Forms.GroupBox()
        Me.RB_AllLevel_Wall = New System.Windows.Forms.RadioButton()
        Me.CB_AllWalls = New System.Windows.Forms.CheckBox()
        Me.RB_OneLevel_Wall = New System.Windows.Forms.RadioButton()
        Me.CB_Fasce_ = New System.Windows.Forms.CheckBox()
        Me.CB_Maschi = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RB_Armox_Wall = New System.Windows.Forms.RadioButton()
        Me.RB_MuraturaArmata_Wall = New System.Windows.Forms.RadioButton()
        Me.CForm_Armox_Wall = New _3DMCore.cFormatInput()
        Me.CForm_MuraturaArmata_Wall = New _3DMCore.cFormatInput()
        Me.RB_CAM_Wall = New System.Windows.Forms.RadioButton()
        Me.CForm_Wall_CAM = New _3DMCore.cFormatInput()
        Me.RB_Fibers_Wall = New System.Windows.Forms.RadioButton()
        Me.CForm_Wall_Fiber = New _3DMCore.cFormatInput()
        Me.CB_Wall = New System.Windows.Forms.CheckBox()
        Me.GrB_Catene = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BarInput1 = New _3DMCore.BarInput()
        Me.Label_position_Catene = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.UnitsControl2 = New _3DMCore.UnitsControl()
        Me.UnitsControl7 = New _3DMCore.UnitsControl()
        Me.Label_Steel_Catene = New System.Windows.Forms.Label()
        Me.CombB_Steel = New System.Windows.Forms.ComboBox()
        Me.CB_Catene = New System.Windows.Forms.CheckBox()
        Me.RB_OneLevel_Catene = New System.Windows.Forms.RadioButton()
        Me.RB_AllLevel_Catene = New System.Windows.Forms.RadioButton()
        Me.CombB_Catene = New System.Windows.Forms.ComboBox()
        Me.ToolStrip7.SuspendLayout()
        Me.GrB_Cerchiature.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GrB_Cordoli.SuspendLayout()
        Me.GrB_Walls.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GrB_Catene.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip7
        '
        Me.ToolStrip7.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ToolStrip7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip7.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip7.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_Close, Me.ToolStripButton_ApplyAndClose, Me.ToolStripButton_Apply, Me.ToolStripButton_Delete})
        Me.ToolStrip7.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStrip7.Location = New System.Drawing.Point(0, 560)
        Me.ToolStrip7.Name = "ToolStrip7"
        Me.ToolStrip7.Padding = New System.Windows.Forms.Padding(0)
        Me.ToolStrip7.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip7.Size = New System.Drawing.Size(853, 30)
        Me.ToolStrip7.TabIndex = 21
        Me.ToolStrip7.Text = "ToolStrip7"
        '
        'ToolStripButton_Close
        '
        Me.ToolStripButton_Close.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_Close.Image = CType(resources.GetObject("ToolStripButton_Close.Image"), System.Drawing.Image)
        Me.ToolStripButton_Close.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton_Close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_Close.Margin = New System.Windows.Forms.Padding(0, 1, 30, 2)
        Me.ToolStripButton_Close.Name = "ToolStripButton_Close"
        Me.ToolStripButton_Close.Size = New System.Drawing.Size(68, 27)
        Me.ToolStripButton_Close.Text = "Chiudi"
        '
        'ToolStripButton_ApplyAndClose
        '
        Me.ToolStripButton_ApplyAndClose.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_ApplyAndClose.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ToolStripButton_ApplyAndClose.Image = CType(resources.GetObject("ToolStripButton_ApplyAndClose.Image"), System.Drawing.Image)
        Me.ToolStripButton_ApplyAndClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton_ApplyAndClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_ApplyAndClose.Name = "ToolStripButton_ApplyAndClose"
        Me.ToolStripButton_ApplyAndClose.Size = New System.Drawing.Size(118, 27)
        Me.ToolStripButton_ApplyAndClose.Text = "Applica e chiudi"
        Me.ToolStripButton_ApplyAndClose.ToolTipText = "Applica le impostazioni correnti e chiude la finestra"
        '
        'ToolStripButton_Apply
        '
        Me.ToolStripButton_Apply.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_Apply.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ToolStripButton_Apply.Image = CType(resources.GetObject("ToolStripButton_Apply.Image"), System.Drawing.Image)
        Me.ToolStripButton_Apply.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton_Apply.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_Apply.Name = "ToolStripButton_Apply"
        Me.ToolStripButton_Apply.Size = New System.Drawing.Size(73, 27)
        Me.ToolStripButton_Apply.Text = "Applica"
        Me.ToolStripButton_Apply.ToolTipText = "Applica le impostazioni correnti"
        '
        'ToolStripButton_Delete
        '
        Me.ToolStripButton_Delete.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripButton_Delete.Image = CType(resources.GetObject("ToolStripButton_Delete.Image"), System.Drawing.Image)
        Me.ToolStripButton_Delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton_Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_Delete.Name = "ToolStripButton_Delete"
        Me.ToolStripButton_Delete.Size = New System.Drawing.Size(78, 27)
        Me.ToolStripButton_Delete.Text = "Cancella"
        '
        'GrB_Cerchiature
        '
        Me.GrB_Cerchiature.Controls.Add(Me.Panel3)
        Me.GrB_Cerchiature.Controls.Add(Me.CombB_Cerchiature)
        Me.GrB_Cerchiature.Controls.Add(Me.RB_OneLevel_Cerchiature)
        Me.GrB_Cerchiature.Controls.Add(Me.RB_AllLevel_Cerchiature)
        Me.GrB_Cerchiature.Controls.Add(Me.CB_Cerchiature)
        Me.GrB_Cerchiature.Location = New System.Drawing.Point(12, 12)
        Me.GrB_Cerchiature.Name = "GrB_Cerchiature"
        Me.GrB_Cerchiature.Size = New System.Drawing.Size(829, 96)
        Me.GrB_Cerchiature.TabIndex = 26
        Me.GrB_Cerchiature.TabStop = False
        Me.GrB_Cerchiature.Text = "      Cerchiature/Architravi"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.RB_cerchiature)
        Me.Panel3.Controls.Add(Me.RB_architravi)
        Me.Panel3.Controls.Add(Me.CB_porta)
        Me.Panel3.Controls.Add(Me.CForm_Carchiature)
        Me.Panel3.Controls.Add(Me.Label_Cerchiature)
        Me.Panel3.Location = New System.Drawing.Point(313, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(510, 78)
        Me.Panel3.TabIndex = 32
        '
        'RB_cerchiature
        '
        Me.RB_cerchiature.AutoSize = True
        Me.RB_cerchiature.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RB_cerchiature.Location = New System.Drawing.Point(7, 44)
        Me.RB_cerchiature.Name = "RB_cerchiature"
        Me.RB_cerchiature.Size = New System.Drawing.Size(79, 17)
        Me.RB_cerchiature.TabIndex = 33
        Me.RB_cerchiature.TabStop = True
        Me.RB_cerchiature.Text = "Cerchiature"
        Me.RB_cerchiature.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_cerchiature.UseVisualStyleBackColor = True
        '
        'RB_architravi
        '
        Me.RB_architravi.AutoSize = True
        Me.RB_architravi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RB_architravi.Location = New System.Drawing.Point(7, 9)
        Me.RB_architravi.Name = "RB_architravi"
        Me.RB_architravi.Size = New System.Drawing.Size(69, 17)
        Me.RB_architravi.TabIndex = 32
        Me.RB_architravi.TabStop = True
        Me.RB_architravi.Text = "Architravi"
        Me.RB_architravi.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_architravi.UseVisualStyleBackColor = True
        '
        'CB_porta
        '
        Me.CB_porta.AutoSize = True
        Me.CB_porta.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CB_porta.Location = New System.Drawing.Point(167, 45)
        Me.CB_porta.Name = "CB_porta"
        Me.CB_porta.Size = New System.Drawing.Size(78, 17)
        Me.CB_porta.TabIndex = 31
        Me.CB_porta.Text = "Vano porta"
        Me.CB_porta.UseVisualStyleBackColor = True
        '
        'CForm_Carchiature
        '
        Me.CForm_Carchiature.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CForm_Carchiature.AutoSize = True
        Me.CForm_Carchiature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CForm_Carchiature.BackColor = System.Drawing.Color.Transparent
        Me.CForm_Carchiature.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CForm_Carchiature.Location = New System.Drawing.Point(266, 21)
        Me.CForm_Carchiature.Name = "CForm_Carchiature"
        Me.CForm_Carchiature.Size = New System.Drawing.Size(242, 55)
        Me.CForm_Carchiature.TabIndex = 6
        '
        'Label_Cerchiature
        '
        Me.Label_Cerchiature.AutoSize = True
        Me.Label_Cerchiature.Location = New System.Drawing.Point(402, 5)
        Me.Label_Cerchiature.Name = "Label_Cerchiature"
        Me.Label_Cerchiature.Size = New System.Drawing.Size(68, 13)
        Me.Label_Cerchiature.TabIndex = 22
        Me.Label_Cerchiature.Text = "Formato asta"
        '
        'CombB_Cerchiature
        '
        Me.CombB_Cerchiature.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombB_Cerchiature.Enabled = False
        Me.CombB_Cerchiature.FormattingEnabled = True
        Me.CombB_Cerchiature.Location = New System.Drawing.Point(190, 55)
        Me.CombB_Cerchiature.Name = "CombB_Cerchiature"
        Me.CombB_Cerchiature.Size = New System.Drawing.Size(117, 21)
        Me.CombB_Cerchiature.TabIndex = 28
        '
        'RB_OneLevel_Cerchiature
        '
        Me.RB_OneLevel_Cerchiature.AutoSize = True
        Me.RB_OneLevel_Cerchiature.Location = New System.Drawing.Point(9, 56)
        Me.RB_OneLevel_Cerchiature.Name = "RB_OneLevel_Cerchiature"
        Me.RB_OneLevel_Cerchiature.Size = New System.Drawing.Size(167, 17)
        Me.RB_OneLevel_Cerchiature.TabIndex = 30
        Me.RB_OneLevel_Cerchiature.TabStop = True
        Me.RB_OneLevel_Cerchiature.Text = "Applica alle aperture del livello" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RB_OneLevel_Cerchiature.UseVisualStyleBackColor = True
        '
        'RB_AllLevel_Cerchiature
        '
        Me.RB_AllLevel_Cerchiature.AutoSize = True
        Me.RB_AllLevel_Cerchiature.Location = New System.Drawing.Point(9, 21)
        Me.RB_AllLevel_Cerchiature.Name = "RB_AllLevel_Cerchiature"
        Me.RB_AllLevel_Cerchiature.Size = New System.Drawing.Size(146, 17)
        Me.RB_AllLevel_Cerchiature.TabIndex = 29
        Me.RB_AllLevel_Cerchiature.TabStop = True
        Me.RB_AllLevel_Cerchiature.Text = "Applica a tutte le aperture"
        Me.RB_AllLevel_Cerchiature.UseVisualStyleBackColor = True
        '
        'CB_Cerchiature
        '
        Me.CB_Cerchiature.AutoSize = True
        Me.CB_Cerchiature.Location = New System.Drawing.Point(9, 0)
        Me.CB_Cerchiature.Name = "CB_Cerchiature"
        Me.CB_Cerchiature.Size = New System.Drawing.Size(15, 14)
        Me.CB_Cerchiature.TabIndex = 0
        Me.CB_Cerchiature.UseVisualStyleBackColor = True
        '
        'CombB_Wall
        '
        Me.CombB_Wall.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombB_Wall.Enabled = False
        Me.CombB_Wall.FormattingEnabled = True
        Me.CombB_Wall.Location = New System.Drawing.Point(190, 144)
        Me.CombB_Wall.Name = "CombB_Wall"
        Me.CombB_Wall.Size = New System.Drawing.Size(117, 21)
        Me.CombB_Wall.TabIndex = 28
        '
        'GrB_Cordoli
        '
        Me.GrB_Cordoli.Controls.Add(Me.RB_OneLevel_Cordoli)
        Me.GrB_Cordoli.Controls.Add(Me.RB_AllLevel_Cordoli)
        Me.GrB_Cordoli.Controls.Add(Me.CForm_Cordoli)
        Me.GrB_Cordoli.Controls.Add(Me.CB_Cordoli)
        Me.GrB_Cordoli.Controls.Add(Me.Label_Cordoli)
        Me.GrB_Cordoli.Controls.Add(Me.CombB_Cordoli)
        Me.GrB_Cordoli.Location = New System.Drawing.Point(12, 114)
        Me.GrB_Cordoli.Name = "GrB_Cordoli"
        Me.GrB_Cordoli.Size = New System.Drawing.Size(829, 96)
        Me.GrB_Cordoli.TabIndex = 27
        Me.GrB_Cordoli.TabStop = False
        Me.GrB_Cordoli.Text = "      Cordoli di piano"
        '
        'RB_OneLevel_Cordoli
        '
        Me.RB_OneLevel_Cordoli.AutoSize = True
        Me.RB_OneLevel_Cordoli.Location = New System.Drawing.Point(9, 56)
        Me.RB_OneLevel_Cordoli.Name = "RB_OneLevel_Cordoli"
        Me.RB_OneLevel_Cordoli.Size = New System.Drawing.Size(122, 17)
        Me.RB_OneLevel_Cordoli.TabIndex = 30
        Me.RB_OneLevel_Cordoli.TabStop = True
        Me.RB_OneLevel_Cordoli.Text = "Applica solo al livello" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RB_OneLevel_Cordoli.UseVisualStyleBackColor = True
        '
        'RB_AllLevel_Cordoli
        '
        Me.RB_AllLevel_Cordoli.AutoSize = True
        Me.RB_AllLevel_Cordoli.Location = New System.Drawing.Point(9, 23)
        Me.RB_AllLevel_Cordoli.Name = "RB_AllLevel_Cordoli"
        Me.RB_AllLevel_Cordoli.Size = New System.Drawing.Size(119, 17)
        Me.RB_AllLevel_Cordoli.TabIndex = 29
        Me.RB_AllLevel_Cordoli.TabStop = True
        Me.RB_AllLevel_Cordoli.Text = "Applica a tutti i livelli"
        Me.RB_AllLevel_Cordoli.UseVisualStyleBackColor = True
        '
        'CForm_Cordoli
        '
        Me.CForm_Cordoli.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CForm_Cordoli.AutoSize = True
        Me.CForm_Cordoli.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CForm_Cordoli.BackColor = System.Drawing.Color.Transparent
        Me.CForm_Cordoli.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CForm_Cordoli.Location = New System.Drawing.Point(579, 35)
        Me.CForm_Cordoli.Name = "CForm_Cordoli"
        Me.CForm_Cordoli.Size = New System.Drawing.Size(242, 55)
        Me.CForm_Cordoli.TabIndex = 6
        '
        'CB_Cordoli
        '
        Me.CB_Cordoli.AutoSize = True
        Me.CB_Cordoli.Location = New System.Drawing.Point(9, 0)
        Me.CB_Cordoli.Name = "CB_Cordoli"
        Me.CB_Cordoli.Size = New System.Drawing.Size(15, 14)
        Me.CB_Cordoli.TabIndex = 1
        Me.CB_Cordoli.UseVisualStyleBackColor = True
        '
        'Label_Cordoli
        '
        Me.Label_Cordoli.AutoSize = True
        Me.Label_Cordoli.Location = New System.Drawing.Point(719, 19)
        Me.Label_Cordoli.Name = "Label_Cordoli"
        Me.Label_Cordoli.Size = New System.Drawing.Size(68, 13)
        Me.Label_Cordoli.TabIndex = 22
        Me.Label_Cordoli.Text = "Formato asta"
        '
        'CombB_Cordoli
        '
        Me.CombB_Cordoli.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombB_Cordoli.Enabled = False
        Me.CombB_Cordoli.FormattingEnabled = True
        Me.CombB_Cordoli.Location = New System.Drawing.Point(190, 55)
        Me.CombB_Cordoli.Name = "CombB_Cordoli"
        Me.CombB_Cordoli.Size = New System.Drawing.Size(117, 21)
        Me.CombB_Cordoli.TabIndex = 28
        '
        'GrB_Walls
        '
        Me.GrB_Walls.Controls.Add(Me.RB_AllLevel_Wall)
        Me.GrB_Walls.Controls.Add(Me.CB_AllWalls)
        Me.GrB_Walls.Controls.Add(Me.RB_OneLevel_Wall)
        Me.GrB_Walls.Controls.Add(Me.CombB_Wall)
        Me.GrB_Walls.Controls.Add(Me.CB_Fasce_)
        Me.GrB_Walls.Controls.Add(Me.CB_Maschi)
        Me.GrB_Walls.Controls.Add(Me.Panel1)
        Me.GrB_Walls.Controls.Add(Me.CB_Wall)
        Me.GrB_Walls.Location = New System.Drawing.Point(12, 216)
        Me.GrB_Walls.Name = "GrB_Walls"
        Me.GrB_Walls.Size = New System.Drawing.Size(829, 188)
        Me.GrB_Walls.TabIndex = 28
        Me.GrB_Walls.TabStop = False
        Me.GrB_Walls.Text = "      Rinforzi sulle Pareti"
        '
        'RB_AllLevel_Wall
        '
        Me.RB_AllLevel_Wall.AutoSize = True
        Me.RB_AllLevel_Wall.Location = New System.Drawing.Point(9, 111)
        Me.RB_AllLevel_Wall.Name = "RB_AllLevel_Wall"
        Me.RB_AllLevel_Wall.Size = New System.Drawing.Size(119, 17)
        Me.RB_AllLevel_Wall.TabIndex = 29
        Me.RB_AllLevel_Wall.TabStop = True
        Me.RB_AllLevel_Wall.Text = "Applica a tutti i livelli"
        Me.RB_AllLevel_Wall.UseVisualStyleBackColor = True
        '
        'CB_AllWalls
        '
        Me.CB_AllWalls.AutoSize = True
        Me.CB_AllWalls.Location = New System.Drawing.Point(9, 27)
        Me.CB_AllWalls.Name = "CB_AllWalls"
        Me.CB_AllWalls.Size = New System.Drawing.Size(139, 17)
        Me.CB_AllWalls.TabIndex = 38
        Me.CB_AllWalls.Text = "Applica a tutta la Parete"
        Me.CB_AllWalls.UseVisualStyleBackColor = True
        '
        'RB_OneLevel_Wall
        '
        Me.RB_OneLevel_Wall.AutoSize = True
        Me.RB_OneLevel_Wall.Location = New System.Drawing.Point(9, 145)
        Me.RB_OneLevel_Wall.Name = "RB_OneLevel_Wall"
        Me.RB_OneLevel_Wall.Size = New System.Drawing.Size(122, 17)
        Me.RB_OneLevel_Wall.TabIndex = 30
        Me.RB_OneLevel_Wall.TabStop = True
        Me.RB_OneLevel_Wall.Text = "Applica solo al livello" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RB_OneLevel_Wall.UseVisualStyleBackColor = True
        '
        'CB_Fasce_
        '
        Me.CB_Fasce_.AutoSize = True
        Me.CB_Fasce_.Location = New System.Drawing.Point(9, 73)
        Me.CB_Fasce_.Name = "CB_Fasce_"
        Me.CB_Fasce_.Size = New System.Drawing.Size(112, 17)
        Me.CB_Fasce_.TabIndex = 37
        Me.CB_Fasce_.Text = "Applica alle Fasce"
        Me.CB_Fasce_.UseVisualStyleBackColor = True
        '
        'CB_Maschi
        '
        Me.CB_Maschi.AutoSize = True
        Me.CB_Maschi.Location = New System.Drawing.Point(9, 50)
        Me.CB_Maschi.Name = "CB_Maschi"
        Me.CB_Maschi.Size = New System.Drawing.Size(109, 17)
        Me.CB_Maschi.TabIndex = 36
        Me.CB_Maschi.Text = "Applica ai Maschi"
        Me.CB_Maschi.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.RB_Armox_Wall)
        Me.Panel1.Controls.Add(Me.RB_MuraturaArmata_Wall)
        Me.Panel1.Controls.Add(Me.CForm_Armox_Wall)
        Me.Panel1.Controls.Add(Me.CForm_MuraturaArmata_Wall)
        Me.Panel1.Controls.Add(Me.RB_CAM_Wall)
        Me.Panel1.Controls.Add(Me.CForm_Wall_CAM)
        Me.Panel1.Controls.Add(Me.RB_Fibers_Wall)
        Me.Panel1.Controls.Add(Me.CForm_Wall_Fiber)
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(313, 11)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(510, 171)
        Me.Panel1.TabIndex = 33
        '
        'RB_Armox_Wall
        '
        Me.RB_Armox_Wall.AutoSize = True
        Me.RB_Armox_Wall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RB_Armox_Wall.Location = New System.Drawing.Point(266, 92)
        Me.RB_Armox_Wall.Name = "RB_Armox_Wall"
        Me.RB_Armox_Wall.Size = New System.Drawing.Size(95, 17)
        Me.RB_Armox_Wall.TabIndex = 36
        Me.RB_Armox_Wall.TabStop = True
        Me.RB_Armox_Wall.Text = "Formato Armox"
        Me.RB_Armox_Wall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_Armox_Wall.UseVisualStyleBackColor = True
        '
        'RB_MuraturaArmata_Wall
        '
        Me.RB_MuraturaArmata_Wall.AutoSize = True
        Me.RB_MuraturaArmata_Wall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RB_MuraturaArmata_Wall.Location = New System.Drawing.Point(7, 92)
        Me.RB_MuraturaArmata_Wall.Name = "RB_MuraturaArmata_Wall"
        Me.RB_MuraturaArmata_Wall.Size = New System.Drawing.Size(143, 17)
        Me.RB_MuraturaArmata_Wall.TabIndex = 35
        Me.RB_MuraturaArmata_Wall.TabStop = True
        Me.RB_MuraturaArmata_Wall.Text = "Formato Muratura armata"
        Me.RB_MuraturaArmata_Wall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_MuraturaArmata_Wall.UseVisualStyleBackColor = True
        '
        'CForm_Armox_Wall
        '
        Me.CForm_Armox_Wall.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CForm_Armox_Wall.AutoSize = True
        Me.CForm_Armox_Wall.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CForm_Armox_Wall.BackColor = System.Drawing.Color.Transparent
        Me.CForm_Armox_Wall.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CForm_Armox_Wall.Location = New System.Drawing.Point(265, 109)
        Me.CForm_Armox_Wall.Name = "CForm_Armox_Wall"
        Me.CForm_Armox_Wall.Size = New System.Drawing.Size(242, 55)
        Me.CForm_Armox_Wall.TabIndex = 34
        '
        'CForm_MuraturaArmata_Wall
        '
        Me.CForm_MuraturaArmata_Wall.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CForm_MuraturaArmata_Wall.AutoSize = True
        Me.CForm_MuraturaArmata_Wall.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CForm_MuraturaArmata_Wall.BackColor = System.Drawing.Color.Transparent
        Me.CForm_MuraturaArmata_Wall.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CForm_MuraturaArmata_Wall.Location = New System.Drawing.Point(7, 109)
        Me.CForm_MuraturaArmata_Wall.Name = "CForm_MuraturaArmata_Wall"
        Me.CForm_MuraturaArmata_Wall.Size = New System.Drawing.Size(242, 55)
        Me.CForm_MuraturaArmata_Wall.TabIndex = 33
        '
        'RB_CAM_Wall
        '
        Me.RB_CAM_Wall.AutoSize = True
        Me.RB_CAM_Wall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RB_CAM_Wall.Location = New System.Drawing.Point(266, 3)
        Me.RB_CAM_Wall.Name = "RB_CAM_Wall"
        Me.RB_CAM_Wall.Size = New System.Drawing.Size(89, 17)
        Me.RB_CAM_Wall.TabIndex = 32
        Me.RB_CAM_Wall.TabStop = True
        Me.RB_CAM_Wall.Text = "Formato CAM"
        Me.RB_CAM_Wall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_CAM_Wall.UseVisualStyleBackColor = True
        '
        'CForm_Wall_CAM
        '
        Me.CForm_Wall_CAM.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CForm_Wall_CAM.AutoSize = True
        Me.CForm_Wall_CAM.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CForm_Wall_CAM.BackColor = System.Drawing.Color.Transparent
        Me.CForm_Wall_CAM.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CForm_Wall_CAM.Location = New System.Drawing.Point(265, 20)
        Me.CForm_Wall_CAM.Name = "CForm_Wall_CAM"
        Me.CForm_Wall_CAM.Size = New System.Drawing.Size(242, 55)
        Me.CForm_Wall_CAM.TabIndex = 31
        '
        'RB_Fibers_Wall
        '
        Me.RB_Fibers_Wall.AutoSize = True
        Me.RB_Fibers_Wall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RB_Fibers_Wall.Location = New System.Drawing.Point(7, 3)
        Me.RB_Fibers_Wall.Name = "RB_Fibers_Wall"
        Me.RB_Fibers_Wall.Size = New System.Drawing.Size(153, 17)
        Me.RB_Fibers_Wall.TabIndex = 31
        Me.RB_Fibers_Wall.TabStop = True
        Me.RB_Fibers_Wall.Text = "Formato Materiali Compositi"
        Me.RB_Fibers_Wall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_Fibers_Wall.UseVisualStyleBackColor = True
        '
        'CForm_Wall_Fiber
        '
        Me.CForm_Wall_Fiber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CForm_Wall_Fiber.AutoSize = True
        Me.CForm_Wall_Fiber.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CForm_Wall_Fiber.BackColor = System.Drawing.Color.Transparent
        Me.CForm_Wall_Fiber.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CForm_Wall_Fiber.Location = New System.Drawing.Point(7, 20)
        Me.CForm_Wall_Fiber.Name = "CForm_Wall_Fiber"
        Me.CForm_Wall_Fiber.Size = New System.Drawing.Size(242, 55)
        Me.CForm_Wall_Fiber.TabIndex = 6
        '
        'CB_Wall
        '
        Me.CB_Wall.AutoSize = True
        Me.CB_Wall.Location = New System.Drawing.Point(9, 0)
        Me.CB_Wall.Name = "CB_Wall"
        Me.CB_Wall.Size = New System.Drawing.Size(15, 14)
        Me.CB_Wall.TabIndex = 2
        Me.CB_Wall.UseVisualStyleBackColor = True
        '
        'GrB_Catene
        '
        Me.GrB_Catene.Controls.Add(Me.Panel2)
        Me.GrB_Catene.Controls.Add(Me.CB_Catene)
        Me.GrB_Catene.Controls.Add(Me.RB_OneLevel_Catene)
        Me.GrB_Catene.Controls.Add(Me.RB_AllLevel_Catene)
        Me.GrB_Catene.Controls.Add(Me.CombB_Catene)
        Me.GrB_Catene.Location = New System.Drawing.Point(12, 410)
        Me.GrB_Catene.Name = "GrB_Catene"
        Me.GrB_Catene.Size = New System.Drawing.Size(829, 137)
        Me.GrB_Catene.TabIndex = 30
        Me.GrB_Catene.TabStop = False
        Me.GrB_Catene.Text = "      Catene fuori piano"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BarInput1)
        Me.Panel2.Controls.Add(Me.Label_position_Catene)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.UnitsControl2)
        Me.Panel2.Controls.Add(Me.UnitsControl7)
        Me.Panel2.Controls.Add(Me.Label_Steel_Catene)
        Me.Panel2.Controls.Add(Me.CombB_Steel)
        Me.Panel2.Location = New System.Drawing.Point(313, 13)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(510, 118)
        Me.Panel2.TabIndex = 37
        '
        'BarInput1
        '
        Me.BarInput1.Location = New System.Drawing.Point(6, 66)
        Me.BarInput1.Name = "BarInput1"
        Me.BarInput1.Size = New System.Drawing.Size(301, 37)
        Me.BarInput1.TabIndex = 36
        '
        'Label_position_Catene
        '
        Me.Label_position_Catene.AutoSize = True
        Me.Label_position_Catene.Location = New System.Drawing.Point(313, 79)
        Me.Label_position_Catene.Name = "Label_position_Catene"
        Me.Label_position_Catene.Size = New System.Drawing.Size(73, 13)
        Me.Label_position_Catene.TabIndex = 38
        Me.Label_position_Catene.Text = "Quota relativa"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(313, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "fy ="
        '
        'UnitsControl2
        '
        Me.UnitsControl2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl2.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl2.Location = New System.Drawing.Point(390, 68)
        Me.UnitsControl2.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl2.Name = "UnitsControl2"
        Me.UnitsControl2.Size = New System.Drawing.Size(119, 35)
        Me.UnitsControl2.TabIndex = 37
        '
        'UnitsControl7
        '
        Me.UnitsControl7.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.UnitsControl7.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl7.Location = New System.Drawing.Point(343, 15)
        Me.UnitsControl7.Margin = New System.Windows.Forms.Padding(0)
        Me.UnitsControl7.Name = "UnitsControl7"
        Me.UnitsControl7.Size = New System.Drawing.Size(166, 35)
        Me.UnitsControl7.TabIndex = 33
        '
        'Label_Steel_Catene
        '
        Me.Label_Steel_Catene.AutoSize = True
        Me.Label_Steel_Catene.Location = New System.Drawing.Point(3, 26)
        Me.Label_Steel_Catene.Name = "Label_Steel_Catene"
        Me.Label_Steel_Catene.Size = New System.Drawing.Size(76, 13)
        Me.Label_Steel_Catene.TabIndex = 31
        Me.Label_Steel_Catene.Text = "Tipo di acciaio"
        '
        'CombB_Steel
        '
        Me.CombB_Steel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombB_Steel.FormattingEnabled = True
        Me.CombB_Steel.Location = New System.Drawing.Point(85, 23)
        Me.CombB_Steel.Name = "CombB_Steel"
        Me.CombB_Steel.Size = New System.Drawing.Size(149, 21)
        Me.CombB_Steel.TabIndex = 32
        '
        'CB_Catene
        '
        Me.CB_Catene.AutoSize = True
        Me.CB_Catene.Location = New System.Drawing.Point(9, 0)
        Me.CB_Catene.Name = "CB_Catene"
        Me.CB_Catene.Size = New System.Drawing.Size(15, 14)
        Me.CB_Catene.TabIndex = 4
        Me.CB_Catene.UseVisualStyleBackColor = True
        '
        'RB_OneLevel_Catene
        '
        Me.RB_OneLevel_Catene.AutoSize = True
        Me.RB_OneLevel_Catene.Location = New System.Drawing.Point(9, 57)
        Me.RB_OneLevel_Catene.Name = "RB_OneLevel_Catene"
        Me.RB_OneLevel_Catene.Size = New System.Drawing.Size(122, 17)
        Me.RB_OneLevel_Catene.TabIndex = 30
        Me.RB_OneLevel_Catene.TabStop = True
        Me.RB_OneLevel_Catene.Text = "Applica solo al livello" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RB_OneLevel_Catene.UseVisualStyleBackColor = True
        '
        'RB_AllLevel_Catene
        '
        Me.RB_AllLevel_Catene.AutoSize = True
        Me.RB_AllLevel_Catene.Location = New System.Drawing.Point(9, 24)
        Me.RB_AllLevel_Catene.Name = "RB_AllLevel_Catene"
        Me.RB_AllLevel_Catene.Size = New System.Drawing.Size(119, 17)
        Me.RB_AllLevel_Catene.TabIndex = 29
        Me.RB_AllLevel_Catene.TabStop = True
        Me.RB_AllLevel_Catene.Text = "Applica a tutti i livelli"
        Me.RB_AllLevel_Catene.UseVisualStyleBackColor = True
        '
        'CombB_Catene
        '
        Me.CombB_Catene.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CombB_Catene.Enabled = False
        Me.CombB_Catene.FormattingEnabled = True
        Me.CombB_Catene.Location = New System.Drawing.Point(190, 56)
        Me.CombB_Catene.Name = "CombB_Catene"
        Me.CombB_Catene.Size = New System.Drawing.Size(117, 21)
        Me.CombB_Catene.TabIndex = 28
        '
        'frmSetFastReinforcement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrB_Catene)
        Me.Controls.Add(Me.GrB_Walls)
        Me.Controls.Add(Me.GrB_Cordoli)
        Me.Controls.Add(Me.GrB_Cerchiature)
        Me.Controls.Add(Me.ToolStrip7)
        Me.Name = "frmSetFastReinforcement"
        Me.Size = New System.Drawing.Size(853, 590)
        Me.ToolStrip7.ResumeLayout(False)
        Me.ToolStrip7.PerformLayout()
        Me.GrB_Cerchiature.ResumeLayout(False)
        Me.GrB_Cerchiature.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GrB_Cordoli.ResumeLayout(False)
        Me.GrB_Cordoli.PerformLayout()
        Me.GrB_Walls.ResumeLayout(False)
        Me.GrB_Walls.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GrB_Catene.ResumeLayout(False)
        Me.GrB_Catene.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip7 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton_Close As System.Windows.Forms.ToolStripButton
    Friend WithEvents GrB_Cerchiature As System.Windows.Forms.GroupBox
    Friend WithEvents Label_Cerchiature As System.Windows.Forms.Label
    Friend WithEvents CombB_Wall As System.Windows.Forms.ComboBox
    Friend WithEvents RB_OneLevel_Cerchiature As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AllLevel_Cerchiature As System.Windows.Forms.RadioButton
    Friend WithEvents CForm_Carchiature As _3DMCore.cFormatInput
    Friend WithEvents GrB_Cordoli As System.Windows.Forms.GroupBox
    Friend WithEvents RB_OneLevel_Cordoli As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AllLevel_Cordoli As System.Windows.Forms.RadioButton
    Friend WithEvents CForm_Cordoli As _3DMCore.cFormatInput
    Friend WithEvents CombB_Cerchiature As System.Windows.Forms.ComboBox
    Friend WithEvents Label_Cordoli As System.Windows.Forms.Label
    Friend WithEvents GrB_Walls As System.Windows.Forms.GroupBox
    Friend WithEvents RB_OneLevel_Wall As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AllLevel_Wall As System.Windows.Forms.RadioButton
    Friend WithEvents CForm_Wall_Fiber As _3DMCore.cFormatInput
    Friend WithEvents CombB_Cordoli As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripButton_ApplyAndClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton_Apply As System.Windows.Forms.ToolStripButton
    Friend WithEvents GrB_Catene As System.Windows.Forms.GroupBox
    Friend WithEvents RB_OneLevel_Catene As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AllLevel_Catene As System.Windows.Forms.RadioButton
    Friend WithEvents CombB_Catene As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label

    Friend WithEvents UnitsControl7 As _3DMCore.UnitsControl
    Friend WithEvents Label_Steel_Catene As System.Windows.Forms.Label
    Friend WithEvents CombB_Steel As System.Windows.Forms.ComboBox
    Friend WithEvents BarInput1 As _3DMCore.BarInput
    Friend WithEvents CB_Catene As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Wall As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Cordoli As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Cerchiature As System.Windows.Forms.CheckBox
    Friend WithEvents CForm_Wall_CAM As _3DMCore.cFormatInput
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RB_CAM_Wall As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Fibers_Wall As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents UnitsControl2 As _3DMCore.UnitsControl
    Friend WithEvents Label_position_Catene As System.Windows.Forms.Label
    Friend WithEvents ToolStripButton_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents CB_porta As System.Windows.Forms.CheckBox
    Friend WithEvents CB_AllWalls As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Fasce_ As System.Windows.Forms.CheckBox
    Friend WithEvents CB_Maschi As System.Windows.Forms.CheckBox
    Friend WithEvents RB_Armox_Wall As System.Windows.Forms.RadioButton
    Friend WithEvents RB_MuraturaArmata_Wall As System.Windows.Forms.RadioButton
    Friend WithEvents CForm_Armox_Wall As _3DMCore.cFormatInput
    Friend WithEvents CForm_MuraturaArmata_Wall As _3DMCore.cFormatInput
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RB_cerchiature As RadioButton
    Friend WithEvents RB_architravi As RadioButton
End Class
