Partial Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingSeismicSheet))
        Me.GroupBox20.Text = "1) Frana"
        Me.RadioButton45.AutoSize = True
        Me.RadioButton45.Location = New System.Drawing.Point(203, 9)
        Me.RadioButton45.Name = "RadioButton45"
        Me.RadioButton45.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton45.TabIndex = 53
        Me.RadioButton45.TabStop = True
        Me.RadioButton45.Text = "Area R3"
        Me.RadioButton45.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(84, 9)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton8.TabIndex = 52
        Me.RadioButton8.TabStop = True
        Me.RadioButton8.Text = "Area R4"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton24
        '
        Me.RadioButton24.AutoSize = True
        Me.RadioButton24.Location = New System.Drawing.Point(70, 27)
        Me.RadioButton24.Name = "RadioButton24"
        Me.RadioButton24.Size = New System.Drawing.Size(40, 17)
        Me.RadioButton24.TabIndex = 29
        Me.RadioButton24.TabStop = True
        Me.RadioButton24.Text = "No"
        Me.RadioButton24.UseVisualStyleBackColor = True
        '
        'RadioButton17
        '
        Me.RadioButton17.AutoSize = True
        Me.RadioButton17.Location = New System.Drawing.Point(16, 27)
        Me.RadioButton17.Name = "RadioButton17"
        Me.RadioButton17.Size = New System.Drawing.Size(34, 17)
        Me.RadioButton17.TabIndex = 28
        Me.RadioButton17.TabStop = True
        Me.RadioButton17.Text = "Si"
        Me.RadioButton17.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.TextBox21)
        Me.GroupBox16.Controls.Add(Me.TextBox20)
        Me.GroupBox16.Controls.Add(Me.TextBox19)
        Me.GroupBox16.Controls.Add(Me.ComboBox12)
        Me.GroupBox16.Controls.Add(Me.ComboBox11)
        Me.GroupBox16.Controls.Add(Me.ComboBox10)
        Me.GroupBox16.Controls.Add(Me.ComboBox9)
        Me.GroupBox16.Controls.Add(Me.ComboBox8)
        Me.GroupBox16.Controls.Add(Me.ComboBox7)
        Me.GroupBox16.Controls.Add(Me.Label42)
        Me.GroupBox16.Controls.Add(Me.Label41)
        Me.GroupBox16.Controls.Add(Me.Label40)
        Me.GroupBox16.Location = New System.Drawing.Point(3, 252)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(450, 131)
        Me.GroupBox16.TabIndex = 29
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "8) Eventi significativi subiti dalla struttura"
        '
        'TextBox21
        '
        Me.TextBox21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextBox21.Location = New System.Drawing.Point(166, 101)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.ReadOnly = True
        Me.TextBox21.Size = New System.Drawing.Size(86, 22)
        Me.TextBox21.TabIndex = 65
        Me.TextBox21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox20
        '
        Me.TextBox20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextBox20.Location = New System.Drawing.Point(166, 73)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.ReadOnly = True
        Me.TextBox20.Size = New System.Drawing.Size(86, 22)
        Me.TextBox20.TabIndex = 64
        Me.TextBox20.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox19
        '
        Me.TextBox19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextBox19.Location = New System.Drawing.Point(166, 45)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.ReadOnly = True
        Me.TextBox19.Size = New System.Drawing.Size(86, 22)
        Me.TextBox19.TabIndex = 63
        Me.TextBox19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboBox12
        '
        Me.ComboBox12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox12.FormattingEnabled = True
        Me.ComboBox12.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H"})
        Me.ComboBox12.Location = New System.Drawing.Point(352, 99)
        Me.ComboBox12.MaxDropDownItems = 20
        Me.ComboBox12.Name = "ComboBox12"
        Me.ComboBox12.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox12.TabIndex = 62
        '
        'ComboBox11
        '
        Me.ComboBox11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox11.FormattingEnabled = True
        Me.ComboBox11.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H"})
        Me.ComboBox11.Location = New System.Drawing.Point(352, 72)
        Me.ComboBox11.MaxDropDownItems = 20
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox11.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox11.TabIndex = 61
        '
        'ComboBox10
        '
        Me.ComboBox10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox10.FormattingEnabled = True
        Me.ComboBox10.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "F", "G", "H"})
        Me.ComboBox10.Location = New System.Drawing.Point(352, 45)
        Me.ComboBox10.MaxDropDownItems = 20
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox10.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox10.TabIndex = 60
        '
        'ComboBox9
        '
        Me.ComboBox9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox9.FormattingEnabled = True
        Me.ComboBox9.Items.AddRange(New Object() {"T", "F", "A", "I", "C"})
        Me.ComboBox9.Location = New System.Drawing.Point(42, 100)
        Me.ComboBox9.MaxDropDownItems = 20
        Me.ComboBox9.Name = "ComboBox9"
        Me.ComboBox9.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox9.TabIndex = 59
        '
        'ComboBox8
        '
        Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox8.FormattingEnabled = True
        Me.ComboBox8.Items.AddRange(New Object() {"T", "F", "A", "I", "C"})
        Me.ComboBox8.Location = New System.Drawing.Point(42, 73)
        Me.ComboBox8.MaxDropDownItems = 20
        Me.ComboBox8.Name = "ComboBox8"
        Me.ComboBox8.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox8.TabIndex = 58
        '
        'ComboBox7
        '
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.FormattingEnabled = True
        Me.ComboBox7.Items.AddRange(New Object() {"T", "F", "A", "I", "C"})
        Me.ComboBox7.Location = New System.Drawing.Point(42, 45)
        Me.ComboBox7.MaxDropDownItems = 20
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(40, 21)
        Me.ComboBox7.TabIndex = 57
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(317, 29)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(112, 13)
        Me.Label42.TabIndex = 45
        Me.Label42.Text = "Tipologia intervento"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(195, 29)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(31, 13)
        Me.Label41.TabIndex = 41
        Me.Label41.Text = "Data"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(9, 29)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(110, 13)
        Me.Label40.TabIndex = 37
        Me.Label40.Text = "Tipo evento (codice)"
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.TextBox147)
        Me.GroupBox15.Controls.Add(Me.Label198)
        Me.GroupBox15.Controls.Add(Me.CheckBox81)
        Me.GroupBox15.Controls.Add(Me.Label39)
        Me.GroupBox15.Controls.Add(Me.Label38)
        Me.GroupBox15.Controls.Add(Me.Label37)
        Me.GroupBox15.Controls.Add(Me.Label36)
        Me.GroupBox15.Controls.Add(Me.Label35)
        Me.GroupBox15.Controls.Add(Me.Label34)
        Me.GroupBox15.Controls.Add(Me.Label33)
        Me.GroupBox15.Controls.Add(Me.CheckBox7)
        Me.GroupBox15.Controls.Add(Me.CheckBox6)
        Me.GroupBox15.Controls.Add(Me.CheckBox5)
        Me.GroupBox15.Controls.Add(Me.CheckBox4)
        Me.GroupBox15.Controls.Add(Me.CheckBox3)
        Me.GroupBox15.Controls.Add(Me.CheckBox2)
        Me.GroupBox15.Controls.Add(Me.CheckBox1)
        Me.GroupBox15.Location = New System.Drawing.Point(3, 20)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(990, 226)
        Me.GroupBox15.TabIndex = 18
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "7) Descrizione degli eventuali interventi strutturali eseguiti"
        '
        'TextBox147
        '
        Me.TextBox147.Location = New System.Drawing.Point(263, 198)
        Me.TextBox147.Name = "TextBox147"
        Me.TextBox147.Size = New System.Drawing.Size(575, 22)
        Me.TextBox147.TabIndex = 39
        '
        'Label198
        '
        Me.Label198.AutoSize = True
        Me.Label198.Location = New System.Drawing.Point(9, 201)
        Me.Label198.Name = "Label198"
        Me.Label198.Size = New System.Drawing.Size(15, 13)
        Me.Label198.TabIndex = 38
        Me.Label198.Text = "H"
        '
        'CheckBox81
        '
        Me.CheckBox81.AutoSize = True
        Me.CheckBox81.Location = New System.Drawing.Point(29, 200)
        Me.CheckBox81.Name = "CheckBox81"
        Me.CheckBox81.Size = New System.Drawing.Size(228, 17)
        Me.CheckBox81.TabIndex = 37
        Me.CheckBox81.Text = "Intervento strutturale di altra tipologia:"
        Me.CheckBox81.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(9, 178)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(15, 13)
        Me.Label39.TabIndex = 36
        Me.Label39.Text = "G"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(9, 155)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(13, 13)
        Me.Label38.TabIndex = 35
        Me.Label38.Text = "F"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(9, 126)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(13, 13)
        Me.Label37.TabIndex = 34
        Me.Label37.Text = "E"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(9, 96)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(15, 13)
        Me.Label36.TabIndex = 33
        Me.Label36.Text = "D"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(9, 73)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(14, 13)
        Me.Label35.TabIndex = 32
        Me.Label35.Text = "C"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(9, 50)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(13, 13)
        Me.Label34.TabIndex = 31
        Me.Label34.Text = "B"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(9, 27)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(14, 13)
        Me.Label33.TabIndex = 30
        Me.Label33.Text = "A"
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(29, 177)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(279, 17)
        Me.CheckBox7.TabIndex = 10
        Me.CheckBox7.Text = "Interventi di sola riparazione dei danni strutturali"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(29, 154)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(206, 17)
        Me.CheckBox6.TabIndex = 9
        Me.CheckBox6.Text = "Interventi di miglioramento sismico"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(29, 118)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(701, 30)
        Me.CheckBox5.TabIndex = 8
        Me.CheckBox5.Text = resources.GetString("CheckBox5.Text")
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(29, 95)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(809, 17)
        Me.CheckBox4.TabIndex = 7
        Me.CheckBox4.Text = "Interventi strutturali volti a trasformare l'edificio mediante un insieme sistemat" &
    "ico di opere che portino ad un organismo edilizio diverso dal precedennte"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(29, 72)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(620, 17)
        Me.CheckBox3.TabIndex = 6
        Me.CheckBox3.Text = "Variazione di destinazione che ha comportato un incremento dei carichi originari " &
    "al singolo piano superiorte al 20%"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(29, 49)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(94, 17)
        Me.CheckBox2.TabIndex = 5
        Me.CheckBox2.Text = "Ampliamento"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(29, 26)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(110, 17)
        Me.CheckBox1.TabIndex = 4
        Me.CheckBox1.Text = "Sopraelevazione"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label44)
        Me.TabPage4.Controls.Add(Me.Button4)
        Me.TabPage4.Controls.Add(Me.CheckBox11)
        Me.TabPage4.Controls.Add(Me.DataGridView1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "12)"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(8, 8)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(340, 13)
        Me.Label44.TabIndex = 40
        Me.Label44.Text = "12) Tipologia ed organizzazione del sistema resistente (muratura)"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Transparent
        Me.Button4.BackgroundImage = CType(resources.GetObject("Button4.BackgroundImage"), System.Drawing.Image)
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button4.Location = New System.Drawing.Point(1005, 74)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(53, 52)
        Me.Button4.TabIndex = 39
        Me.Button4.UseVisualStyleBackColor = False
        '
        'CheckBox11
        '
        Me.CheckBox11.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox11.Location = New System.Drawing.Point(1005, 30)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(87, 38)
        Me.CheckBox11.TabIndex = 38
        Me.CheckBox11.Text = "Parametri personalizzati"
        Me.CheckBox11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7})
        Me.DataGridView1.Location = New System.Drawing.Point(3, 30)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(996, 306)
        Me.DataGridView1.TabIndex = 36
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Column1.HeaderText = ""
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column1.Width = 5
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column2.HeaderText = "Tipologia base"
        Me.Column2.Name = "Column2"
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column2.Width = 80
        '
        'Column3
        '
        Me.Column3.HeaderText = "Malta buona"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column4
        '
        Me.Column4.HeaderText = "Ricorsi o listature"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        Me.Column4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column5
        '
        Me.Column5.HeaderText = "Connessione trasversale"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        Me.Column5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'Column6
        '
        Me.Column6.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.Column6.HeaderText = "Iniezioni di malta"
        Me.Column6.Name = "Column6"
        Me.Column6.ReadOnly = True
        Me.Column6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column6.Width = 66
        '
        'Column7
        '
        Me.Column7.HeaderText = "Intonaco armato"
        Me.Column7.Name = "Column7"
        Me.Column7.ReadOnly = True
        Me.Column7.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Button5)
        Me.TabPage5.Controls.Add(Me.CheckBox85)
        Me.TabPage5.Controls.Add(Me.GroupBox26)
        Me.TabPage5.Controls.Add(Me.GroupBox25)
        Me.TabPage5.Controls.Add(Me.GroupBox24)
        Me.TabPage5.Controls.Add(Me.GroupBox23)
        Me.TabPage5.Controls.Add(Me.GroupBox22)
        Me.TabPage5.Controls.Add(Me.GroupBox21)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "13) - 14) - 15) - 16) - 17) - 18)"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.Transparent
        Me.Button5.BackgroundImage = CType(resources.GetObject("Button5.BackgroundImage"), System.Drawing.Image)
        Me.Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button5.Location = New System.Drawing.Point(1005, 61)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(53, 52)
        Me.Button5.TabIndex = 48
        Me.Button5.UseVisualStyleBackColor = False
        '
        'CheckBox85
        '
        Me.CheckBox85.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox85.Location = New System.Drawing.Point(1005, 17)
        Me.CheckBox85.Name = "CheckBox85"
        Me.CheckBox85.Size = New System.Drawing.Size(87, 38)
        Me.CheckBox85.TabIndex = 47
        Me.CheckBox85.Text = "Parametri personalizzati"
        Me.CheckBox85.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox85.UseVisualStyleBackColor = True
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.DataGridView6)
        Me.GroupBox26.Controls.Add(Me.Label46)
        Me.GroupBox26.Location = New System.Drawing.Point(3, 471)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(996, 209)
        Me.GroupBox26.TabIndex = 46
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "18) Pericolosità ralsalix di base (NTC 3.2.1, 3.2.3.2, Allegato del DM. 14.01.2008)" &
    ""
        '
        'DataGridView6
        '
        Me.DataGridView6.AllowUserToAddRows = False
        Me.DataGridView6.AllowUserToDeleteRows = False
        Me.DataGridView6.AllowUserToResizeColumns = False
        Me.DataGridView6.AllowUserToResizeRows = False
        Me.DataGridView6.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView6.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView6.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38, Me.DataGridViewTextBoxColumn39, Me.DataGridViewTextBoxColumn40})
        Me.DataGridView6.Location = New System.Drawing.Point(6, 36)
        Me.DataGridView6.Name = "DataGridView6"
        Me.DataGridView6.RowHeadersVisible = False
        Me.DataGridView6.Size = New System.Drawing.Size(745, 167)
        Me.DataGridView6.TabIndex = 58
        '
        'DataGridViewTextBoxColumn36
        '
        Me.DataGridViewTextBoxColumn36.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.DataGridViewTextBoxColumn36.HeaderText = "Parametro relativo a suolo rigido e con superficie topografica orizzontale (di cat" &
    "egoria A)"
        Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
        Me.DataGridViewTextBoxColumn36.ReadOnly = True
        Me.DataGridViewTextBoxColumn36.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn36.Width = 500
        '
        'DataGridViewTextBoxColumn37
        '
        Me.DataGridViewTextBoxColumn37.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn37.HeaderText = "SLO (81%)"
        Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
        Me.DataGridViewTextBoxColumn37.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn37.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn37.Width = 57
        '
        'DataGridViewTextBoxColumn38
        '
        Me.DataGridViewTextBoxColumn38.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn38.HeaderText = "SLD (63%)"
        Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
        Me.DataGridViewTextBoxColumn38.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn38.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn38.Width = 56
        '
        'DataGridViewTextBoxColumn39
        '
        Me.DataGridViewTextBoxColumn39.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn39.HeaderText = "SLV (10%)"
        Me.DataGridViewTextBoxColumn39.Name = "DataGridViewTextBoxColumn39"
        Me.DataGridViewTextBoxColumn39.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn39.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn39.Width = 54
        '
        'DataGridViewTextBoxColumn40
        '
        Me.DataGridViewTextBoxColumn40.HeaderText = "SLC (5%)"
        Me.DataGridViewTextBoxColumn40.Name = "DataGridViewTextBoxColumn40"
        Me.DataGridViewTextBoxColumn40.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn40.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label46
        '
        Me.Label46.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label46.Location = New System.Drawing.Point(506, 17)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(245, 16)
        Me.Label46.TabIndex = 58
        Me.Label46.Text = "Stati Limite (Pvr)"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.RadioButton128)
        Me.GroupBox25.Controls.Add(Me.RadioButton127)
        Me.GroupBox25.Controls.Add(Me.RadioButton48)
        Me.GroupBox25.Controls.Add(Me.RadioButton49)
        Me.GroupBox25.Location = New System.Drawing.Point(569, 372)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(424, 93)
        Me.GroupBox25.TabIndex = 45
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "17) Periodo di riferimento (NTC 3.2.4)"
        '
        'RadioButton128
        '
        Me.RadioButton128.AutoSize = True
        Me.RadioButton128.Location = New System.Drawing.Point(148, 46)
        Me.RadioButton128.Name = "RadioButton128"
        Me.RadioButton128.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton128.TabIndex = 39
        Me.RadioButton128.TabStop = True
        Me.RadioButton128.Text = "VR = 200 anni"
        Me.RadioButton128.UseVisualStyleBackColor = True
        '
        'RadioButton127
        '
        Me.RadioButton127.AutoSize = True
        Me.RadioButton127.Location = New System.Drawing.Point(148, 23)
        Me.RadioButton127.Name = "RadioButton127"
        Me.RadioButton127.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton127.TabIndex = 38
        Me.RadioButton127.TabStop = True
        Me.RadioButton127.Text = "VR = 150 anni"
        Me.RadioButton127.UseVisualStyleBackColor = True
        '
        'RadioButton48
        '
        Me.RadioButton48.AutoSize = True
        Me.RadioButton48.Location = New System.Drawing.Point(9, 44)
        Me.RadioButton48.Name = "RadioButton48"
        Me.RadioButton48.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton48.TabIndex = 37
        Me.RadioButton48.TabStop = True
        Me.RadioButton48.Text = "VR = 100 anni"
        Me.RadioButton48.UseVisualStyleBackColor = True
        '
        'RadioButton49
        '
        Me.RadioButton49.AutoSize = True
        Me.RadioButton49.Location = New System.Drawing.Point(9, 21)
        Me.RadioButton49.Name = "RadioButton49"
        Me.RadioButton49.Size = New System.Drawing.Size(91, 17)
        Me.RadioButton49.TabIndex = 36
        Me.RadioButton49.TabStop = True
        Me.RadioButton49.Text = "VR = 75 anni"
        Me.RadioButton49.UseVisualStyleBackColor = True
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.CheckBox8)
        Me.GroupBox24.Controls.Add(Me.CheckBox19)
        Me.GroupBox24.Controls.Add(Me.CheckBox24)
        Me.GroupBox24.Controls.Add(Me.CheckBox25)
        Me.GroupBox24.Controls.Add(Me.CheckBox26)
        Me.GroupBox24.Controls.Add(Me.CheckBox27)
        Me.GroupBox24.Location = New System.Drawing.Point(3, 372)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(560, 93)
        Me.GroupBox24.TabIndex = 45
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "16) Fondazioni"
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(275, 67)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(166, 17)
        Me.CheckBox8.TabIndex = 47
        Me.CheckBox8.Text = "Fondazioni a quote diverse"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.Location = New System.Drawing.Point(275, 44)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(136, 17)
        Me.CheckBox19.TabIndex = 9
        Me.CheckBox19.Text = "Fondazioni profonde"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'CheckBox24
        '
        Me.CheckBox24.AutoSize = True
        Me.CheckBox24.Location = New System.Drawing.Point(275, 21)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(57, 17)
        Me.CheckBox24.TabIndex = 7
        Me.CheckBox24.Text = "Platea"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'CheckBox25
        '
        Me.CheckBox25.AutoSize = True
        Me.CheckBox25.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(90, 17)
        Me.CheckBox25.TabIndex = 6
        Me.CheckBox25.Text = "Travi rovesce"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'CheckBox26
        '
        Me.CheckBox26.AutoSize = True
        Me.CheckBox26.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.Size = New System.Drawing.Size(99, 17)
        Me.CheckBox26.TabIndex = 5
        Me.CheckBox26.Text = "Plinti collegati"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'CheckBox27
        '
        Me.CheckBox27.AutoSize = True
        Me.CheckBox27.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.Size = New System.Drawing.Size(86, 17)
        Me.CheckBox27.TabIndex = 4
        Me.CheckBox27.Text = "Plinti isolati"
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.CheckBox82)
        Me.GroupBox23.Controls.Add(Me.TextBox47)
        Me.GroupBox23.Controls.Add(Me.CheckBox13)
        Me.GroupBox23.Controls.Add(Me.CheckBox20)
        Me.GroupBox23.Controls.Add(Me.CheckBox21)
        Me.GroupBox23.Controls.Add(Me.CheckBox22)
        Me.GroupBox23.Controls.Add(Me.CheckBox23)
        Me.GroupBox23.Location = New System.Drawing.Point(3, 197)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(990, 169)
        Me.GroupBox23.TabIndex = 44
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "15) Distribuzione tamponature (cemento armato, acciaio, muratura)"
        '
        'CheckBox82
        '
        Me.CheckBox82.AutoSize = True
        Me.CheckBox82.Location = New System.Drawing.Point(6, 113)
        Me.CheckBox82.Name = "CheckBox82"
        Me.CheckBox82.Size = New System.Drawing.Size(386, 17)
        Me.CheckBox82.TabIndex = 44
        Me.CheckBox82.Text = "Assenza di tamponature significative in interi piani (tipologia a pilotis)"
        Me.CheckBox82.UseVisualStyleBackColor = True
        '
        'TextBox47
        '
        Me.TextBox47.Location = New System.Drawing.Point(63, 136)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(486, 22)
        Me.TextBox47.TabIndex = 43
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(6, 138)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(51, 17)
        Me.CheckBox13.TabIndex = 9
        Me.CheckBox13.Text = "Altro"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.Location = New System.Drawing.Point(6, 90)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(591, 17)
        Me.CheckBox20.TabIndex = 7
        Me.CheckBox20.Text = "Tamponature senza misure a contrasto di collassi fragili ed espulsione in direzion" &
    "e perpendicolare al pannello"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        Me.CheckBox21.AutoSize = True
        Me.CheckBox21.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(254, 17)
        Me.CheckBox21.TabIndex = 6
        Me.CheckBox21.Text = "Tamponature tali da individuare pilastri corti"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'CheckBox22
        '
        Me.CheckBox22.AutoSize = True
        Me.CheckBox22.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(368, 17)
        Me.CheckBox22.TabIndex = 5
        Me.CheckBox22.Text = "Distribuzione irregolare delle tamponature sull'altezza dell'edificio"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.AutoSize = True
        Me.CheckBox23.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(295, 17)
        Me.CheckBox23.TabIndex = 4
        Me.CheckBox23.Text = "Distribuzione irregolare delle tamponature in pianta"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.RadioButton126)
        Me.GroupBox22.Controls.Add(Me.RadioButton42)
        Me.GroupBox22.Controls.Add(Me.RadioButton41)
        Me.GroupBox22.Controls.Add(Me.RadioButton29)
        Me.GroupBox22.Controls.Add(Me.RadioButton39)
        Me.GroupBox22.Controls.Add(Me.RadioButton40)
        Me.GroupBox22.Controls.Add(Me.TextBox46)
        Me.GroupBox22.Location = New System.Drawing.Point(569, 25)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(424, 166)
        Me.GroupBox22.TabIndex = 44
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "14) Copertura (cemento armato, acciaio, muratura)"
        '
        'RadioButton126
        '
        Me.RadioButton126.AutoSize = True
        Me.RadioButton126.Location = New System.Drawing.Point(9, 90)
        Me.RadioButton126.Name = "RadioButton126"
        Me.RadioButton126.Size = New System.Drawing.Size(198, 17)
        Me.RadioButton126.TabIndex = 41
        Me.RadioButton126.TabStop = True
        Me.RadioButton126.Text = "Copertura non spingente leggera"
        Me.RadioButton126.UseVisualStyleBackColor = True
        '
        'RadioButton42
        '
        Me.RadioButton42.AutoSize = True
        Me.RadioButton42.Location = New System.Drawing.Point(9, 112)
        Me.RadioButton42.Name = "RadioButton42"
        Me.RadioButton42.Size = New System.Drawing.Size(109, 17)
        Me.RadioButton42.TabIndex = 40
        Me.RadioButton42.TabStop = True
        Me.RadioButton42.Text = "Copertura piana"
        Me.RadioButton42.UseVisualStyleBackColor = True
        '
        'RadioButton41
        '
        Me.RadioButton41.AutoSize = True
        Me.RadioButton41.Location = New System.Drawing.Point(9, 67)
        Me.RadioButton41.Name = "RadioButton41"
        Me.RadioButton41.Size = New System.Drawing.Size(174, 17)
        Me.RadioButton41.TabIndex = 39
        Me.RadioButton41.TabStop = True
        Me.RadioButton41.Text = "Copertura spingente leggera"
        Me.RadioButton41.UseVisualStyleBackColor = True
        '
        'RadioButton29
        '
        Me.RadioButton29.AutoSize = True
        Me.RadioButton29.Location = New System.Drawing.Point(9, 135)
        Me.RadioButton29.Name = "RadioButton29"
        Me.RadioButton29.Size = New System.Drawing.Size(50, 17)
        Me.RadioButton29.TabIndex = 38
        Me.RadioButton29.TabStop = True
        Me.RadioButton29.Text = "Altro"
        Me.RadioButton29.UseVisualStyleBackColor = True
        '
        'RadioButton39
        '
        Me.RadioButton39.AutoSize = True
        Me.RadioButton39.Location = New System.Drawing.Point(9, 44)
        Me.RadioButton39.Name = "RadioButton39"
        Me.RadioButton39.Size = New System.Drawing.Size(200, 17)
        Me.RadioButton39.TabIndex = 37
        Me.RadioButton39.TabStop = True
        Me.RadioButton39.Text = "Copertura non spingente pesante"
        Me.RadioButton39.UseVisualStyleBackColor = True
        '
        'RadioButton40
        '
        Me.RadioButton40.AutoSize = True
        Me.RadioButton40.Location = New System.Drawing.Point(9, 21)
        Me.RadioButton40.Name = "RadioButton40"
        Me.RadioButton40.Size = New System.Drawing.Size(176, 17)
        Me.RadioButton40.TabIndex = 36
        Me.RadioButton40.TabStop = True
        Me.RadioButton40.Text = "Copertura spingente pesante"
        Me.RadioButton40.UseVisualStyleBackColor = True
        '
        'TextBox46
        '
        Me.TextBox46.Location = New System.Drawing.Point(66, 134)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(348, 22)
        Me.TextBox46.TabIndex = 35
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.TextBox45)
        Me.GroupBox21.Controls.Add(Me.CheckBox12)
        Me.GroupBox21.Controls.Add(Me.CheckBox14)
        Me.GroupBox21.Controls.Add(Me.CheckBox15)
        Me.GroupBox21.Controls.Add(Me.CheckBox16)
        Me.GroupBox21.Controls.Add(Me.CheckBox17)
        Me.GroupBox21.Controls.Add(Me.CheckBox18)
        Me.GroupBox21.Location = New System.Drawing.Point(3, 25)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(560, 166)
        Me.GroupBox21.TabIndex = 19
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "13) Diaframmi orizzontali (cemento armato, acciaio, muratura)"
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(63, 134)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(486, 22)
        Me.TextBox45.TabIndex = 43
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(6, 136)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(51, 17)
        Me.CheckBox12.TabIndex = 9
        Me.CheckBox12.Text = "Altro"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(6, 113)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(543, 17)
        Me.CheckBox14.TabIndex = 8
        Me.CheckBox14.Text = "Diaframmi rigidi (solai di c.a., travi ben collegate e solette d c.a., lamiera gre" &
    "gata con soletta in c.a.,...)"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Location = New System.Drawing.Point(6, 90)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(412, 17)
        Me.CheckBox15.TabIndex = 7
        Me.CheckBox15.Text = "Diaframmi semirigidi (travi in legno con doppio tavolato, travi e tavelloni,...)"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(401, 17)
        Me.CheckBox16.TabIndex = 6
        Me.CheckBox16.Text = "Diaframmi flessibili (travi in legno con semplice tavolato, travi e voltine,...)"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(111, 17)
        Me.CheckBox17.TabIndex = 5
        Me.CheckBox17.Text = "Volte con catene"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(121, 17)
        Me.CheckBox18.TabIndex = 4
        Me.CheckBox18.Text = "Volte senza catene"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label45)
        Me.TabPage6.Controls.Add(Me.Button6)
        Me.TabPage6.Controls.Add(Me.CheckBox86)
        Me.TabPage6.Controls.Add(Me.Label21)
        Me.TabPage6.Controls.Add(Me.CheckBox83)
        Me.TabPage6.Controls.Add(Me.GroupBox42)
        Me.TabPage6.Controls.Add(Me.GroupBox41)
        Me.TabPage6.Controls.Add(Me.GroupBox40)
        Me.TabPage6.Controls.Add(Me.GroupBox36)
        Me.TabPage6.Controls.Add(Me.GroupBox35)
        Me.TabPage6.Controls.Add(Me.GroupBox34)
        Me.TabPage6.Controls.Add(Me.GroupBox33)
        Me.TabPage6.Controls.Add(Me.GroupBox32)
        Me.TabPage6.Controls.Add(Me.RadioButton56)
        Me.TabPage6.Controls.Add(Me.GroupBox31)
        Me.TabPage6.Controls.Add(Me.RadioButton57)
        Me.TabPage6.Controls.Add(Me.GroupBox30)
        Me.TabPage6.Controls.Add(Me.GroupBox29)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "19)"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(9, 6)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(195, 13)
        Me.Label45.TabIndex = 61
        Me.Label45.Text = "19) Categoria di suolo di fondazione"
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Transparent
        Me.Button6.BackgroundImage = CType(resources.GetObject("Button6.BackgroundImage"), System.Drawing.Image)
        Me.Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button6.Location = New System.Drawing.Point(1005, 61)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(53, 52)
        Me.Button6.TabIndex = 60
        Me.Button6.UseVisualStyleBackColor = False
        '
        'CheckBox86
        '
        Me.CheckBox86.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox86.Location = New System.Drawing.Point(1005, 17)
        Me.CheckBox86.Name = "CheckBox86"
        Me.CheckBox86.Size = New System.Drawing.Size(87, 38)
        Me.CheckBox86.TabIndex = 59
        Me.CheckBox86.Text = "Parametri personalizzati"
        Me.CheckBox86.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox86.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(431, 240)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(161, 13)
        Me.Label21.TabIndex = 51
        Me.Label21.Text = "Suscettibilità alla liquefazione"
        '
        'CheckBox83
        '
        Me.CheckBox83.AutoSize = True
        Me.CheckBox83.Location = New System.Drawing.Point(568, 566)
        Me.CheckBox83.Name = "CheckBox83"
        Me.CheckBox83.Size = New System.Drawing.Size(293, 17)
        Me.CheckBox83.TabIndex = 58
        Me.CheckBox83.Text = "Valori di Ss, Tc ed ST dedotti da studi specifici di RSL"
        Me.CheckBox83.UseVisualStyleBackColor = True
        '
        'GroupBox42
        '
        Me.GroupBox42.Controls.Add(Me.Label65)
        Me.GroupBox42.Controls.Add(Me.TextBox62)
        Me.GroupBox42.Location = New System.Drawing.Point(568, 505)
        Me.GroupBox42.Name = "GroupBox42"
        Me.GroupBox42.Size = New System.Drawing.Size(420, 55)
        Me.GroupBox42.TabIndex = 50
        Me.GroupBox42.TabStop = False
        Me.GroupBox42.Text = "Coefficiente di amplificazione topografica (NTC tabb. 3.2.IV e VI)"
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(6, 24)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(17, 13)
        Me.Label65.TabIndex = 48
        Me.Label65.Text = "St"
        '
        'TextBox62
        '
        Me.TextBox62.Location = New System.Drawing.Point(43, 21)
        Me.TextBox62.Name = "TextBox62"
        Me.TextBox62.Size = New System.Drawing.Size(74, 22)
        Me.TextBox62.TabIndex = 46
        '
        'GroupBox41
        '
        Me.GroupBox41.Controls.Add(Me.DataGridView7)
        Me.GroupBox41.Controls.Add(Me.Label47)
        Me.GroupBox41.Location = New System.Drawing.Point(3, 505)
        Me.GroupBox41.Name = "GroupBox41"
        Me.GroupBox41.Size = New System.Drawing.Size(559, 150)
        Me.GroupBox41.TabIndex = 57
        Me.GroupBox41.TabStop = False
        Me.GroupBox41.Text = "Coefficiente di amplificaziomne stratigrafica (ss) e periodo Tc (sec)"
        '
        'DataGridView7
        '
        Me.DataGridView7.AllowUserToAddRows = False
        Me.DataGridView7.AllowUserToDeleteRows = False
        Me.DataGridView7.AllowUserToResizeColumns = False
        Me.DataGridView7.AllowUserToResizeRows = False
        Me.DataGridView7.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView7.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.DataGridView7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView7.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn41, Me.DataGridViewTextBoxColumn42, Me.DataGridViewTextBoxColumn43, Me.DataGridViewTextBoxColumn44, Me.DataGridViewTextBoxColumn45})
        Me.DataGridView7.Location = New System.Drawing.Point(9, 39)
        Me.DataGridView7.Name = "DataGridView7"
        Me.DataGridView7.RowHeadersVisible = False
        Me.DataGridView7.Size = New System.Drawing.Size(347, 105)
        Me.DataGridView7.TabIndex = 61
        '
        'DataGridViewTextBoxColumn41
        '
        Me.DataGridViewTextBoxColumn41.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn41.HeaderText = ""
        Me.DataGridViewTextBoxColumn41.Name = "DataGridViewTextBoxColumn41"
        Me.DataGridViewTextBoxColumn41.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn42
        '
        Me.DataGridViewTextBoxColumn42.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn42.HeaderText = "SLO (81%)"
        Me.DataGridViewTextBoxColumn42.Name = "DataGridViewTextBoxColumn42"
        Me.DataGridViewTextBoxColumn42.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn42.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn42.Width = 63
        '
        'DataGridViewTextBoxColumn43
        '
        Me.DataGridViewTextBoxColumn43.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn43.HeaderText = "SLD (63%)"
        Me.DataGridViewTextBoxColumn43.Name = "DataGridViewTextBoxColumn43"
        Me.DataGridViewTextBoxColumn43.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn43.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn43.Width = 62
        '
        'DataGridViewTextBoxColumn44
        '
        Me.DataGridViewTextBoxColumn44.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.ColumnHeader
        Me.DataGridViewTextBoxColumn44.HeaderText = "SLV (10%)"
        Me.DataGridViewTextBoxColumn44.Name = "DataGridViewTextBoxColumn44"
        Me.DataGridViewTextBoxColumn44.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn44.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn44.Width = 60
        '
        'DataGridViewTextBoxColumn45
        '
        Me.DataGridViewTextBoxColumn45.HeaderText = "SLC (5%)"
        Me.DataGridViewTextBoxColumn45.Name = "DataGridViewTextBoxColumn45"
        Me.DataGridViewTextBoxColumn45.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn45.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label47
        '
        Me.Label47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label47.Location = New System.Drawing.Point(111, 20)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(245, 16)
        Me.Label47.TabIndex = 60
        Me.Label47.Text = "Stati Limite (Pvr)"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox40
        '
        Me.GroupBox40.Controls.Add(Me.ComboBox4)
        Me.GroupBox40.Location = New System.Drawing.Point(3, 440)
        Me.GroupBox40.Name = "GroupBox40"
        Me.GroupBox40.Size = New System.Drawing.Size(419, 59)
        Me.GroupBox40.TabIndex = 51
        Me.GroupBox40.TabStop = False
        Me.GroupBox40.Text = "Categoria di suolo di fondazione (NTC tabb. 3.2.II e 3.2.III)"
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"A", "B", "C", "D", "E", "S1", "S2"})
        Me.ComboBox4.Location = New System.Drawing.Point(9, 24)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(50, 21)
        Me.ComboBox4.TabIndex = 1
        '
        'GroupBox36
        '
        Me.GroupBox36.Controls.Add(Me.Label20)
        Me.GroupBox36.Controls.Add(Me.GroupBox39)
        Me.GroupBox36.Controls.Add(Me.GroupBox38)
        Me.GroupBox36.Controls.Add(Me.GroupBox37)
        Me.GroupBox36.Controls.Add(Me.TextBox55)
        Me.GroupBox36.Controls.Add(Me.Label59)
        Me.GroupBox36.Controls.Add(Me.TextBox54)
        Me.GroupBox36.Controls.Add(Me.CheckBox44)
        Me.GroupBox36.Controls.Add(Me.Label58)
        Me.GroupBox36.Location = New System.Drawing.Point(428, 255)
        Me.GroupBox36.Name = "GroupBox36"
        Me.GroupBox36.Size = New System.Drawing.Size(560, 244)
        Me.GroupBox36.TabIndex = 51
        Me.GroupBox36.TabStop = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(0, -16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(161, 13)
        Me.Label20.TabIndex = 59
        Me.Label20.Text = "Suscettibilità alla liquefazione"
        '
        'GroupBox39
        '
        Me.GroupBox39.Controls.Add(Me.RadioButton64)
        Me.GroupBox39.Controls.Add(Me.RadioButton65)
        Me.GroupBox39.Controls.Add(Me.RadioButton66)
        Me.GroupBox39.Controls.Add(Me.TextBox58)
        Me.GroupBox39.Controls.Add(Me.Label61)
        Me.GroupBox39.Location = New System.Drawing.Point(9, 199)
        Me.GroupBox39.Name = "GroupBox39"
        Me.GroupBox39.Size = New System.Drawing.Size(486, 42)
        Me.GroupBox39.TabIndex = 57
        Me.GroupBox39.TabStop = False
        Me.GroupBox39.Text = "Sabbie grosse"
        '
        'RadioButton64
        '
        Me.RadioButton64.AutoSize = True
        Me.RadioButton64.Location = New System.Drawing.Point(338, 16)
        Me.RadioButton64.Name = "RadioButton64"
        Me.RadioButton64.Size = New System.Drawing.Size(80, 17)
        Me.RadioButton64.TabIndex = 54
        Me.RadioButton64.TabStop = True
        Me.RadioButton64.Text = "Addensate"
        Me.RadioButton64.UseVisualStyleBackColor = True
        '
        'RadioButton65
        '
        Me.RadioButton65.AutoSize = True
        Me.RadioButton65.Location = New System.Drawing.Point(259, 16)
        Me.RadioButton65.Name = "RadioButton65"
        Me.RadioButton65.Size = New System.Drawing.Size(57, 17)
        Me.RadioButton65.TabIndex = 53
        Me.RadioButton65.TabStop = True
        Me.RadioButton65.Text = "Medie"
        Me.RadioButton65.UseVisualStyleBackColor = True
        '
        'RadioButton66
        '
        Me.RadioButton66.AutoSize = True
        Me.RadioButton66.Location = New System.Drawing.Point(179, 16)
        Me.RadioButton66.Name = "RadioButton66"
        Me.RadioButton66.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton66.TabIndex = 52
        Me.RadioButton66.TabStop = True
        Me.RadioButton66.Text = "Sciolte"
        Me.RadioButton66.UseVisualStyleBackColor = True
        '
        'TextBox58
        '
        Me.TextBox58.Location = New System.Drawing.Point(65, 15)
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.Size = New System.Drawing.Size(74, 22)
        Me.TextBox58.TabIndex = 51
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(6, 18)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(53, 13)
        Me.Label61.TabIndex = 50
        Me.Label61.Text = "Spessore"
        '
        'GroupBox38
        '
        Me.GroupBox38.Controls.Add(Me.RadioButton61)
        Me.GroupBox38.Controls.Add(Me.RadioButton62)
        Me.GroupBox38.Controls.Add(Me.RadioButton63)
        Me.GroupBox38.Controls.Add(Me.TextBox57)
        Me.GroupBox38.Controls.Add(Me.Label57)
        Me.GroupBox38.Location = New System.Drawing.Point(9, 156)
        Me.GroupBox38.Name = "GroupBox38"
        Me.GroupBox38.Size = New System.Drawing.Size(486, 42)
        Me.GroupBox38.TabIndex = 57
        Me.GroupBox38.TabStop = False
        Me.GroupBox38.Text = "Sabbie medie"
        '
        'RadioButton61
        '
        Me.RadioButton61.AutoSize = True
        Me.RadioButton61.Location = New System.Drawing.Point(338, 16)
        Me.RadioButton61.Name = "RadioButton61"
        Me.RadioButton61.Size = New System.Drawing.Size(80, 17)
        Me.RadioButton61.TabIndex = 54
        Me.RadioButton61.TabStop = True
        Me.RadioButton61.Text = "Addensate"
        Me.RadioButton61.UseVisualStyleBackColor = True
        '
        'RadioButton62
        '
        Me.RadioButton62.AutoSize = True
        Me.RadioButton62.Location = New System.Drawing.Point(259, 16)
        Me.RadioButton62.Name = "RadioButton62"
        Me.RadioButton62.Size = New System.Drawing.Size(57, 17)
        Me.RadioButton62.TabIndex = 53
        Me.RadioButton62.TabStop = True
        Me.RadioButton62.Text = "Medie"
        Me.RadioButton62.UseVisualStyleBackColor = True
        '
        'RadioButton63
        '
        Me.RadioButton63.AutoSize = True
        Me.RadioButton63.Location = New System.Drawing.Point(179, 16)
        Me.RadioButton63.Name = "RadioButton63"
        Me.RadioButton63.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton63.TabIndex = 52
        Me.RadioButton63.TabStop = True
        Me.RadioButton63.Text = "Sciolte"
        Me.RadioButton63.UseVisualStyleBackColor = True
        '
        'TextBox57
        '
        Me.TextBox57.Location = New System.Drawing.Point(65, 15)
        Me.TextBox57.Name = "TextBox57"
        Me.TextBox57.Size = New System.Drawing.Size(74, 22)
        Me.TextBox57.TabIndex = 51
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(6, 18)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(53, 13)
        Me.Label57.TabIndex = 50
        Me.Label57.Text = "Spessore"
        '
        'GroupBox37
        '
        Me.GroupBox37.Controls.Add(Me.RadioButton60)
        Me.GroupBox37.Controls.Add(Me.RadioButton59)
        Me.GroupBox37.Controls.Add(Me.RadioButton58)
        Me.GroupBox37.Controls.Add(Me.TextBox56)
        Me.GroupBox37.Controls.Add(Me.Label60)
        Me.GroupBox37.Location = New System.Drawing.Point(9, 108)
        Me.GroupBox37.Name = "GroupBox37"
        Me.GroupBox37.Size = New System.Drawing.Size(486, 42)
        Me.GroupBox37.TabIndex = 56
        Me.GroupBox37.TabStop = False
        Me.GroupBox37.Text = "Sabbie fini"
        '
        'RadioButton60
        '
        Me.RadioButton60.AutoSize = True
        Me.RadioButton60.Location = New System.Drawing.Point(338, 16)
        Me.RadioButton60.Name = "RadioButton60"
        Me.RadioButton60.Size = New System.Drawing.Size(80, 17)
        Me.RadioButton60.TabIndex = 54
        Me.RadioButton60.TabStop = True
        Me.RadioButton60.Text = "Addensate"
        Me.RadioButton60.UseVisualStyleBackColor = True
        '
        'RadioButton59
        '
        Me.RadioButton59.AutoSize = True
        Me.RadioButton59.Location = New System.Drawing.Point(259, 16)
        Me.RadioButton59.Name = "RadioButton59"
        Me.RadioButton59.Size = New System.Drawing.Size(57, 17)
        Me.RadioButton59.TabIndex = 53
        Me.RadioButton59.TabStop = True
        Me.RadioButton59.Text = "Medie"
        Me.RadioButton59.UseVisualStyleBackColor = True
        '
        'RadioButton58
        '
        Me.RadioButton58.AutoSize = True
        Me.RadioButton58.Location = New System.Drawing.Point(179, 16)
        Me.RadioButton58.Name = "RadioButton58"
        Me.RadioButton58.Size = New System.Drawing.Size(59, 17)
        Me.RadioButton58.TabIndex = 52
        Me.RadioButton58.TabStop = True
        Me.RadioButton58.Text = "Sciolte"
        Me.RadioButton58.UseVisualStyleBackColor = True
        '
        'TextBox56
        '
        Me.TextBox56.Location = New System.Drawing.Point(65, 15)
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.Size = New System.Drawing.Size(74, 22)
        Me.TextBox56.TabIndex = 51
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(6, 18)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(53, 13)
        Me.Label60.TabIndex = 50
        Me.Label60.Text = "Spessore"
        '
        'TextBox55
        '
        Me.TextBox55.Location = New System.Drawing.Point(421, 44)
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.Size = New System.Drawing.Size(74, 22)
        Me.TextBox55.TabIndex = 55
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(6, 47)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(334, 13)
        Me.Label59.TabIndex = 54
        Me.Label59.Text = "Profondità della fondazione rispetto al piano di campagna,   Zg"
        '
        'TextBox54
        '
        Me.TextBox54.Location = New System.Drawing.Point(421, 16)
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.Size = New System.Drawing.Size(74, 22)
        Me.TextBox54.TabIndex = 49
        '
        'CheckBox44
        '
        Me.CheckBox44.AutoSize = True
        Me.CheckBox44.Location = New System.Drawing.Point(9, 82)
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.Size = New System.Drawing.Size(486, 17)
        Me.CheckBox44.TabIndex = 37
        Me.CheckBox44.Text = "Presenza di terreni a grana grossa sotto la quota di falda entro i primi  15 m di " &
    "profondità"
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(6, 19)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(267, 13)
        Me.Label58.TabIndex = 49
        Me.Label58.Text = "Profondità della falda dal piano di campagna,   Zw"
        '
        'GroupBox35
        '
        Me.GroupBox35.Controls.Add(Me.Label55)
        Me.GroupBox35.Controls.Add(Me.Label56)
        Me.GroupBox35.Controls.Add(Me.TextBox53)
        Me.GroupBox35.Location = New System.Drawing.Point(3, 379)
        Me.GroupBox35.Name = "GroupBox35"
        Me.GroupBox35.Size = New System.Drawing.Size(419, 56)
        Me.GroupBox35.TabIndex = 50
        Me.GroupBox35.TabStop = False
        Me.GroupBox35.Text = "Coesione non drenata media"
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(6, 24)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(21, 13)
        Me.Label55.TabIndex = 48
        Me.Label55.Text = "Cu"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(123, 24)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(25, 13)
        Me.Label56.TabIndex = 47
        Me.Label56.Text = "kPa"
        '
        'TextBox53
        '
        Me.TextBox53.Location = New System.Drawing.Point(43, 21)
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.Size = New System.Drawing.Size(74, 22)
        Me.TextBox53.TabIndex = 46
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.Label53)
        Me.GroupBox34.Controls.Add(Me.Label54)
        Me.GroupBox34.Controls.Add(Me.TextBox52)
        Me.GroupBox34.Location = New System.Drawing.Point(3, 317)
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.Size = New System.Drawing.Size(419, 56)
        Me.GroupBox34.TabIndex = 49
        Me.GroupBox34.TabStop = False
        Me.GroupBox34.Text = "Resistenza media alla punta"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(6, 24)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(19, 13)
        Me.Label53.TabIndex = 48
        Me.Label53.Text = "qc"
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(123, 24)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(25, 13)
        Me.Label54.TabIndex = 47
        Me.Label54.Text = "kPa"
        '
        'TextBox52
        '
        Me.TextBox52.Location = New System.Drawing.Point(43, 21)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(74, 22)
        Me.TextBox52.TabIndex = 46
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.Label51)
        Me.GroupBox33.Controls.Add(Me.Label50)
        Me.GroupBox33.Controls.Add(Me.TextBox51)
        Me.GroupBox33.Location = New System.Drawing.Point(3, 255)
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.Size = New System.Drawing.Size(419, 56)
        Me.GroupBox33.TabIndex = 23
        Me.GroupBox33.TabStop = False
        Me.GroupBox33.Text = "Resistenza penetrometica media"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(6, 24)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(31, 13)
        Me.Label51.TabIndex = 48
        Me.Label51.Text = "Nspt"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(123, 24)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(32, 13)
        Me.Label50.TabIndex = 47
        Me.Label50.Text = "colpi"
        '
        'TextBox51
        '
        Me.TextBox51.Location = New System.Drawing.Point(43, 21)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(74, 22)
        Me.TextBox51.TabIndex = 46
    End Sub

End Class
