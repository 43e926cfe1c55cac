Partial Class frmDetailsOnElementTemplates
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDetailsOnElementTemplates))
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView12.RowHeadersDefaultCellStyle = DataGridViewCellStyle15
        Me.DataGridView12.RowHeadersVisible = False
        Me.DataGridView12.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        resources.ApplyResources(Me.DataGridViewTextBoxColumn16, "DataGridViewTextBoxColumn16")
        Me.DataGridViewTextBoxColumn16.Name = "DataGridViewTextBoxColumn16"
        Me.DataGridViewTextBoxColumn16.ReadOnly = True
        resources.ApplyResources(Me.DataGridViewTextBoxColumn17, "DataGridViewTextBoxColumn17")
        Me.DataGridViewTextBoxColumn17.Name = "DataGridViewTextBoxColumn17"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn18, "DataGridViewTextBoxColumn18")
        Me.DataGridViewTextBoxColumn18.Name = "DataGridViewTextBoxColumn18"
        Me.DataGridViewTextBoxColumn18.ReadOnly = True
        Me.ToolStrip19.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip19.ImageScalingSize = New System.Drawing.Size(17, 17)
        Me.ToolStrip19.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel22, Me.ToolStripLabel23})
        Me.ToolStrip19.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Table
        resources.ApplyResources(Me.ToolStrip19, "ToolStrip19")
        Me.ToolStrip19.Name = "ToolStrip19"
        Me.ToolStrip19.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        resources.ApplyResources(Me.ToolStripLabel22, "ToolStripLabel22")
        Me.ToolStripLabel22.Name = "ToolStripLabel22"
        Me.ToolStripLabel23.Name = "ToolStripLabel23"
        Me.ToolStripLabel23.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        resources.ApplyResources(Me.ToolStripLabel23, "ToolStripLabel23")
        resources.ApplyResources(Me.Label82, "Label82")
        Me.Label82.Name = "Label82"
        resources.ApplyResources(Me.Label167, "Label167")
        Me.Label167.Name = "Label167"
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage10)
        Me.TabControl1.Controls.Add(Me.TabPage11)
        Me.TabControl1.Controls.Add(Me.TabPage12)
        Me.TabControl1.Controls.Add(Me.TabPage15)
        Me.TabControl1.Controls.Add(Me.TabPage16)
        Me.TabControl1.Controls.Add(Me.TabPage17)
        Me.TabControl1.Controls.Add(Me.TabPage18)
        Me.TabControl1.Controls.Add(Me.TabPage19)
        Me.TabControl1.Controls.Add(Me.TabPage20)
        Me.TabControl1.Controls.Add(Me.TabPage21)
        Me.TabControl1.Controls.Add(Me.TabPage22)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage28)
        Me.TabControl1.Controls.Add(Me.TabPage29)
        Me.TabControl1.Controls.Add(Me.TabPage30)
        Me.TabControl1.ForegroundColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedForegroundColor = System.Drawing.Color.Black
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.Panel3)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.GroupBox13)
        Me.Panel3.Controls.Add(Me.SplitContainer4)
        Me.Panel3.Controls.Add(Me.GroupBox9)
        Me.Panel3.Controls.Add(Me.GroupBox25)
        Me.Panel3.Controls.Add(Me.GroupBox24)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'GroupBox13
        '
        resources.ApplyResources(Me.GroupBox13, "GroupBox13")
        Me.GroupBox13.Controls.Add(Me.SplitContainer3)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.TabStop = False
        '
        'SplitContainer3
        '
        resources.ApplyResources(Me.SplitContainer3, "SplitContainer3")
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.PictureBox2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.TableLayoutPanel1)
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.White
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Label74, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label75, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox3, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox4, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox6, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox7, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ComboBox8, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl13, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl16, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl17, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl27, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl28, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.UnitsControl29, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label76, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label77, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label78, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label79, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label80, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label81, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label83, 0, 6)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Label74
        '
        Me.Label74.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'Label75
        '
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.BackColor = System.Drawing.Color.Silver
        Me.Label75.Name = "Label75"
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Name = "ComboBox1"
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ComboBox3, "ComboBox3")
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Name = "ComboBox3"
        '
        'ComboBox4
        '
        Me.ComboBox4.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ComboBox4, "ComboBox4")
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Name = "ComboBox4"
        '
        'ComboBox6
        '
        Me.ComboBox6.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ComboBox6, "ComboBox6")
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Name = "ComboBox6"
        '
        'ComboBox7
        '
        Me.ComboBox7.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ComboBox7, "ComboBox7")
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Name = "ComboBox7"
        '
        'ComboBox8
        '
        Me.ComboBox8.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.ComboBox8, "ComboBox8")
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Name = "ComboBox8"
        '
        'UnitsControl13
        '
        resources.ApplyResources(Me.UnitsControl13, "UnitsControl13")
        Me.UnitsControl13.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl13.Name = "UnitsControl13"
        '
        'UnitsControl16
        '
        resources.ApplyResources(Me.UnitsControl16, "UnitsControl16")
        Me.UnitsControl16.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl16.Name = "UnitsControl16"
        '
        'UnitsControl17
        '
        resources.ApplyResources(Me.UnitsControl17, "UnitsControl17")
        Me.UnitsControl17.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl17.Name = "UnitsControl17"
        '
        'UnitsControl27
        '
        resources.ApplyResources(Me.UnitsControl27, "UnitsControl27")
        Me.UnitsControl27.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl27.Name = "UnitsControl27"
        '
        'UnitsControl28
        '
        resources.ApplyResources(Me.UnitsControl28, "UnitsControl28")
        Me.UnitsControl28.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl28.Name = "UnitsControl28"
        '
        'UnitsControl29
        '
        resources.ApplyResources(Me.UnitsControl29, "UnitsControl29")
        Me.UnitsControl29.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl29.Name = "UnitsControl29"
        '
        'Label76
        '
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.BackColor = System.Drawing.Color.Silver
        Me.Label76.Name = "Label76"
        '
        'Label77
        '
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label77.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label77.Name = "Label77"
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label78.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label78.Name = "Label78"
        '
        'Label79
        '
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label79.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label79.Name = "Label79"
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label80.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label80.Name = "Label80"
        '
        'Label81
        '
        resources.ApplyResources(Me.Label81, "Label81")
        Me.Label81.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label81.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label81.Name = "Label81"
        '
        'Label83
        '
        resources.ApplyResources(Me.Label83, "Label83")
        Me.Label83.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label83.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label83.Name = "Label83"
        '
        'SplitContainer4
        '
        resources.ApplyResources(Me.SplitContainer4, "SplitContainer4")
        Me.SplitContainer4.Name = "SplitContainer4"
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.GroupBox23)
        Me.SplitContainer4.Panel1Collapsed = True
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.GroupBox12)
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.Label91)
        Me.GroupBox23.Controls.Add(Me.Label87)
        Me.GroupBox23.Controls.Add(Me.UnitsControl37)
        Me.GroupBox23.Controls.Add(Me.Label5)
        Me.GroupBox23.Controls.Add(Me.UnitsControl2)
        Me.GroupBox23.Controls.Add(Me.Label132)
        Me.GroupBox23.Controls.Add(Me.CFormatInput17)
        resources.ApplyResources(Me.GroupBox23, "GroupBox23")
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.TabStop = False
        '
        'Label91
        '
        Me.Label91.BackColor = System.Drawing.Color.White
        Me.Label91.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label91, "Label91")
        Me.Label91.Name = "Label91"
        '
        'Label87
        '
        resources.ApplyResources(Me.Label87, "Label87")
        Me.Label87.Name = "Label87"
        '
        'UnitsControl37
        '
        resources.ApplyResources(Me.UnitsControl37, "UnitsControl37")
        Me.UnitsControl37.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl37.Name = "UnitsControl37"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'UnitsControl2
        '
        resources.ApplyResources(Me.UnitsControl2, "UnitsControl2")
        Me.UnitsControl2.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl2.Name = "UnitsControl2"
        '
        'Label132
        '
        resources.ApplyResources(Me.Label132, "Label132")
        Me.Label132.Name = "Label132"
        '
        'CFormatInput17
        '
        resources.ApplyResources(Me.CFormatInput17, "CFormatInput17")
        Me.CFormatInput17.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput17.Name = "CFormatInput17"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.UnitsControl31)
        Me.GroupBox12.Controls.Add(Me.UnitsControl30)
        Me.GroupBox12.Controls.Add(Me.Label86)
        Me.GroupBox12.Controls.Add(Me.Label84)
        resources.ApplyResources(Me.GroupBox12, "GroupBox12")
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.TabStop = False
        '
        'UnitsControl31
        '
        resources.ApplyResources(Me.UnitsControl31, "UnitsControl31")
        Me.UnitsControl31.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl31.Name = "UnitsControl31"
        '
        'UnitsControl30
        '
        resources.ApplyResources(Me.UnitsControl30, "UnitsControl30")
        Me.UnitsControl30.BackColor = System.Drawing.Color.Transparent
        Me.UnitsControl30.Name = "UnitsControl30"
        '
        'Label86
        '
        resources.ApplyResources(Me.Label86, "Label86")
        Me.Label86.Name = "Label86"
        '
        'Label84
        '
        resources.ApplyResources(Me.Label84, "Label84")
        Me.Label84.Name = "Label84"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.RadioButton30)
        Me.GroupBox9.Controls.Add(Me.RadioButton31)
        resources.ApplyResources(Me.GroupBox9, "GroupBox9")
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.TabStop = False
        '
        'RadioButton30
        '
        resources.ApplyResources(Me.RadioButton30, "RadioButton30")
        Me.RadioButton30.Name = "RadioButton30"
        Me.RadioButton30.TabStop = True
        Me.RadioButton30.UseVisualStyleBackColor = True
        '
        'RadioButton31
        '
        resources.ApplyResources(Me.RadioButton31, "RadioButton31")
        Me.RadioButton31.Name = "RadioButton31"
        Me.RadioButton31.TabStop = True
        Me.RadioButton31.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.RadioButton8)
        Me.GroupBox25.Controls.Add(Me.RadioButton15)
        resources.ApplyResources(Me.GroupBox25, "GroupBox25")
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.TabStop = False
        '
        'RadioButton8
        '
        resources.ApplyResources(Me.RadioButton8, "RadioButton8")
        Me.RadioButton8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton15
        '
        resources.ApplyResources(Me.RadioButton15, "RadioButton15")
        Me.RadioButton15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.TabStop = True
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        resources.ApplyResources(Me.GroupBox24, "GroupBox24")
        Me.GroupBox24.Controls.Add(Me.LinkLabel1)
        Me.GroupBox24.Controls.Add(Me.RadioButton33)
        Me.GroupBox24.Controls.Add(Me.RadioButton32)
        Me.GroupBox24.Controls.Add(Me.Label144)
        Me.GroupBox24.Controls.Add(Me.UnitsControl80)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.TabStop = False
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        '
        'RadioButton33
        '
        resources.ApplyResources(Me.RadioButton33, "RadioButton33")
        Me.RadioButton33.Name = "RadioButton33"
        Me.RadioButton33.TabStop = True
        Me.RadioButton33.UseVisualStyleBackColor = True
        '
        'RadioButton32
        '
        resources.ApplyResources(Me.RadioButton32, "RadioButton32")
        Me.RadioButton32.Name = "RadioButton32"
        Me.RadioButton32.TabStop = True
        Me.RadioButton32.UseVisualStyleBackColor = True
        '
        'Label144
        '
        resources.ApplyResources(Me.Label144, "Label144")
        Me.Label144.Name = "Label144"
        '
        'UnitsControl80
        '
        resources.ApplyResources(Me.UnitsControl80, "UnitsControl80")
        Me.UnitsControl80.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl80.Name = "UnitsControl80"
        '
        'TabPage4
        '
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.BackColor = System.Drawing.Color.White
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Name = "TabPage4"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.White
        Me.TabPage9.Controls.Add(Me.Panel6)
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.Control
        Me.Panel6.Controls.Add(Me.GroupBox2)
        Me.Panel6.Controls.Add(Me.GroupBox4)
        Me.Panel6.Controls.Add(Me.GroupBox1)
        resources.ApplyResources(Me.Panel6, "Panel6")
        Me.Panel6.Name = "Panel6"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CFormatInput3)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CFormatInput3
        '
        resources.ApplyResources(Me.CFormatInput3, "CFormatInput3")
        Me.CFormatInput3.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput3.Name = "CFormatInput3"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.UnitsControl58)
        Me.GroupBox4.Controls.Add(Me.RadioButton9)
        Me.GroupBox4.Controls.Add(Me.RadioButton10)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'UnitsControl58
        '
        resources.ApplyResources(Me.UnitsControl58, "UnitsControl58")
        Me.UnitsControl58.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl58.Name = "UnitsControl58"
        '
        'RadioButton9
        '
        resources.ApplyResources(Me.RadioButton9, "RadioButton9")
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.TabStop = True
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        resources.ApplyResources(Me.RadioButton10, "RadioButton10")
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.TabStop = True
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton29)
        Me.GroupBox1.Controls.Add(Me.RadioButton5)
        Me.GroupBox1.Controls.Add(Me.RadioButton6)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'RadioButton29
        '
        resources.ApplyResources(Me.RadioButton29, "RadioButton29")
        Me.RadioButton29.Name = "RadioButton29"
        Me.RadioButton29.TabStop = True
        Me.RadioButton29.UseVisualStyleBackColor = True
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
        'TabPage10
        '
        Me.TabPage10.BackColor = System.Drawing.Color.White
        Me.TabPage10.Controls.Add(Me.Label28)
        resources.ApplyResources(Me.TabPage10, "TabPage10")
        Me.TabPage10.Name = "TabPage10"
        '
        'Label28
        '
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'TabPage11
        '
        Me.TabPage11.BackColor = System.Drawing.Color.White
        Me.TabPage11.Controls.Add(Me.Label22)
        resources.ApplyResources(Me.TabPage11, "TabPage11")
        Me.TabPage11.Name = "TabPage11"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'TabPage12
        '
        Me.TabPage12.BackColor = System.Drawing.Color.White
        Me.TabPage12.Controls.Add(Me.Label21)
        resources.ApplyResources(Me.TabPage12, "TabPage12")
        Me.TabPage12.Name = "TabPage12"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'TabPage15
        '
        Me.TabPage15.BackColor = System.Drawing.Color.White
        Me.TabPage15.Controls.Add(Me.Panel10)
        resources.ApplyResources(Me.TabPage15, "TabPage15")
        Me.TabPage15.Name = "TabPage15"
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.SystemColors.Control
        Me.Panel10.Controls.Add(Me.TableLayoutPanel5)
        resources.ApplyResources(Me.Panel10, "Panel10")
        Me.Panel10.Name = "Panel10"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.TableLayoutPanel5, "TableLayoutPanel5")
        Me.TableLayoutPanel5.Controls.Add(Me.Label94, 0, 6)
        Me.TableLayoutPanel5.Controls.Add(Me.CFormatInput10, 2, 6)
        Me.TableLayoutPanel5.Controls.Add(Me.Label96, 0, 5)
        Me.TableLayoutPanel5.Controls.Add(Me.CFormatInput9, 2, 5)
        Me.TableLayoutPanel5.Controls.Add(Me.Label101, 2, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.CFormatInput8, 2, 4)
        Me.TableLayoutPanel5.Controls.Add(Me.Label97, 0, 4)
        Me.TableLayoutPanel5.Controls.Add(Me.CFormatInput7, 2, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.Label99, 0, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.Label100, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.CFormatInput4, 2, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Label102, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.Label103, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label104, 3, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.ComboBox25, 1, 6)
        Me.TableLayoutPanel5.Controls.Add(Me.ComboBox26, 1, 5)
        Me.TableLayoutPanel5.Controls.Add(Me.ComboBox27, 1, 4)
        Me.TableLayoutPanel5.Controls.Add(Me.ComboBox30, 1, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.ComboBox29, 1, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.ComboBox28, 1, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox1, 3, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox2, 3, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox3, 3, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox4, 3, 4)
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox5, 3, 5)
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox6, 3, 6)
        Me.TableLayoutPanel5.Controls.Add(Me.CFormatInput6, 2, 2)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        '
        'Label94
        '
        resources.ApplyResources(Me.Label94, "Label94")
        Me.Label94.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label94.Name = "Label94"
        '
        'CFormatInput10
        '
        resources.ApplyResources(Me.CFormatInput10, "CFormatInput10")
        Me.CFormatInput10.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput10.Name = "CFormatInput10"
        '
        'Label96
        '
        resources.ApplyResources(Me.Label96, "Label96")
        Me.Label96.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label96.Name = "Label96"
        '
        'CFormatInput9
        '
        resources.ApplyResources(Me.CFormatInput9, "CFormatInput9")
        Me.CFormatInput9.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput9.Name = "CFormatInput9"
        '
        'Label101
        '
        resources.ApplyResources(Me.Label101, "Label101")
        Me.Label101.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label101.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label101.Name = "Label101"
        '
        'CFormatInput8
        '
        resources.ApplyResources(Me.CFormatInput8, "CFormatInput8")
        Me.CFormatInput8.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput8.Name = "CFormatInput8"
        '
        'Label97
        '
        resources.ApplyResources(Me.Label97, "Label97")
        Me.Label97.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label97.Name = "Label97"
        '
        'CFormatInput7
        '
        resources.ApplyResources(Me.CFormatInput7, "CFormatInput7")
        Me.CFormatInput7.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput7.Name = "CFormatInput7"
        '
        'Label99
        '
        resources.ApplyResources(Me.Label99, "Label99")
        Me.Label99.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label99.Name = "Label99"
        '
        'Label100
        '
        resources.ApplyResources(Me.Label100, "Label100")
        Me.Label100.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label100.Name = "Label100"
        '
        'CFormatInput4
        '
        resources.ApplyResources(Me.CFormatInput4, "CFormatInput4")
        Me.CFormatInput4.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput4.Name = "CFormatInput4"
        '
        'Label102
        '
        resources.ApplyResources(Me.Label102, "Label102")
        Me.Label102.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label102.Name = "Label102"
        '
        'Label103
        '
        resources.ApplyResources(Me.Label103, "Label103")
        Me.Label103.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label103.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label103.Name = "Label103"
        '
        'Label104
        '
        resources.ApplyResources(Me.Label104, "Label104")
        Me.Label104.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label104.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label104.Name = "Label104"
        '
        'ComboBox25
        '
        Me.ComboBox25.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ComboBox25, "ComboBox25")
        Me.ComboBox25.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox25.FormattingEnabled = True
        Me.ComboBox25.Items.AddRange(New Object() {resources.GetString("ComboBox25.Items"), resources.GetString("ComboBox25.Items1"), resources.GetString("ComboBox25.Items2")})
        Me.ComboBox25.Name = "ComboBox25"
        '
        'ComboBox26
        '
        Me.ComboBox26.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ComboBox26, "ComboBox26")
        Me.ComboBox26.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox26.FormattingEnabled = True
        Me.ComboBox26.Items.AddRange(New Object() {resources.GetString("ComboBox26.Items"), resources.GetString("ComboBox26.Items1"), resources.GetString("ComboBox26.Items2")})
        Me.ComboBox26.Name = "ComboBox26"
        '
        'ComboBox27
        '
        Me.ComboBox27.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ComboBox27, "ComboBox27")
        Me.ComboBox27.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox27.FormattingEnabled = True
        Me.ComboBox27.Items.AddRange(New Object() {resources.GetString("ComboBox27.Items"), resources.GetString("ComboBox27.Items1"), resources.GetString("ComboBox27.Items2")})
        Me.ComboBox27.Name = "ComboBox27"
        '
        'ComboBox30
        '
        Me.ComboBox30.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ComboBox30, "ComboBox30")
        Me.ComboBox30.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox30.FormattingEnabled = True
        Me.ComboBox30.Items.AddRange(New Object() {resources.GetString("ComboBox30.Items"), resources.GetString("ComboBox30.Items1"), resources.GetString("ComboBox30.Items2")})
        Me.ComboBox30.Name = "ComboBox30"
        '
        'ComboBox29
        '
        Me.ComboBox29.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ComboBox29, "ComboBox29")
        Me.ComboBox29.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox29.FormattingEnabled = True
        Me.ComboBox29.Items.AddRange(New Object() {resources.GetString("ComboBox29.Items"), resources.GetString("ComboBox29.Items1"), resources.GetString("ComboBox29.Items2")})
        Me.ComboBox29.Name = "ComboBox29"
        '
        'ComboBox28
        '
        Me.ComboBox28.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.ComboBox28, "ComboBox28")
        Me.ComboBox28.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox28.FormattingEnabled = True
        Me.ComboBox28.Items.AddRange(New Object() {resources.GetString("ComboBox28.Items"), resources.GetString("ComboBox28.Items1"), resources.GetString("ComboBox28.Items2")})
        Me.ComboBox28.Name = "ComboBox28"
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'TextBox2
        '
        resources.ApplyResources(Me.TextBox2, "TextBox2")
        Me.TextBox2.Name = "TextBox2"
        '
        'TextBox3
        '
        resources.ApplyResources(Me.TextBox3, "TextBox3")
        Me.TextBox3.Name = "TextBox3"
        '
        'TextBox4
        '
        resources.ApplyResources(Me.TextBox4, "TextBox4")
        Me.TextBox4.Name = "TextBox4"
        '
        'TextBox5
        '
        resources.ApplyResources(Me.TextBox5, "TextBox5")
        Me.TextBox5.Name = "TextBox5"
        '
        'TextBox6
        '
        resources.ApplyResources(Me.TextBox6, "TextBox6")
        Me.TextBox6.Name = "TextBox6"
        '
        'CFormatInput6
        '
        resources.ApplyResources(Me.CFormatInput6, "CFormatInput6")
        Me.CFormatInput6.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput6.Name = "CFormatInput6"
        '
        'TabPage16
        '
        Me.TabPage16.BackColor = System.Drawing.Color.White
        Me.TabPage16.Controls.Add(Me.Panel11)
        resources.ApplyResources(Me.TabPage16, "TabPage16")
        Me.TabPage16.Name = "TabPage16"
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.SystemColors.Control
        Me.Panel11.Controls.Add(Me.TableLayoutPanel6)
        resources.ApplyResources(Me.Panel11, "Panel11")
        Me.Panel11.Name = "Panel11"
        '
        'TableLayoutPanel6
        '
        resources.ApplyResources(Me.TableLayoutPanel6, "TableLayoutPanel6")
        Me.TableLayoutPanel6.Controls.Add(Me.Label72, 0, 1)
        Me.TableLayoutPanel6.Controls.Add(Me.Label73, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label93, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.UnitsControl51, 1, 1)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        '
        'Label72
        '
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label72.Name = "Label72"
        '
        'Label73
        '
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label73.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label73.Name = "Label73"
        '
        'Label93
        '
        resources.ApplyResources(Me.Label93, "Label93")
        Me.Label93.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label93.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label93.Name = "Label93"
        '
        'UnitsControl51
        '
        resources.ApplyResources(Me.UnitsControl51, "UnitsControl51")
        Me.UnitsControl51.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl51.Name = "UnitsControl51"
        '
        'TabPage17
        '
        Me.TabPage17.BackColor = System.Drawing.Color.White
        Me.TabPage17.Controls.Add(Me.Panel12)
        resources.ApplyResources(Me.TabPage17, "TabPage17")
        Me.TabPage17.Name = "TabPage17"
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.SystemColors.Control
        Me.Panel12.Controls.Add(Me.TableLayoutPanel7)
        resources.ApplyResources(Me.Panel12, "Panel12")
        Me.Panel12.Name = "Panel12"
        '
        'TableLayoutPanel7
        '
        resources.ApplyResources(Me.TableLayoutPanel7, "TableLayoutPanel7")
        Me.TableLayoutPanel7.Controls.Add(Me.Label107, 0, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.UnitsControl52, 0, 3)
        Me.TableLayoutPanel7.Controls.Add(Me.Label95, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.Label98, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label105, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.UnitsControl49, 1, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.Label106, 0, 2)
        Me.TableLayoutPanel7.Controls.Add(Me.UnitsControl50, 1, 2)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        '
        'Label107
        '
        resources.ApplyResources(Me.Label107, "Label107")
        Me.Label107.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label107.Name = "Label107"
        '
        'UnitsControl52
        '
        resources.ApplyResources(Me.UnitsControl52, "UnitsControl52")
        Me.UnitsControl52.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl52.Name = "UnitsControl52"
        '
        'Label95
        '
        resources.ApplyResources(Me.Label95, "Label95")
        Me.Label95.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label95.Name = "Label95"
        '
        'Label98
        '
        resources.ApplyResources(Me.Label98, "Label98")
        Me.Label98.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label98.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label98.Name = "Label98"
        '
        'Label105
        '
        resources.ApplyResources(Me.Label105, "Label105")
        Me.Label105.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label105.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label105.Name = "Label105"
        '
        'UnitsControl49
        '
        resources.ApplyResources(Me.UnitsControl49, "UnitsControl49")
        Me.UnitsControl49.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl49.Name = "UnitsControl49"
        '
        'Label106
        '
        resources.ApplyResources(Me.Label106, "Label106")
        Me.Label106.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label106.Name = "Label106"
        '
        'UnitsControl50
        '
        resources.ApplyResources(Me.UnitsControl50, "UnitsControl50")
        Me.UnitsControl50.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl50.Name = "UnitsControl50"
        '
        'TabPage18
        '
        Me.TabPage18.BackColor = System.Drawing.Color.White
        Me.TabPage18.Controls.Add(Me.Panel13)
        resources.ApplyResources(Me.TabPage18, "TabPage18")
        Me.TabPage18.Name = "TabPage18"
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.SystemColors.Control
        Me.Panel13.Controls.Add(Me.TableLayoutPanel9)
        resources.ApplyResources(Me.Panel13, "Panel13")
        Me.Panel13.Name = "Panel13"
        '
        'TableLayoutPanel9
        '
        resources.ApplyResources(Me.TableLayoutPanel9, "TableLayoutPanel9")
        Me.TableLayoutPanel9.Controls.Add(Me.Label111, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.Label112, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.Label113, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.UnitsControl54, 1, 1)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        '
        'Label111
        '
        resources.ApplyResources(Me.Label111, "Label111")
        Me.Label111.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label111.Name = "Label111"
        '
        'Label112
        '
        resources.ApplyResources(Me.Label112, "Label112")
        Me.Label112.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label112.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label112.Name = "Label112"
        '
        'Label113
        '
        resources.ApplyResources(Me.Label113, "Label113")
        Me.Label113.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label113.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label113.Name = "Label113"
        '
        'UnitsControl54
        '
        resources.ApplyResources(Me.UnitsControl54, "UnitsControl54")
        Me.UnitsControl54.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl54.Name = "UnitsControl54"
        '
        'TabPage19
        '
        Me.TabPage19.BackColor = System.Drawing.Color.White
        Me.TabPage19.Controls.Add(Me.Panel14)
        resources.ApplyResources(Me.TabPage19, "TabPage19")
        Me.TabPage19.Name = "TabPage19"
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.SystemColors.Control
        Me.Panel14.Controls.Add(Me.TableLayoutPanel10)
        resources.ApplyResources(Me.Panel14, "Panel14")
        Me.Panel14.Name = "Panel14"
        '
        'TableLayoutPanel10
        '
        resources.ApplyResources(Me.TableLayoutPanel10, "TableLayoutPanel10")
        Me.TableLayoutPanel10.Controls.Add(Me.Label114, 0, 3)
        Me.TableLayoutPanel10.Controls.Add(Me.UnitsControl55, 0, 3)
        Me.TableLayoutPanel10.Controls.Add(Me.Label115, 0, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.Label116, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.Label117, 0, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.UnitsControl56, 1, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.Label118, 0, 2)
        Me.TableLayoutPanel10.Controls.Add(Me.UnitsControl57, 1, 2)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        '
        'Label114
        '
        resources.ApplyResources(Me.Label114, "Label114")
        Me.Label114.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label114.Name = "Label114"
        '
        'UnitsControl55
        '
        resources.ApplyResources(Me.UnitsControl55, "UnitsControl55")
        Me.UnitsControl55.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl55.Name = "UnitsControl55"
        '
        'Label115
        '
        resources.ApplyResources(Me.Label115, "Label115")
        Me.Label115.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label115.Name = "Label115"
        '
        'Label116
        '
        resources.ApplyResources(Me.Label116, "Label116")
        Me.Label116.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Label116.ForeColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.Label116.Name = "Label116"
        '
        'Label117
        '
        resources.ApplyResources(Me.Label117, "Label117")
        Me.Label117.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label117.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label117.Name = "Label117"
        '
        'UnitsControl56
        '
        resources.ApplyResources(Me.UnitsControl56, "UnitsControl56")
        Me.UnitsControl56.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl56.Name = "UnitsControl56"
        '
        'Label118
        '
        resources.ApplyResources(Me.Label118, "Label118")
        Me.Label118.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label118.Name = "Label118"
        '
        'UnitsControl57
        '
        resources.ApplyResources(Me.UnitsControl57, "UnitsControl57")
        Me.UnitsControl57.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl57.Name = "UnitsControl57"
        '
        'TabPage20
        '
        Me.TabPage20.BackColor = System.Drawing.Color.White
        Me.TabPage20.Controls.Add(Me.Panel15)
        resources.ApplyResources(Me.TabPage20, "TabPage20")
        Me.TabPage20.Name = "TabPage20"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.SplitContainer1)
        Me.Panel15.Controls.Add(Me.ToolStrip8)
        resources.ApplyResources(Me.Panel15, "Panel15")
        Me.Panel15.Name = "Panel15"
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CGraph1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView4)
        '
        'CGraph1
        '
        resources.ApplyResources(Me.CGraph1, "CGraph1")
        Me.CGraph1.Name = "CGraph1"
        '
        'DataGridView4
        '
        Me.DataGridView4.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Tempo, Me.Valore})
        resources.ApplyResources(Me.DataGridView4, "DataGridView4")
        Me.DataGridView4.Name = "DataGridView4"
        '
        'Tempo
        '
        resources.ApplyResources(Me.Tempo, "Tempo")
        Me.Tempo.Name = "Tempo"
        '
        'Valore
        '
        resources.ApplyResources(Me.Valore, "Valore")
        Me.Valore.Name = "Valore"
        '
        'ToolStrip8
        '
        Me.ToolStrip8.ImageScalingSize = New System.Drawing.Size(17, 17)
        Me.ToolStrip8.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel11, Me.ToolStripTextBox1, Me.ToolStripSeparator5, Me.ToolStripButton4})
        resources.ApplyResources(Me.ToolStrip8, "ToolStrip8")
        Me.ToolStrip8.Name = "ToolStrip8"
        '
        'ToolStripLabel11
        '
        Me.ToolStripLabel11.Name = "ToolStripLabel11"
        resources.ApplyResources(Me.ToolStripLabel11, "ToolStripLabel11")
        '
        'ToolStripTextBox1
        '
        resources.ApplyResources(Me.ToolStripTextBox1, "ToolStripTextBox1")
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ToolStripButton4
        '
        resources.ApplyResources(Me.ToolStripButton4, "ToolStripButton4")
        Me.ToolStripButton4.Name = "ToolStripButton4"
        '
        'TabPage21
        '
        Me.TabPage21.BackColor = System.Drawing.Color.White
        Me.TabPage21.Controls.Add(Me.Panel17)
        resources.ApplyResources(Me.TabPage21, "TabPage21")
        Me.TabPage21.Name = "TabPage21"
        '
        'Panel17
        '
        Me.Panel17.BackColor = System.Drawing.SystemColors.Control
        Me.Panel17.Controls.Add(Me.TabControl4)
        Me.Panel17.Controls.Add(Me.TableLayoutPanel20)
        Me.Panel17.Controls.Add(Me.Label31)
        Me.Panel17.Controls.Add(Me.Label85)
        Me.Panel17.Controls.Add(Me.SimpleUnitsControl5)
        Me.Panel17.Controls.Add(Me.ToolStrip22)
        Me.Panel17.Controls.Add(Me.Label131)
        resources.ApplyResources(Me.Panel17, "Panel17")
        Me.Panel17.Name = "Panel17"
        '
        'TabControl4
        '
        resources.ApplyResources(Me.TabControl4, "TabControl4")
        Me.TabControl4.Controls.Add(Me.TabPage31)
        Me.TabControl4.Controls.Add(Me.TabPage32)
        Me.TabControl4.Controls.Add(Me.TabPage33)
        Me.TabControl4.Controls.Add(Me.TabPage34)
        Me.TabControl4.Controls.Add(Me.TabPage35)
        Me.TabControl4.Controls.Add(Me.TabPage36)
        Me.TabControl4.Controls.Add(Me.TabPage37)
        Me.TabControl4.ForegroundColor = System.Drawing.Color.Black
        Me.TabControl4.Name = "TabControl4"
        Me.TabControl4.SelectedForegroundColor = System.Drawing.Color.Black
        Me.TabControl4.SelectedIndex = 0
        Me.TabControl4.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        '
        'TabPage31
        '
        Me.TabPage31.BackColor = System.Drawing.Color.White
        Me.TabPage31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage31.Controls.Add(Me.PictureBox7)
        Me.TabPage31.Controls.Add(Me.TableLayoutPanel12)
        Me.TabPage31.Controls.Add(Me.CFormatInput14)
        Me.TabPage31.Controls.Add(Me.Label32)
        resources.ApplyResources(Me.TabPage31, "TabPage31")
        Me.TabPage31.Name = "TabPage31"
        '
        'PictureBox7
        '
        Me.PictureBox7.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'TableLayoutPanel12
        '
        resources.ApplyResources(Me.TableLayoutPanel12, "TableLayoutPanel12")
        Me.TableLayoutPanel12.Controls.Add(Me.Label50, 1, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.Label51, 0, 0)
        Me.TableLayoutPanel12.Controls.Add(Me.UnitsControl63, 1, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.UnitsControl68, 1, 5)
        Me.TableLayoutPanel12.Controls.Add(Me.UnitsControl65, 1, 2)
        Me.TableLayoutPanel12.Controls.Add(Me.UnitsControl64, 1, 3)
        Me.TableLayoutPanel12.Controls.Add(Me.RichLabel24, 0, 4)
        Me.TableLayoutPanel12.Controls.Add(Me.UnitsControl66, 1, 4)
        Me.TableLayoutPanel12.Controls.Add(Me.RichLabel22, 0, 3)
        Me.TableLayoutPanel12.Controls.Add(Me.RichLabel23, 0, 2)
        Me.TableLayoutPanel12.Controls.Add(Me.RichLabel21, 0, 1)
        Me.TableLayoutPanel12.Controls.Add(Me.Label33, 0, 5)
        Me.TableLayoutPanel12.Name = "TableLayoutPanel12"
        '
        'Label50
        '
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label50.ForeColor = System.Drawing.Color.Black
        Me.Label50.Name = "Label50"
        '
        'Label51
        '
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label51.ForeColor = System.Drawing.Color.Black
        Me.Label51.Name = "Label51"
        '
        'UnitsControl63
        '
        resources.ApplyResources(Me.UnitsControl63, "UnitsControl63")
        Me.UnitsControl63.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl63.Name = "UnitsControl63"
        '
        'UnitsControl68
        '
        resources.ApplyResources(Me.UnitsControl68, "UnitsControl68")
        Me.UnitsControl68.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl68.Name = "UnitsControl68"
        '
        'UnitsControl65
        '
        resources.ApplyResources(Me.UnitsControl65, "UnitsControl65")
        Me.UnitsControl65.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl65.Name = "UnitsControl65"
        '
        'UnitsControl64
        '
        resources.ApplyResources(Me.UnitsControl64, "UnitsControl64")
        Me.UnitsControl64.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl64.Name = "UnitsControl64"
        '
        'RichLabel24
        '
        resources.ApplyResources(Me.RichLabel24, "RichLabel24")
        Me.RichLabel24.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel24.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel24.Name = "RichLabel24"
        Me.RichLabel24.RichText = "i_t"
        '
        'UnitsControl66
        '
        resources.ApplyResources(Me.UnitsControl66, "UnitsControl66")
        Me.UnitsControl66.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl66.Name = "UnitsControl66"
        '
        'RichLabel22
        '
        resources.ApplyResources(Me.RichLabel22, "RichLabel22")
        Me.RichLabel22.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel22.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel22.Name = "RichLabel22"
        Me.RichLabel22.RichText = "h_s"
        '
        'RichLabel23
        '
        resources.ApplyResources(Me.RichLabel23, "RichLabel23")
        Me.RichLabel23.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel23.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel23.Name = "RichLabel23"
        Me.RichLabel23.RichText = "l_t"
        '
        'RichLabel21
        '
        resources.ApplyResources(Me.RichLabel21, "RichLabel21")
        Me.RichLabel21.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel21.Name = "RichLabel21"
        Me.RichLabel21.RichText = "h_c"
        '
        'Label33
        '
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'CFormatInput14
        '
        resources.ApplyResources(Me.CFormatInput14, "CFormatInput14")
        Me.CFormatInput14.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput14.Name = "CFormatInput14"
        '
        'Label32
        '
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'TabPage32
        '
        Me.TabPage32.BackColor = System.Drawing.Color.White
        Me.TabPage32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage32.Controls.Add(Me.PictureBox8)
        Me.TabPage32.Controls.Add(Me.TableLayoutPanel15)
        Me.TabPage32.Controls.Add(Me.Label130)
        Me.TabPage32.Controls.Add(Me.CFormatInput15)
        resources.ApplyResources(Me.TabPage32, "TabPage32")
        Me.TabPage32.Name = "TabPage32"
        '
        'PictureBox8
        '
        Me.PictureBox8.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox8, "PictureBox8")
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabStop = False
        '
        'TableLayoutPanel15
        '
        resources.ApplyResources(Me.TableLayoutPanel15, "TableLayoutPanel15")
        Me.TableLayoutPanel15.Controls.Add(Me.Label90, 1, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.Label129, 0, 0)
        Me.TableLayoutPanel15.Controls.Add(Me.UnitsControl90, 1, 1)
        Me.TableLayoutPanel15.Controls.Add(Me.RichLabel35, 0, 1)
        Me.TableLayoutPanel15.Name = "TableLayoutPanel15"
        '
        'Label90
        '
        resources.ApplyResources(Me.Label90, "Label90")
        Me.Label90.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label90.ForeColor = System.Drawing.Color.Black
        Me.Label90.Name = "Label90"
        '
        'Label129
        '
        resources.ApplyResources(Me.Label129, "Label129")
        Me.Label129.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label129.ForeColor = System.Drawing.Color.Black
        Me.Label129.Name = "Label129"
        '
        'UnitsControl90
        '
        resources.ApplyResources(Me.UnitsControl90, "UnitsControl90")
        Me.UnitsControl90.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl90.Name = "UnitsControl90"
        '
        'RichLabel35
        '
        resources.ApplyResources(Me.RichLabel35, "RichLabel35")
        Me.RichLabel35.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel35.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel35.Name = "RichLabel35"
        Me.RichLabel35.RichText = "h_s"
        '
        'Label130
        '
        resources.ApplyResources(Me.Label130, "Label130")
        Me.Label130.Name = "Label130"
        '
        'CFormatInput15
        '
        resources.ApplyResources(Me.CFormatInput15, "CFormatInput15")
        Me.CFormatInput15.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput15.Name = "CFormatInput15"
        '
        'TabPage33
        '
        Me.TabPage33.BackColor = System.Drawing.Color.White
        Me.TabPage33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage33.Controls.Add(Me.PictureBox9)
        Me.TabPage33.Controls.Add(Me.TableLayoutPanel16)
        Me.TabPage33.Controls.Add(Me.Label183)
        Me.TabPage33.Controls.Add(Me.CFormatInput16)
        resources.ApplyResources(Me.TabPage33, "TabPage33")
        Me.TabPage33.Name = "TabPage33"
        '
        'PictureBox9
        '
        Me.PictureBox9.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox9, "PictureBox9")
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.TabStop = False
        '
        'TableLayoutPanel16
        '
        resources.ApplyResources(Me.TableLayoutPanel16, "TableLayoutPanel16")
        Me.TableLayoutPanel16.Controls.Add(Me.Label181, 1, 0)
        Me.TableLayoutPanel16.Controls.Add(Me.Label182, 0, 0)
        Me.TableLayoutPanel16.Controls.Add(Me.UnitsControl93, 1, 1)
        Me.TableLayoutPanel16.Controls.Add(Me.UnitsControl95, 1, 2)
        Me.TableLayoutPanel16.Controls.Add(Me.UnitsControl96, 1, 3)
        Me.TableLayoutPanel16.Controls.Add(Me.RichLabel40, 0, 4)
        Me.TableLayoutPanel16.Controls.Add(Me.UnitsControl97, 1, 4)
        Me.TableLayoutPanel16.Controls.Add(Me.RichLabel41, 0, 3)
        Me.TableLayoutPanel16.Controls.Add(Me.RichLabel42, 0, 2)
        Me.TableLayoutPanel16.Controls.Add(Me.RichLabel43, 0, 1)
        Me.TableLayoutPanel16.Name = "TableLayoutPanel16"
        '
        'Label181
        '
        resources.ApplyResources(Me.Label181, "Label181")
        Me.Label181.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label181.ForeColor = System.Drawing.Color.Black
        Me.Label181.Name = "Label181"
        '
        'Label182
        '
        resources.ApplyResources(Me.Label182, "Label182")
        Me.Label182.BackColor = System.Drawing.Color.LightSteelBlue
        Me.Label182.ForeColor = System.Drawing.Color.Black
        Me.Label182.Name = "Label182"
        '
        'UnitsControl93
        '
        resources.ApplyResources(Me.UnitsControl93, "UnitsControl93")
        Me.UnitsControl93.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl93.Name = "UnitsControl93"
        '
        'UnitsControl95
        '
        resources.ApplyResources(Me.UnitsControl95, "UnitsControl95")
        Me.UnitsControl95.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl95.Name = "UnitsControl95"
        '
        'UnitsControl96
        '
        resources.ApplyResources(Me.UnitsControl96, "UnitsControl96")
        Me.UnitsControl96.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl96.Name = "UnitsControl96"
        '
        'RichLabel40
        '
        resources.ApplyResources(Me.RichLabel40, "RichLabel40")
        Me.RichLabel40.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel40.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel40.Name = "RichLabel40"
        Me.RichLabel40.RichText = "i_t"
        '
        'UnitsControl97
        '
        resources.ApplyResources(Me.UnitsControl97, "UnitsControl97")
        Me.UnitsControl97.BackColor = System.Drawing.SystemColors.Control
        Me.UnitsControl97.Name = "UnitsControl97"
        '
        'RichLabel41
        '
        resources.ApplyResources(Me.RichLabel41, "RichLabel41")
        Me.RichLabel41.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel41.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel41.Name = "RichLabel41"
        Me.RichLabel41.RichText = "h_t"
        '
        'RichLabel42
        '
        resources.ApplyResources(Me.RichLabel42, "RichLabel42")
        Me.RichLabel42.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel42.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel42.Name = "RichLabel42"
        Me.RichLabel42.RichText = "l_t"
        '
        'RichLabel43
        '
        resources.ApplyResources(Me.RichLabel43, "RichLabel43")
        Me.RichLabel43.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.RichLabel43.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichLabel43.Name = "RichLabel43"
        Me.RichLabel43.RichText = "s_t"
        '
        'Label183
        '
        resources.ApplyResources(Me.Label183, "Label183")
        Me.Label183.Name = "Label183"
        '
        'CFormatInput16
        '
        resources.ApplyResources(Me.CFormatInput16, "CFormatInput16")
        Me.CFormatInput16.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput16.Name = "CFormatInput16"
        '
        'TabPage34
        '
        Me.TabPage34.BackColor = System.Drawing.Color.White
        Me.TabPage34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage34.Controls.Add(Me.CFormatInput25)
        Me.TabPage34.Controls.Add(Me.Label193)
        Me.TabPage34.Controls.Add(Me.PictureBox10)
        Me.TabPage34.Controls.Add(Me.TableLayoutPanel17)
        Me.TabPage34.Controls.Add(Me.Label186)
        Me.TabPage34.Controls.Add(Me.CFormatInput22)
        resources.ApplyResources(Me.TabPage34, "TabPage34")
        Me.TabPage34.Name = "TabPage34"
        '
        'CFormatInput25
        '
        resources.ApplyResources(Me.CFormatInput25, "CFormatInput25")
        Me.CFormatInput25.BackColor = System.Drawing.Color.Transparent
        Me.CFormatInput25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CFormatInput25.Name = "CFormatInput25"
        '
        'Label193
        '
        resources.ApplyResources(Me.Label193, "Label193")
        Me.Label193.Name = "Label193"
        '
        'PictureBox10
        '
        Me.PictureBox10.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.PictureBox10, "PictureBox10")
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.TabStop = False
        '
        'TableLayoutPanel17
        '
        resources.ApplyResources(Me.TableLayoutPanel17, "TableLayoutPanel17")
    End Sub

End Class
