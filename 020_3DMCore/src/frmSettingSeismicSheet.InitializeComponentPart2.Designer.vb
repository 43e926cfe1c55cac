Partial Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingSeismicSheet))
        Me.Label23.Size = New System.Drawing.Size(143, 13)
        Me.Label23.TabIndex = 7
        Me.Label23.Text = "Ente/Soggetto Utilizzatore"
        Me.TextBox22.Location = New System.Drawing.Point(240, 47)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(744, 22)
        Me.TextBox22.TabIndex = 6
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(14, 50)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(74, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "Proprietario: "
        Me.TextBox23.Location = New System.Drawing.Point(240, 21)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(744, 22)
        Me.TextBox23.TabIndex = 4
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(14, 24)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(181, 13)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Denominazione/Funzione edificio"
        Me.GroupBox5.Controls.Add(Me.ComboBox6)
        Me.GroupBox5.Controls.Add(Me.ComboBox5)
        Me.GroupBox5.Controls.Add(Me.Label188)
        Me.GroupBox5.Controls.Add(Me.Label187)
        Me.GroupBox5.Controls.Add(Me.TextBox141)
        Me.GroupBox5.Controls.Add(Me.Label186)
        Me.GroupBox5.Controls.Add(Me.RadioButton119)
        Me.GroupBox5.Controls.Add(Me.RadioButton117)
        Me.GroupBox5.Controls.Add(Me.RadioButton118)
        Me.GroupBox5.Controls.Add(Me.Label19)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.TextBox18)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.TextBox17)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 298)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(499, 112)
        Me.GroupBox5.TabIndex = 29
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Coordinae geografiche"
        '
        'ComboBox6
        '
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.FormattingEnabled = True
        Me.ComboBox6.Items.AddRange(New Object() {"E", "W"})
        Me.ComboBox6.Location = New System.Drawing.Point(441, 46)
        Me.ComboBox6.MaxDropDownItems = 20
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(49, 21)
        Me.ComboBox6.TabIndex = 46
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"32", "33"})
        Me.ComboBox5.Location = New System.Drawing.Point(441, 19)
        Me.ComboBox5.MaxDropDownItems = 20
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(49, 21)
        Me.ComboBox5.TabIndex = 45
        '
        'Label188
        '
        Me.Label188.AutoSize = True
        Me.Label188.Location = New System.Drawing.Point(173, 83)
        Me.Label188.Name = "Label188"
        Me.Label188.Size = New System.Drawing.Size(62, 13)
        Me.Label188.TabIndex = 44
        Me.Label188.Text = "metri s.l.m."
        '
        'Label187
        '
        Me.Label187.AutoSize = True
        Me.Label187.Location = New System.Drawing.Point(11, 82)
        Me.Label187.Name = "Label187"
        Me.Label187.Size = New System.Drawing.Size(58, 13)
        Me.Label187.TabIndex = 43
        Me.Label187.Text = "Altitudine"
        '
        'TextBox141
        '
        Me.TextBox141.Location = New System.Drawing.Point(75, 80)
        Me.TextBox141.Name = "TextBox141"
        Me.TextBox141.Size = New System.Drawing.Size(91, 22)
        Me.TextBox141.TabIndex = 42
        Me.TextBox141.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label186
        '
        Me.Label186.AutoSize = True
        Me.Label186.Location = New System.Drawing.Point(401, 49)
        Me.Label186.Name = "Label186"
        Me.Label186.Size = New System.Drawing.Size(32, 13)
        Me.Label186.TabIndex = 41
        Me.Label186.Text = "Fuso"
        '
        'RadioButton119
        '
        Me.RadioButton119.AutoSize = True
        Me.RadioButton119.Location = New System.Drawing.Point(263, 50)
        Me.RadioButton119.Name = "RadioButton119"
        Me.RadioButton119.Size = New System.Drawing.Size(92, 17)
        Me.RadioButton119.TabIndex = 39
        Me.RadioButton119.TabStop = True
        Me.RadioButton119.Text = "Gauss-Boaga"
        Me.RadioButton119.UseVisualStyleBackColor = True
        '
        'RadioButton117
        '
        Me.RadioButton117.AutoSize = True
        Me.RadioButton117.Location = New System.Drawing.Point(329, 19)
        Me.RadioButton117.Name = "RadioButton117"
        Me.RadioButton117.Size = New System.Drawing.Size(51, 17)
        Me.RadioButton117.TabIndex = 38
        Me.RadioButton117.TabStop = True
        Me.RadioButton117.Text = "ED50"
        Me.RadioButton117.UseVisualStyleBackColor = True
        '
        'RadioButton118
        '
        Me.RadioButton118.AutoSize = True
        Me.RadioButton118.Location = New System.Drawing.Point(263, 19)
        Me.RadioButton118.Name = "RadioButton118"
        Me.RadioButton118.Size = New System.Drawing.Size(49, 17)
        Me.RadioButton118.TabIndex = 37
        Me.RadioButton118.TabStop = True
        Me.RadioButton118.Text = "UTM"
        Me.RadioButton118.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(402, 22)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 13)
        Me.Label19.TabIndex = 31
        Me.Label19.Text = "Fuso"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(11, 54)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(15, 13)
        Me.Label16.TabIndex = 12
        Me.Label16.Text = "N"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(30, 52)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(136, 22)
        Me.TextBox18.TabIndex = 11
        Me.TextBox18.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 26)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(13, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "E"
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(30, 24)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(136, 22)
        Me.TextBox17.TabIndex = 9
        Me.TextBox17.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.RadioButton4)
        Me.GroupBox4.Controls.Add(Me.RadioButton3)
        Me.GroupBox4.Controls.Add(Me.RadioButton2)
        Me.GroupBox4.Controls.Add(Me.RadioButton1)
        Me.GroupBox4.Location = New System.Drawing.Point(508, 298)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(485, 112)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Posizione edificio"
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Location = New System.Drawing.Point(121, 57)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(73, 17)
        Me.RadioButton4.TabIndex = 28
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "D'angolo"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.AutoSize = True
        Me.RadioButton3.Location = New System.Drawing.Point(14, 57)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(83, 17)
        Me.RadioButton3.TabIndex = 27
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Text = "D'estremità"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(121, 23)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(63, 17)
        Me.RadioButton2.TabIndex = 26
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Interno"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Location = New System.Drawing.Point(14, 24)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(60, 17)
        Me.RadioButton1.TabIndex = 25
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Isolato"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TextBox16)
        Me.GroupBox3.Controls.Add(Me.TextBox15)
        Me.GroupBox3.Controls.Add(Me.TextBox12)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.TextBox9)
        Me.GroupBox3.Controls.Add(Me.TextBox11)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TextBox10)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 233)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(990, 59)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Dati Catastali"
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(680, 25)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(70, 22)
        Me.TextBox16.TabIndex = 23
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(604, 25)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(70, 22)
        Me.TextBox15.TabIndex = 22
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(528, 25)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(70, 22)
        Me.TextBox12.TabIndex = 21
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(393, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(53, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Particelle"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(156, 28)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(50, 13)
        Me.Label17.TabIndex = 19
        Me.Label17.Text = "Allegato"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(452, 25)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(70, 22)
        Me.TextBox9.TabIndex = 19
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(212, 25)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(70, 22)
        Me.TextBox11.TabIndex = 18
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(17, 28)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 13)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "Foglio"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(63, 25)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(70, 22)
        Me.TextBox10.TabIndex = 16
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox33)
        Me.GroupBox2.Controls.Add(Me.Label185)
        Me.GroupBox2.Controls.Add(Me.TextBox13)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.TextBox8)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.TextBox14)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 17)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(990, 59)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        '
        'TextBox33
        '
        Me.TextBox33.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextBox33.Location = New System.Drawing.Point(240, 21)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.ReadOnly = True
        Me.TextBox33.Size = New System.Drawing.Size(86, 22)
        Me.TextBox33.TabIndex = 64
        Me.TextBox33.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label185
        '
        Me.Label185.AutoSize = True
        Me.Label185.Location = New System.Drawing.Point(865, 24)
        Me.Label185.Name = "Label185"
        Me.Label185.Size = New System.Drawing.Size(59, 13)
        Me.Label185.TabIndex = 13
        Me.Label185.Text = "Edificio N."
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(930, 21)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(46, 22)
        Me.TextBox13.TabIndex = 12
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(712, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "edifici"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(481, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(173, 13)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "Complesso edilizio composto da"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(660, 21)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(46, 22)
        Me.TextBox8.TabIndex = 6
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(203, 24)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(31, 13)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Data"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(14, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(58, 13)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Scheda n°"
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(75, 21)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(67, 22)
        Me.TextBox14.TabIndex = 0
        Me.TextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LetterBox1)
        Me.GroupBox1.Controls.Add(Me.RadioButton116)
        Me.GroupBox1.Controls.Add(Me.RadioButton115)
        Me.GroupBox1.Controls.Add(Me.Label184)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.ComboBox3)
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TextBox7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TextBox6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TextBox5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 82)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(990, 145)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        '
        'LetterBox1
        '
        Me.LetterBox1.AutoSize = True
        Me.LetterBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LetterBox1.Letters = ""
        Me.LetterBox1.Location = New System.Drawing.Point(423, 20)
        Me.LetterBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.LetterBox1.Name = "LetterBox1"
        Me.LetterBox1.nBoxes = CType(3.0!, Single)
        Me.LetterBox1.Size = New System.Drawing.Size(99, 22)
        Me.LetterBox1.TabIndex = 28
        Me.LetterBox1.Visible = False
        '
        'RadioButton116
        '
        Me.RadioButton116.AutoSize = True
        Me.RadioButton116.Location = New System.Drawing.Point(833, 106)
        Me.RadioButton116.Name = "RadioButton116"
        Me.RadioButton116.Size = New System.Drawing.Size(152, 17)
        Me.RadioButton116.TabIndex = 27
        Me.RadioButton116.TabStop = True
        Me.RadioButton116.Text = "Esterno al centro abitato"
        Me.RadioButton116.UseVisualStyleBackColor = True
        '
        'RadioButton115
        '
        Me.RadioButton115.AutoSize = True
        Me.RadioButton115.Location = New System.Drawing.Point(833, 78)
        Me.RadioButton115.Name = "RadioButton115"
        Me.RadioButton115.Size = New System.Drawing.Size(151, 17)
        Me.RadioButton115.TabIndex = 26
        Me.RadioButton115.TabStop = True
        Me.RadioButton115.Text = "Interno al centro abitato"
        Me.RadioButton115.UseVisualStyleBackColor = True
        '
        'Label184
        '
        Me.Label184.AutoSize = True
        Me.Label184.Location = New System.Drawing.Point(260, 24)
        Me.Label184.Name = "Label184"
        Me.Label184.Size = New System.Drawing.Size(67, 13)
        Me.Label184.TabIndex = 20
        Me.Label184.Text = "Codice Istat"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(333, 21)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(70, 22)
        Me.TextBox1.TabIndex = 19
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(73, 75)
        Me.ComboBox3.MaxDropDownItems = 20
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(169, 21)
        Me.ComboBox3.TabIndex = 18
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(73, 48)
        Me.ComboBox2.MaxDropDownItems = 20
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(169, 21)
        Me.ComboBox2.TabIndex = 17
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Piemonte", "Valle d'Aosta  ", "Lombardia  ", "Trentino-Alto Adige ", "Veneto ", "Friuli-Venezia Giulia ", "Liguria ", "Emilia Romagna ", "Toscana ", "Umbria", "Marche", "Lazio", "Abruzzo", "Molise", "Campania", "Puglia", "Basilicata", "Calabria", "Sicilia", "Sardegna"})
        Me.ComboBox1.Location = New System.Drawing.Point(73, 21)
        Me.ComboBox1.MaxDropDownItems = 20
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(169, 21)
        Me.ComboBox1.TabIndex = 16
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(260, 78)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(67, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Codice Istat"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(333, 75)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ReadOnly = True
        Me.TextBox3.Size = New System.Drawing.Size(70, 22)
        Me.TextBox3.TabIndex = 14
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(260, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(67, 13)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Codice Istat"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(333, 48)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(70, 22)
        Me.TextBox2.TabIndex = 12
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(638, 108)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "C.A.P."
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(680, 105)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(70, 22)
        Me.TextBox7.TabIndex = 10
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(441, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Num. Civico"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(539, 105)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(70, 22)
        Me.TextBox6.TabIndex = 8
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Indirizzo"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(70, 105)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(333, 22)
        Me.TextBox5.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(441, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(92, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Frazione/località"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(539, 77)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(211, 22)
        Me.TextBox4.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Comune"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(14, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Provincia"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Regione"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Controls.Add(Me.CheckBox10)
        Me.TabPage2.Controls.Add(Me.GroupBox14)
        Me.TabPage2.Controls.Add(Me.GroupBox11)
        Me.TabPage2.Controls.Add(Me.GroupBox10)
        Me.TabPage2.Controls.Add(Me.GroupBox9)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2) - 3) - 4) - 5) - 6)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.BackgroundImage = CType(resources.GetObject("Button2.BackgroundImage"), System.Drawing.Image)
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button2.Location = New System.Drawing.Point(999, 72)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(53, 52)
        Me.Button2.TabIndex = 38
        Me.Button2.UseVisualStyleBackColor = False
        '
        'CheckBox10
        '
        Me.CheckBox10.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox10.Location = New System.Drawing.Point(999, 28)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(87, 38)
        Me.CheckBox10.TabIndex = 37
        Me.CheckBox10.Text = "Parametri personalizzati"
        Me.CheckBox10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ComboBox14)
        Me.GroupBox14.Controls.Add(Me.ComboBox13)
        Me.GroupBox14.Controls.Add(Me.Label195)
        Me.GroupBox14.Controls.Add(Me.Label197)
        Me.GroupBox14.Controls.Add(Me.Label194)
        Me.GroupBox14.Controls.Add(Me.TextBox32)
        Me.GroupBox14.Controls.Add(Me.Label192)
        Me.GroupBox14.Controls.Add(Me.TextBox31)
        Me.GroupBox14.Controls.Add(Me.Label28)
        Me.GroupBox14.Controls.Add(Me.Label30)
        Me.GroupBox14.Location = New System.Drawing.Point(3, 368)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(990, 85)
        Me.GroupBox14.TabIndex = 36
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "6) Destinazione d'uso"
        '
        'ComboBox14
        '
        Me.ComboBox14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox14.FormattingEnabled = True
        Me.ComboBox14.Items.AddRange(New Object() {"Strutture per l'istruzione", "Nido", "Scuola materna", "Scuola elementare", "Scuola media inferiore", "Scuola media superiore", "Liceo", "Istituto professionale", "Istituto Tecnico", "Università (Facoltà umanistiche)", "Università (Facoltà scientifiche)", "Accademia e Conservatorio", "Uffici provveditorato e Rettorato", "Strutture Ospedaliere e sanitarie", "Ospedale", "Casa di Cura", "Presidio sanitario - Ambulatorio", "A.U. S.L. (Azienda Sanitaria Locale)", "INAM - INPS e simili", "Attività colletive civili", "Stato (uffici tecnici)", "Stato (Uffici amministrativi, finanziari)", "Regione", "Provincia", "Cominita Montana", "Municipio", "Sede comunale decentrata", "Prefettura", "Poste e Telegrafi", "Centro civico - Centro per riunioni", "Museo - Biblioteca", "Carceri", "Direzione Comando e Conrollo (DICOMAC)", "Centro Coordinamento Soccorsi (CCS)", "Centro operativo Misto (COM)", "Centro Operativo Comunale (COC)", "Attività collettive militari", "Forze armate (escluso i carabinieri)", "Carabinieri e Pubblica Sicurezza", "Vigili del Fuoco", "Guardia di Finanza", "Corpo  Forestale  dello  Stato/Corpo  Forestale della Regione Siciliana", "Attività collettive religiose", "Servizi parrocchiali", "Edifici per il culto", "Strutture per mobilità e trasporto", "Stazione ferroviaria", "Stazione autobus", "Stazione aeroportuale", "Stazione navale"})
        Me.ComboBox14.Location = New System.Drawing.Point(387, 49)
        Me.ComboBox14.Name = "ComboBox14"
        Me.ComboBox14.Size = New System.Drawing.Size(597, 21)
        Me.ComboBox14.TabIndex = 38
        '
        'ComboBox13
        '
        Me.ComboBox13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox13.FormattingEnabled = True
        Me.ComboBox13.Items.AddRange(New Object() {"Strutture per l'istruzione", "Nido", "Scuola materna", "Scuola elementare", "Scuola media inferiore", "Scuola media superiore", "Liceo", "Istituto professionale", "Istituto Tecnico", "Università (Facoltà umanistiche)", "Università (Facoltà scientifiche)", "Accademia e Conservatorio", "Uffici provveditorato e Rettorato", "Strutture Ospedaliere e sanitarie", "Ospedale", "Casa di Cura", "Presidio sanitario - Ambulatorio", "A.U. S.L. (Azienda Sanitaria Locale)", "INAM - INPS e simili", "Attività colletive civili", "Stato (uffici tecnici)", "Stato (Uffici amministrativi, finanziari)", "Regione", "Provincia", "Cominita Montana", "Municipio", "Sede comunale decentrata", "Prefettura", "Poste e Telegrafi", "Centro civico - Centro per riunioni", "Museo - Biblioteca", "Carceri", "Direzione Comando e Conrollo (DICOMAC)", "Centro Coordinamento Soccorsi (CCS)", "Centro operativo Misto (COM)", "Centro Operativo Comunale (COC)", "Attività collettive militari", "Forze armate (escluso i carabinieri)", "Carabinieri e Pubblica Sicurezza", "Vigili del Fuoco", "Guardia di Finanza", "Corpo  Forestale  dello  Stato/Corpo  Forestale della Regione Siciliana", "Attività collettive religiose", "Servizi parrocchiali", "Edifici per il culto", "Strutture per mobilità e trasporto", "Stazione ferroviaria", "Stazione autobus", "Stazione aeroportuale", "Stazione navale"})
        Me.ComboBox13.Location = New System.Drawing.Point(387, 21)
        Me.ComboBox13.Name = "ComboBox13"
        Me.ComboBox13.Size = New System.Drawing.Size(597, 21)
        Me.ComboBox13.TabIndex = 37
        '
        'Label195
        '
        Me.Label195.AutoSize = True
        Me.Label195.Location = New System.Drawing.Point(307, 52)
        Me.Label195.Name = "Label195"
        Me.Label195.Size = New System.Drawing.Size(74, 13)
        Me.Label195.TabIndex = 38
        Me.Label195.Text = "Destinazione"
        '
        'Label197
        '
        Me.Label197.AutoSize = True
        Me.Label197.Location = New System.Drawing.Point(307, 24)
        Me.Label197.Name = "Label197"
        Me.Label197.Size = New System.Drawing.Size(74, 13)
        Me.Label197.TabIndex = 36
        Me.Label197.Text = "Destinazione"
        '
        'Label194
        '
        Me.Label194.AutoSize = True
        Me.Label194.Location = New System.Drawing.Point(120, 52)
        Me.Label194.Name = "Label194"
        Me.Label194.Size = New System.Drawing.Size(74, 13)
        Me.Label194.TabIndex = 34
        Me.Label194.Text = "Codice d'uso"
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(200, 49)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.ReadOnly = True
        Me.TextBox32.Size = New System.Drawing.Size(52, 22)
        Me.TextBox32.TabIndex = 33
        '
        'Label192
        '
        Me.Label192.AutoSize = True
        Me.Label192.Location = New System.Drawing.Point(120, 24)
        Me.Label192.Name = "Label192"
        Me.Label192.Size = New System.Drawing.Size(74, 13)
        Me.Label192.TabIndex = 32
        Me.Label192.Text = "Codice d'uso"
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(200, 21)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.ReadOnly = True
        Me.TextBox31.Size = New System.Drawing.Size(52, 22)
        Me.TextBox31.TabIndex = 31
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(16, 24)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(59, 13)
        Me.Label28.TabIndex = 28
        Me.Label28.Text = "Originaria"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(16, 52)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(44, 13)
        Me.Label30.TabIndex = 29
        Me.Label30.Text = "Attuale"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.GroupBox13)
        Me.GroupBox11.Controls.Add(Me.GroupBox12)
        Me.GroupBox11.Location = New System.Drawing.Point(499, 261)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(494, 101)
        Me.GroupBox11.TabIndex = 35
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "5) Dati geomorfologici"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.RadioButton18)
        Me.GroupBox13.Controls.Add(Me.RadioButton20)
        Me.GroupBox13.Location = New System.Drawing.Point(318, 21)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(170, 69)
        Me.GroupBox13.TabIndex = 34
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Fenomeni franosi"
        '
        'RadioButton18
        '
        Me.RadioButton18.AutoSize = True
        Me.RadioButton18.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton18.Name = "RadioButton18"
        Me.RadioButton18.Size = New System.Drawing.Size(66, 17)
        Me.RadioButton18.TabIndex = 30
        Me.RadioButton18.TabStop = True
        Me.RadioButton18.Text = "Presenti"
        Me.RadioButton18.UseVisualStyleBackColor = True
        '
        'RadioButton20
        '
        Me.RadioButton20.AutoSize = True
        Me.RadioButton20.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton20.Name = "RadioButton20"
        Me.RadioButton20.Size = New System.Drawing.Size(62, 17)
        Me.RadioButton20.TabIndex = 29
        Me.RadioButton20.TabStop = True
        Me.RadioButton20.Text = "Assenti"
        Me.RadioButton20.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.RadioButton19)
        Me.GroupBox12.Controls.Add(Me.RadioButton21)
        Me.GroupBox12.Controls.Add(Me.RadioButton22)
        Me.GroupBox12.Controls.Add(Me.RadioButton23)
        Me.GroupBox12.Location = New System.Drawing.Point(6, 21)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(291, 69)
        Me.GroupBox12.TabIndex = 33
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Morfologia del sito"
        '
        'RadioButton19
        '
        Me.RadioButton19.AutoSize = True
        Me.RadioButton19.Location = New System.Drawing.Point(157, 21)
        Me.RadioButton19.Name = "RadioButton19"
        Me.RadioButton19.Size = New System.Drawing.Size(106, 17)
        Me.RadioButton19.TabIndex = 32
        Me.RadioButton19.TabStop = True
        Me.RadioButton19.Text = "Pendio Leggero"
        Me.RadioButton19.UseVisualStyleBackColor = True
        '
        'RadioButton21
        '
        Me.RadioButton21.AutoSize = True
        Me.RadioButton21.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton21.Name = "RadioButton21"
        Me.RadioButton21.Size = New System.Drawing.Size(91, 17)
        Me.RadioButton21.TabIndex = 30
        Me.RadioButton21.TabStop = True
        Me.RadioButton21.Text = "Pendio Forte"
        Me.RadioButton21.UseVisualStyleBackColor = True
        '
        'RadioButton22
        '
        Me.RadioButton22.AutoSize = True
        Me.RadioButton22.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton22.Name = "RadioButton22"
        Me.RadioButton22.Size = New System.Drawing.Size(97, 17)
        Me.RadioButton22.TabIndex = 29
        Me.RadioButton22.TabStop = True
        Me.RadioButton22.Text = "Cresta/Dirupo"
        Me.RadioButton22.UseVisualStyleBackColor = True
        '
        'RadioButton23
        '
        Me.RadioButton23.AutoSize = True
        Me.RadioButton23.Location = New System.Drawing.Point(157, 44)
        Me.RadioButton23.Name = "RadioButton23"
        Me.RadioButton23.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton23.TabIndex = 28
        Me.RadioButton23.TabStop = True
        Me.RadioButton23.Text = "Pianura"
        Me.RadioButton23.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.CheckBox80)
        Me.GroupBox10.Controls.Add(Me.CheckBox79)
        Me.GroupBox10.Controls.Add(Me.CheckBox78)
        Me.GroupBox10.Controls.Add(Me.TextBox28)
        Me.GroupBox10.Controls.Add(Me.Label29)
        Me.GroupBox10.Location = New System.Drawing.Point(3, 261)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(490, 101)
        Me.GroupBox10.TabIndex = 35
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "4) Dati di esposizione"
        '
        'CheckBox80
        '
        Me.CheckBox80.AutoSize = True
        Me.CheckBox80.Location = New System.Drawing.Point(5, 67)
        Me.CheckBox80.Name = "CheckBox80"
        Me.CheckBox80.Size = New System.Drawing.Size(106, 17)
        Me.CheckBox80.TabIndex = 33
        Me.CheckBox80.Text = "Soggetti deboli"
        Me.CheckBox80.UseVisualStyleBackColor = True
        '
        'CheckBox79
        '
        Me.CheckBox79.AutoSize = True
        Me.CheckBox79.Location = New System.Drawing.Point(5, 44)
        Me.CheckBox79.Name = "CheckBox79"
        Me.CheckBox79.Size = New System.Drawing.Size(122, 17)
        Me.CheckBox79.TabIndex = 32
        Me.CheckBox79.Text = "Aperto al pubblico"
        Me.CheckBox79.UseVisualStyleBackColor = True
        '
        'CheckBox78
        '
        Me.CheckBox78.AutoSize = True
        Me.CheckBox78.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox78.Name = "CheckBox78"
        Me.CheckBox78.Size = New System.Drawing.Size(183, 17)
        Me.CheckBox78.TabIndex = 31
        Me.CheckBox78.Text = "Edificio utilizzato (>9/12 anno)"
        Me.CheckBox78.UseVisualStyleBackColor = True
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(388, 39)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(73, 22)
        Me.TextBox28.TabIndex = 30
        Me.TextBox28.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(217, 22)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(172, 39)
        Me.Label29.TabIndex = 29
        Me.Label29.Text = "Numero di persone mediamente" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "presenti durante la fruizione " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ordinaria dell'edificio"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.RadioButton16)
        Me.GroupBox9.Controls.Add(Me.RadioButton15)
        Me.GroupBox9.Controls.Add(Me.RadioButton14)
        Me.GroupBox9.Controls.Add(Me.RadioButton13)
        Me.GroupBox9.Controls.Add(Me.RadioButton12)
        Me.GroupBox9.Controls.Add(Me.RadioButton11)
        Me.GroupBox9.Controls.Add(Me.RadioButton10)
        Me.GroupBox9.Controls.Add(Me.RadioButton9)
        Me.GroupBox9.Controls.Add(Me.TextBox34)
        Me.GroupBox9.Location = New System.Drawing.Point(3, 139)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(990, 116)
        Me.GroupBox9.TabIndex = 28
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "3) Materiale strutturale principale della struttura verticale"
        '
        'RadioButton16
        '
        Me.RadioButton16.AutoSize = True
        Me.RadioButton16.Location = New System.Drawing.Point(210, 89)
        Me.RadioButton16.Name = "RadioButton16"
        Me.RadioButton16.Size = New System.Drawing.Size(113, 17)
        Me.RadioButton16.TabIndex = 34
        Me.RadioButton16.TabStop = True
        Me.RadioButton16.Text = "Altro (specificare)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RadioButton16.UseVisualStyleBackColor = True
        '
        'RadioButton15
        '
        Me.RadioButton15.AutoSize = True
        Me.RadioButton15.Location = New System.Drawing.Point(210, 67)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Size = New System.Drawing.Size(163, 17)
        Me.RadioButton15.TabIndex = 33
        Me.RadioButton15.TabStop = True
        Me.RadioButton15.Text = "Prefebbricati in c.a. o c.a.p."
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.Location = New System.Drawing.Point(210, 44)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(139, 17)
        Me.RadioButton14.TabIndex = 32
        Me.RadioButton14.TabStop = True
        Me.RadioButton14.Text = "Misto (muratura e c.a.)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'RadioButton13
        '
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.Location = New System.Drawing.Point(210, 21)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(57, 17)
        Me.RadioButton13.TabIndex = 31
        Me.RadioButton13.TabStop = True
        Me.RadioButton13.Text = "Legno"
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(9, 90)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(73, 17)
        Me.RadioButton12.TabIndex = 30
        Me.RadioButton12.TabStop = True
        Me.RadioButton12.Text = "Muratura"
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(9, 67)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(127, 17)
        Me.RadioButton11.TabIndex = 29
        Me.RadioButton11.TabStop = True
        Me.RadioButton11.Text = "Acciaio-calcestruzzo"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(9, 44)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(61, 17)
        Me.RadioButton10.TabIndex = 28
        Me.RadioButton10.TabStop = True
        Me.RadioButton10.Text = "Acciaio"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(9, 21)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(110, 17)
        Me.RadioButton9.TabIndex = 27
        Me.RadioButton9.TabStop = True
        Me.RadioButton9.Text = "Cemento armato"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(388, 88)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(596, 22)
        Me.TextBox34.TabIndex = 16
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.CheckBox84)
        Me.GroupBox7.Controls.Add(Me.CheckBox77)
        Me.GroupBox7.Controls.Add(Me.TextBox144)
        Me.GroupBox7.Controls.Add(Me.GroupBox8)
        Me.GroupBox7.Controls.Add(Me.TextBox27)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Controls.Add(Me.Label27)
        Me.GroupBox7.Controls.Add(Me.TextBox29)
        Me.GroupBox7.Controls.Add(Me.Label24)
        Me.GroupBox7.Controls.Add(Me.TextBox25)
        Me.GroupBox7.Controls.Add(Me.TextBox26)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.Label32)
        Me.GroupBox7.Location = New System.Drawing.Point(3, 17)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(990, 116)
        Me.GroupBox7.TabIndex = 17
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "2) Dati dimensionali ed età costruzione/ristrutturazione"
        '
        'CheckBox84
        '
        Me.CheckBox84.AutoSize = True
        Me.CheckBox84.Location = New System.Drawing.Point(631, 17)
        Me.CheckBox84.Name = "CheckBox84"
        Me.CheckBox84.Size = New System.Drawing.Size(349, 17)
        Me.CheckBox84.TabIndex = 35
        Me.CheckBox84.Text = "Nessun intervento eseguito sulla struttura dopo la costruzione"
        Me.CheckBox84.UseVisualStyleBackColor = True
        '
        'CheckBox77
        '
        Me.CheckBox77.AutoSize = True
        Me.CheckBox77.Location = New System.Drawing.Point(261, 87)
        Me.CheckBox77.Name = "CheckBox77"
        Me.CheckBox77.Size = New System.Drawing.Size(358, 17)
        Me.CheckBox77.TabIndex = 29
        Me.CheckBox77.Text = "Struttura progettata prima della classificazione ralsalix comunale"
        Me.CheckBox77.UseVisualStyleBackColor = True
        '
        'TextBox144
        '
        Me.TextBox144.Location = New System.Drawing.Point(466, 57)
        Me.TextBox144.Name = "TextBox144"
        Me.TextBox144.Size = New System.Drawing.Size(70, 22)
        Me.TextBox144.TabIndex = 28
        Me.TextBox144.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.RadioButton7)
        Me.GroupBox8.Controls.Add(Me.RadioButton6)
        Me.GroupBox8.Controls.Add(Me.RadioButton5)
        Me.GroupBox8.Controls.Add(Me.TextBox30)
        Me.GroupBox8.Location = New System.Drawing.Point(631, 40)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(353, 64)
        Me.GroupBox8.TabIndex = 23
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Anno di progettazione ultimo intervento eseguito sulla struttura"
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(284, 28)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(50, 17)
        Me.RadioButton7.TabIndex = 28
        Me.RadioButton7.TabStop = True
        Me.RadioButton7.Text = "Altro"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(191, 28)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(65, 17)
        Me.RadioButton6.TabIndex = 27
        Me.RadioButton6.TabStop = True
        Me.RadioButton6.Text = "Miglior."
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(105, 29)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(55, 17)
        Me.RadioButton5.TabIndex = 26
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "Adeg."
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(6, 28)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(70, 22)
        Me.TextBox30.TabIndex = 22
        Me.TextBox30.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(466, 29)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(70, 22)
        Me.TextBox27.TabIndex = 20
        Me.TextBox27.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(258, 32)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(124, 13)
        Me.Label26.TabIndex = 17
        Me.Label26.Text = "Anno di progettazione"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(258, 60)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(202, 13)
        Me.Label27.TabIndex = 18
        Me.Label27.Text = "Anno di ultimazione della costruzione"
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(175, 85)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(55, 22)
        Me.TextBox29.TabIndex = 16
        Me.TextBox29.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(6, 88)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(163, 13)
        Me.Label24.TabIndex = 15
        Me.Label24.Text = "Superficie media di piano [mq]" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(175, 29)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(55, 22)
        Me.TextBox25.TabIndex = 14
        Me.TextBox25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(175, 57)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(55, 22)
        Me.TextBox26.TabIndex = 12
        Me.TextBox26.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(144, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "N° piani totali con interrati"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 60)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(141, 13)
        Me.Label32.TabIndex = 3
        Me.Label32.Text = "Altezza media di piano [m]"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Button3)
        Me.TabPage3.Controls.Add(Me.GroupBox19)
        Me.TabPage3.Controls.Add(Me.GroupBox18)
        Me.TabPage3.Controls.Add(Me.GroupBox17)
        Me.TabPage3.Controls.Add(Me.GroupBox16)
        Me.TabPage3.Controls.Add(Me.GroupBox15)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "7) - 8) - 9) - 10) - 11)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Transparent
        Me.Button3.BackgroundImage = CType(resources.GetObject("Button3.BackgroundImage"), System.Drawing.Image)
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button3.Location = New System.Drawing.Point(999, 27)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(53, 52)
        Me.Button3.TabIndex = 52
        Me.Button3.UseVisualStyleBackColor = False
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.RadioButton125)
        Me.GroupBox19.Controls.Add(Me.RadioButton33)
        Me.GroupBox19.Controls.Add(Me.RadioButton34)
        Me.GroupBox19.Controls.Add(Me.RadioButton35)
        Me.GroupBox19.Controls.Add(Me.RadioButton36)
        Me.GroupBox19.Controls.Add(Me.RadioButton37)
        Me.GroupBox19.Controls.Add(Me.RadioButton38)
        Me.GroupBox19.Controls.Add(Me.TextBox44)
        Me.GroupBox19.Location = New System.Drawing.Point(3, 511)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(990, 116)
        Me.GroupBox19.TabIndex = 51
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "11) Tipologia ed organizzazione del sistema resistente (acciaio)"
        '
        'RadioButton125
        '
        Me.RadioButton125.AutoSize = True
        Me.RadioButton125.Location = New System.Drawing.Point(9, 90)
        Me.RadioButton125.Name = "RadioButton125"
        Me.RadioButton125.Size = New System.Drawing.Size(238, 17)
        Me.RadioButton125.TabIndex = 35
        Me.RadioButton125.TabStop = True
        Me.RadioButton125.Text = "Struttura a mensola o a pendolo invertito"
        Me.RadioButton125.UseVisualStyleBackColor = True
        '
        'RadioButton33
        '
        Me.RadioButton33.AutoSize = True
        Me.RadioButton33.Location = New System.Drawing.Point(315, 67)
        Me.RadioButton33.Name = "RadioButton33"
        Me.RadioButton33.Size = New System.Drawing.Size(113, 17)
        Me.RadioButton33.TabIndex = 34
        Me.RadioButton33.TabStop = True
        Me.RadioButton33.Text = "Altro (specificare)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RadioButton33.UseVisualStyleBackColor = True
        '
        'RadioButton34
        '
        Me.RadioButton34.AutoSize = True
        Me.RadioButton34.Location = New System.Drawing.Point(315, 44)
        Me.RadioButton34.Name = "RadioButton34"
        Me.RadioButton34.Size = New System.Drawing.Size(100, 17)
        Me.RadioButton34.TabIndex = 32
        Me.RadioButton34.TabStop = True
        Me.RadioButton34.Text = "Tensostruttura"
        Me.RadioButton34.UseVisualStyleBackColor = True
        '
        'RadioButton35
        '
        Me.RadioButton35.AutoSize = True
        Me.RadioButton35.Location = New System.Drawing.Point(315, 21)
        Me.RadioButton35.Name = "RadioButton35"
        Me.RadioButton35.Size = New System.Drawing.Size(197, 17)
        Me.RadioButton35.TabIndex = 31
        Me.RadioButton35.TabStop = True
        Me.RadioButton35.Text = "Struttura intelaiata controventata"
        Me.RadioButton35.UseVisualStyleBackColor = True
        '
        'RadioButton36
        '
        Me.RadioButton36.AutoSize = True
        Me.RadioButton36.Location = New System.Drawing.Point(9, 67)
        Me.RadioButton36.Name = "RadioButton36"
        Me.RadioButton36.Size = New System.Drawing.Size(206, 17)
        Me.RadioButton36.TabIndex = 29
        Me.RadioButton36.TabStop = True
        Me.RadioButton36.Text = "Struttura con controventi eccentrici"
        Me.RadioButton36.UseVisualStyleBackColor = True
        '
        'RadioButton37
        '
        Me.RadioButton37.AutoSize = True
        Me.RadioButton37.Location = New System.Drawing.Point(9, 44)
        Me.RadioButton37.Name = "RadioButton37"
        Me.RadioButton37.Size = New System.Drawing.Size(262, 17)
        Me.RadioButton37.TabIndex = 28
        Me.RadioButton37.TabStop = True
        Me.RadioButton37.Text = "Struttura con controventi reticolari concentrici"
        Me.RadioButton37.UseVisualStyleBackColor = True
        '
        'RadioButton38
        '
        Me.RadioButton38.AutoSize = True
        Me.RadioButton38.Location = New System.Drawing.Point(9, 21)
        Me.RadioButton38.Name = "RadioButton38"
        Me.RadioButton38.Size = New System.Drawing.Size(122, 17)
        Me.RadioButton38.TabIndex = 27
        Me.RadioButton38.TabStop = True
        Me.RadioButton38.Text = "Struttura intelaiata"
        Me.RadioButton38.UseVisualStyleBackColor = True
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(493, 66)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(491, 22)
        Me.TextBox44.TabIndex = 16
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.RadioButton26)
        Me.GroupBox18.Controls.Add(Me.RadioButton25)
        Me.GroupBox18.Controls.Add(Me.RadioButton27)
        Me.GroupBox18.Controls.Add(Me.RadioButton28)
        Me.GroupBox18.Controls.Add(Me.RadioButton30)
        Me.GroupBox18.Controls.Add(Me.RadioButton31)
        Me.GroupBox18.Controls.Add(Me.RadioButton32)
        Me.GroupBox18.Controls.Add(Me.TextBox43)
        Me.GroupBox18.Location = New System.Drawing.Point(3, 389)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(990, 116)
        Me.GroupBox18.TabIndex = 50
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "10) Tipologia ed organizzazione del sistema resistente (cemento armato)"
        '
        'RadioButton26
        '
        Me.RadioButton26.AutoSize = True
        Me.RadioButton26.Location = New System.Drawing.Point(9, 90)
        Me.RadioButton26.Name = "RadioButton26"
        Me.RadioButton26.Size = New System.Drawing.Size(118, 17)
        Me.RadioButton26.TabIndex = 35
        Me.RadioButton26.TabStop = True
        Me.RadioButton26.Text = "Struttura a nucleo"
        Me.RadioButton26.UseVisualStyleBackColor = True
        '
        'RadioButton25
        '
        Me.RadioButton25.AutoSize = True
        Me.RadioButton25.Location = New System.Drawing.Point(315, 67)
        Me.RadioButton25.Name = "RadioButton25"
        Me.RadioButton25.Size = New System.Drawing.Size(113, 17)
        Me.RadioButton25.TabIndex = 34
        Me.RadioButton25.TabStop = True
        Me.RadioButton25.Text = "Altro (specificare)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RadioButton25.UseVisualStyleBackColor = True
        '
        'RadioButton27
        '
        Me.RadioButton27.AutoSize = True
        Me.RadioButton27.Location = New System.Drawing.Point(315, 44)
        Me.RadioButton27.Name = "RadioButton27"
        Me.RadioButton27.Size = New System.Drawing.Size(167, 17)
        Me.RadioButton27.TabIndex = 32
        Me.RadioButton27.TabStop = True
        Me.RadioButton27.Text = "Struttura mista telaio-pareti"
        Me.RadioButton27.UseVisualStyleBackColor = True
        '
        'RadioButton28
        '
        Me.RadioButton28.AutoSize = True
        Me.RadioButton28.Location = New System.Drawing.Point(315, 21)
        Me.RadioButton28.Name = "RadioButton28"
        Me.RadioButton28.Size = New System.Drawing.Size(257, 17)
        Me.RadioButton28.TabIndex = 31
        Me.RadioButton28.TabStop = True
        Me.RadioButton28.Text = "Struttura a pareti in c.a. in una sola direzione"
        Me.RadioButton28.UseVisualStyleBackColor = True
        '
        'RadioButton30
        '
        Me.RadioButton30.AutoSize = True
        Me.RadioButton30.Location = New System.Drawing.Point(9, 67)
        Me.RadioButton30.Name = "RadioButton30"
        Me.RadioButton30.Size = New System.Drawing.Size(230, 17)
        Me.RadioButton30.TabIndex = 29
        Me.RadioButton30.TabStop = True
        Me.RadioButton30.Text = "Struttura a pareti in c.a. in due direzioni"
        Me.RadioButton30.UseVisualStyleBackColor = True
        '
        'RadioButton31
        '
        Me.RadioButton31.AutoSize = True
        Me.RadioButton31.Location = New System.Drawing.Point(9, 44)
        Me.RadioButton31.Name = "RadioButton31"
        Me.RadioButton31.Size = New System.Drawing.Size(249, 17)
        Me.RadioButton31.TabIndex = 28
        Me.RadioButton31.TabStop = True
        Me.RadioButton31.Text = "Struttura a telai in c.a. in una sola direzione" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.RadioButton31.UseVisualStyleBackColor = True
        '
        'RadioButton32
        '
        Me.RadioButton32.AutoSize = True
        Me.RadioButton32.Location = New System.Drawing.Point(9, 21)
        Me.RadioButton32.Name = "RadioButton32"
        Me.RadioButton32.Size = New System.Drawing.Size(222, 17)
        Me.RadioButton32.TabIndex = 27
        Me.RadioButton32.TabStop = True
        Me.RadioButton32.Text = "Struttura a telai in c.a. in due direzioni"
        Me.RadioButton32.UseVisualStyleBackColor = True
        '
        'TextBox43
        '
        Me.TextBox43.Location = New System.Drawing.Point(493, 66)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(491, 22)
        Me.TextBox43.TabIndex = 16
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.GroupBox27)
        Me.GroupBox17.Controls.Add(Me.GroupBox20)
        Me.GroupBox17.Controls.Add(Me.RadioButton24)
        Me.GroupBox17.Controls.Add(Me.RadioButton17)
        Me.GroupBox17.Location = New System.Drawing.Point(459, 252)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(534, 131)
        Me.GroupBox17.TabIndex = 49
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "9) Perimetrazione ai sensi del D.L. 180/1998"
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.RadioButton46)
        Me.GroupBox27.Controls.Add(Me.RadioButton47)
        Me.GroupBox27.Location = New System.Drawing.Point(16, 89)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(366, 31)
        Me.GroupBox27.TabIndex = 55
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "2) Alluvione"
        '
        'RadioButton46
        '
        Me.RadioButton46.AutoSize = True
        Me.RadioButton46.Location = New System.Drawing.Point(203, 10)
        Me.RadioButton46.Name = "RadioButton46"
        Me.RadioButton46.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton46.TabIndex = 55
        Me.RadioButton46.TabStop = True
        Me.RadioButton46.Text = "Area R3"
        Me.RadioButton46.UseVisualStyleBackColor = True
        '
        'RadioButton47
        '
        Me.RadioButton47.AutoSize = True
        Me.RadioButton47.Location = New System.Drawing.Point(84, 10)
        Me.RadioButton47.Name = "RadioButton47"
        Me.RadioButton47.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton47.TabIndex = 54
        Me.RadioButton47.TabStop = True
        Me.RadioButton47.Text = "Area R4"
        Me.RadioButton47.UseVisualStyleBackColor = True
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.RadioButton45)
        Me.GroupBox20.Controls.Add(Me.RadioButton8)
        Me.GroupBox20.Location = New System.Drawing.Point(16, 56)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(366, 32)
        Me.GroupBox20.TabIndex = 54
        Me.GroupBox20.TabStop = False
    End Sub

End Class
