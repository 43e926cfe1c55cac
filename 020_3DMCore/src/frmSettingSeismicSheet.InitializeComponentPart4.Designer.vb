Partial Class frmSettingSeismicSheet
    Inherits ThemeManagementUI.FormBase

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettingSeismicSheet))
        Me.GroupBox32.Controls.Add(Me.Label52)
        Me.GroupBox32.Controls.Add(Me.Label49)
        Me.GroupBox32.Controls.Add(Me.TextBox50)
        Me.GroupBox32.Location = New System.Drawing.Point(3, 193)
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.Size = New System.Drawing.Size(419, 56)
        Me.GroupBox32.TabIndex = 22
        Me.GroupBox32.TabStop = False
        Me.GroupBox32.Text = "Velocità media onde di taglio"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(6, 24)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(34, 13)
        Me.Label52.TabIndex = 49
        Me.Label52.Text = "Vs,30"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(123, 24)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(25, 13)
        Me.Label49.TabIndex = 47
        Me.Label49.Text = "m/s"
        '
        'TextBox50
        '
        Me.TextBox50.Location = New System.Drawing.Point(43, 21)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(74, 22)
        Me.TextBox50.TabIndex = 46
        '
        'RadioButton56
        '
        Me.RadioButton56.AutoSize = True
        Me.RadioButton56.Location = New System.Drawing.Point(656, 236)
        Me.RadioButton56.Name = "RadioButton56"
        Me.RadioButton56.Size = New System.Drawing.Size(40, 17)
        Me.RadioButton56.TabIndex = 29
        Me.RadioButton56.Text = "No"
        Me.RadioButton56.UseVisualStyleBackColor = True
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.CheckBox40)
        Me.GroupBox31.Controls.Add(Me.CheckBox41)
        Me.GroupBox31.Location = New System.Drawing.Point(3, 119)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(419, 68)
        Me.GroupBox31.TabIndex = 21
        Me.GroupBox31.TabStop = False
        Me.GroupBox31.Text = "Eventuali anomalie"
        '
        'CheckBox40
        '
        Me.CheckBox40.AutoSize = True
        Me.CheckBox40.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(384, 17)
        Me.CheckBox40.TabIndex = 5
        Me.CheckBox40.Text = "Presenza di terreni di fondazione di natura  significativamente diversa"
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'CheckBox41
        '
        Me.CheckBox41.AutoSize = True
        Me.CheckBox41.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(116, 17)
        Me.CheckBox41.TabIndex = 4
        Me.CheckBox41.Text = "Presenza di cavità"
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'RadioButton57
        '
        Me.RadioButton57.AutoSize = True
        Me.RadioButton57.Checked = True
        Me.RadioButton57.Location = New System.Drawing.Point(616, 236)
        Me.RadioButton57.Name = "RadioButton57"
        Me.RadioButton57.Size = New System.Drawing.Size(34, 17)
        Me.RadioButton57.TabIndex = 28
        Me.RadioButton57.TabStop = True
        Me.RadioButton57.Text = "Si"
        Me.RadioButton57.UseVisualStyleBackColor = True
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.CheckBox38)
        Me.GroupBox30.Controls.Add(Me.CheckBox37)
        Me.GroupBox30.Controls.Add(Me.TextBox49)
        Me.GroupBox30.Controls.Add(Me.CheckBox28)
        Me.GroupBox30.Controls.Add(Me.CheckBox29)
        Me.GroupBox30.Controls.Add(Me.CheckBox30)
        Me.GroupBox30.Controls.Add(Me.CheckBox34)
        Me.GroupBox30.Controls.Add(Me.CheckBox35)
        Me.GroupBox30.Controls.Add(Me.CheckBox36)
        Me.GroupBox30.Location = New System.Drawing.Point(428, 24)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(560, 208)
        Me.GroupBox30.TabIndex = 21
        Me.GroupBox30.TabStop = False
        Me.GroupBox30.Text = "Descrizione indagini effettuate o già disponibili"
        '
        'CheckBox38
        '
        Me.CheckBox38.AutoSize = True
        Me.CheckBox38.Location = New System.Drawing.Point(6, 159)
        Me.CheckBox38.Name = "CheckBox38"
        Me.CheckBox38.Size = New System.Drawing.Size(138, 17)
        Me.CheckBox38.TabIndex = 45
        Me.CheckBox38.Text = "Prove di taglio diretto"
        Me.CheckBox38.UseVisualStyleBackColor = True
        '
        'CheckBox37
        '
        Me.CheckBox37.AutoSize = True
        Me.CheckBox37.Location = New System.Drawing.Point(6, 136)
        Me.CheckBox37.Name = "CheckBox37"
        Me.CheckBox37.Size = New System.Drawing.Size(99, 17)
        Me.CheckBox37.TabIndex = 44
        Me.CheckBox37.Text = "Prove triassiali"
        Me.CheckBox37.UseVisualStyleBackColor = True
        '
        'TextBox49
        '
        Me.TextBox49.Location = New System.Drawing.Point(63, 180)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(486, 22)
        Me.TextBox49.TabIndex = 43
        '
        'CheckBox28
        '
        Me.CheckBox28.AutoSize = True
        Me.CheckBox28.Location = New System.Drawing.Point(6, 182)
        Me.CheckBox28.Name = "CheckBox28"
        Me.CheckBox28.Size = New System.Drawing.Size(51, 17)
        Me.CheckBox28.TabIndex = 9
        Me.CheckBox28.Text = "Altro"
        Me.CheckBox28.UseVisualStyleBackColor = True
        '
        'CheckBox29
        '
        Me.CheckBox29.AutoSize = True
        Me.CheckBox29.Location = New System.Drawing.Point(6, 113)
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.Size = New System.Drawing.Size(141, 17)
        Me.CheckBox29.TabIndex = 8
        Me.CheckBox29.Text = "Analisi granulometrica"
        Me.CheckBox29.UseVisualStyleBackColor = True
        '
        'CheckBox30
        '
        Me.CheckBox30.AutoSize = True
        Me.CheckBox30.Location = New System.Drawing.Point(6, 90)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.Size = New System.Drawing.Size(216, 17)
        Me.CheckBox30.TabIndex = 7
        Me.CheckBox30.Text = "Prova ralsalix superficiale a rifrazione"
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'CheckBox34
        '
        Me.CheckBox34.AutoSize = True
        Me.CheckBox34.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.Size = New System.Drawing.Size(303, 17)
        Me.CheckBox34.TabIndex = 6
        Me.CheckBox34.Text = "Prospezione ralsalix in foro (Down-Hole o Cross-Hole)"
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'CheckBox35
        '
        Me.CheckBox35.AutoSize = True
        Me.CheckBox35.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox35.Name = "CheckBox35"
        Me.CheckBox35.Size = New System.Drawing.Size(370, 17)
        Me.CheckBox35.TabIndex = 5
        Me.CheckBox35.Text = "Prova standard Penetration Test (SPT) o Cone Penetration Test (CPT)"
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'CheckBox36
        '
        Me.CheckBox36.AutoSize = True
        Me.CheckBox36.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox36.Name = "CheckBox36"
        Me.CheckBox36.Size = New System.Drawing.Size(358, 17)
        Me.CheckBox36.TabIndex = 4
        Me.CheckBox36.Text = "Sondaggi geognostici a didistribuzione o a carotaggio continuo"
        Me.CheckBox36.UseVisualStyleBackColor = True
        '
        'GroupBox29
        '
        Me.GroupBox29.Controls.Add(Me.CheckBox31)
        Me.GroupBox29.Controls.Add(Me.CheckBox32)
        Me.GroupBox29.Controls.Add(Me.CheckBox33)
        Me.GroupBox29.Location = New System.Drawing.Point(3, 25)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.Size = New System.Drawing.Size(419, 91)
        Me.GroupBox29.TabIndex = 20
        Me.GroupBox29.TabStop = False
        Me.GroupBox29.Text = "Metodologia per l'attribuzione della categoria di suolo di fondazione"
        '
        'CheckBox31
        '
        Me.CheckBox31.AutoSize = True
        Me.CheckBox31.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.Size = New System.Drawing.Size(292, 17)
        Me.CheckBox31.TabIndex = 6
        Me.CheckBox31.Text = "Sulla base di prove in situ effettuate appositamente"
        Me.CheckBox31.UseVisualStyleBackColor = True
        '
        'CheckBox32
        '
        Me.CheckBox32.AutoSize = True
        Me.CheckBox32.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(183, 17)
        Me.CheckBox32.TabIndex = 5
        Me.CheckBox32.Text = "Sulla base di indagini esistenti"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'CheckBox33
        '
        Me.CheckBox33.AutoSize = True
        Me.CheckBox33.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.Size = New System.Drawing.Size(238, 17)
        Me.CheckBox33.TabIndex = 4
        Me.CheckBox33.Text = "Sulla base di carte geologiche disponibili"
        Me.CheckBox33.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Button7)
        Me.TabPage7.Controls.Add(Me.GroupBox44)
        Me.TabPage7.Controls.Add(Me.GroupBox43)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "20) - 21)"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.Transparent
        Me.Button7.BackgroundImage = CType(resources.GetObject("Button7.BackgroundImage"), System.Drawing.Image)
        Me.Button7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button7.Location = New System.Drawing.Point(1005, 20)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(53, 52)
        Me.Button7.TabIndex = 72
        Me.Button7.UseVisualStyleBackColor = False
        '
        'GroupBox44
        '
        Me.GroupBox44.Controls.Add(Me.TextBox59)
        Me.GroupBox44.Controls.Add(Me.RadioButton74)
        Me.GroupBox44.Controls.Add(Me.RadioButton73)
        Me.GroupBox44.Location = New System.Drawing.Point(3, 332)
        Me.GroupBox44.Name = "GroupBox44"
        Me.GroupBox44.Size = New System.Drawing.Size(996, 66)
        Me.GroupBox44.TabIndex = 71
        Me.GroupBox44.TabStop = False
        Me.GroupBox44.Text = "21) Fattore di confidenza"
        '
        'TextBox59
        '
        Me.TextBox59.Location = New System.Drawing.Point(853, 29)
        Me.TextBox59.Name = "TextBox59"
        Me.TextBox59.Size = New System.Drawing.Size(74, 22)
        Me.TextBox59.TabIndex = 73
        '
        'RadioButton74
        '
        Me.RadioButton74.AutoSize = True
        Me.RadioButton74.Location = New System.Drawing.Point(582, 30)
        Me.RadioButton74.Name = "RadioButton74"
        Me.RadioButton74.Size = New System.Drawing.Size(265, 17)
        Me.RadioButton74.TabIndex = 71
        Me.RadioButton74.TabStop = True
        Me.RadioButton74.Text = "Determinato secondo la Direttiva PCM 12.10.07"
        Me.RadioButton74.UseVisualStyleBackColor = True
        '
        'RadioButton73
        '
        Me.RadioButton73.AutoSize = True
        Me.RadioButton73.Location = New System.Drawing.Point(27, 30)
        Me.RadioButton73.Name = "RadioButton73"
        Me.RadioButton73.Size = New System.Drawing.Size(364, 17)
        Me.RadioButton73.TabIndex = 69
        Me.RadioButton73.TabStop = True
        Me.RadioButton73.Text = "Determinato secondo le tabelle dell'Appendice C.8.A alla Circolare"
        Me.RadioButton73.UseVisualStyleBackColor = True
        '
        'GroupBox43
        '
        Me.GroupBox43.Controls.Add(Me.RadioButton70)
        Me.GroupBox43.Controls.Add(Me.RadioButton71)
        Me.GroupBox43.Controls.Add(Me.Label76)
        Me.GroupBox43.Controls.Add(Me.CheckBox42)
        Me.GroupBox43.Controls.Add(Me.Label75)
        Me.GroupBox43.Controls.Add(Me.TextBox68)
        Me.GroupBox43.Controls.Add(Me.Label73)
        Me.GroupBox43.Controls.Add(Me.TextBox67)
        Me.GroupBox43.Controls.Add(Me.Label74)
        Me.GroupBox43.Controls.Add(Me.Label71)
        Me.GroupBox43.Controls.Add(Me.TextBox66)
        Me.GroupBox43.Controls.Add(Me.Label72)
        Me.GroupBox43.Controls.Add(Me.Label69)
        Me.GroupBox43.Controls.Add(Me.TextBox63)
        Me.GroupBox43.Controls.Add(Me.Label70)
        Me.GroupBox43.Controls.Add(Me.CheckBox39)
        Me.GroupBox43.Controls.Add(Me.Label68)
        Me.GroupBox43.Controls.Add(Me.TextBox65)
        Me.GroupBox43.Controls.Add(Me.Label67)
        Me.GroupBox43.Controls.Add(Me.TextBox64)
        Me.GroupBox43.Controls.Add(Me.Label66)
        Me.GroupBox43.Controls.Add(Me.CheckBox47)
        Me.GroupBox43.Location = New System.Drawing.Point(3, 18)
        Me.GroupBox43.Name = "GroupBox43"
        Me.GroupBox43.Size = New System.Drawing.Size(996, 308)
        Me.GroupBox43.TabIndex = 20
        Me.GroupBox43.TabStop = False
        Me.GroupBox43.Text = "20) Regolarità dell'edificio"
        '
        'RadioButton70
        '
        Me.RadioButton70.AutoSize = True
        Me.RadioButton70.Location = New System.Drawing.Point(909, 280)
        Me.RadioButton70.Name = "RadioButton70"
        Me.RadioButton70.Size = New System.Drawing.Size(40, 17)
        Me.RadioButton70.TabIndex = 70
        Me.RadioButton70.TabStop = True
        Me.RadioButton70.Text = "No"
        Me.RadioButton70.UseVisualStyleBackColor = True
        '
        'RadioButton71
        '
        Me.RadioButton71.AutoSize = True
        Me.RadioButton71.Location = New System.Drawing.Point(855, 280)
        Me.RadioButton71.Name = "RadioButton71"
        Me.RadioButton71.Size = New System.Drawing.Size(34, 17)
        Me.RadioButton71.TabIndex = 69
        Me.RadioButton71.TabStop = True
        Me.RadioButton71.Text = "Si"
        Me.RadioButton71.UseVisualStyleBackColor = True
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(24, 282)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(541, 13)
        Me.Label76.TabIndex = 68
        Me.Label76.Text = "Giudizio finale sulla regolarità delledificio, ottenuto in relazione alle risposte" & _
            " fornite ai punti precedenti"
        '
        'CheckBox42
        '
        Me.CheckBox42.AutoSize = True
        Me.CheckBox42.Location = New System.Drawing.Point(6, 239)
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.Size = New System.Drawing.Size(832, 30)
        Me.CheckBox42.TabIndex = 67
        Me.CheckBox42.Text = resources.GetString("CheckBox42.Text")
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(933, 210)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(41, 13)
        Me.Label75.TabIndex = 66
        Me.Label75.Text = "% (p.T)"
        '
        'TextBox68
        '
        Me.TextBox68.Location = New System.Drawing.Point(853, 207)
        Me.TextBox68.Name = "TextBox68"
        Me.TextBox68.Size = New System.Drawing.Size(74, 22)
        Me.TextBox68.TabIndex = 65
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(933, 182)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(41, 13)
        Me.Label73.TabIndex = 64
        Me.Label73.Text = "% (p.1)"
        '
        'TextBox67
        '
        Me.TextBox67.Location = New System.Drawing.Point(853, 179)
        Me.TextBox67.Name = "TextBox67"
        Me.TextBox67.Size = New System.Drawing.Size(74, 22)
        Me.TextBox67.TabIndex = 63
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(24, 184)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(797, 39)
        Me.Label74.TabIndex = 62
        Me.Label74.Text = resources.GetString("Label74.Text")
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(933, 154)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(16, 13)
        Me.Label71.TabIndex = 61
        Me.Label71.Text = "%"
        '
        'TextBox66
        '
        Me.TextBox66.Location = New System.Drawing.Point(853, 151)
        Me.TextBox66.Name = "TextBox66"
        Me.TextBox66.Size = New System.Drawing.Size(74, 22)
        Me.TextBox66.TabIndex = 60
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(24, 154)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(822, 13)
        Me.Label72.TabIndex = 59
        Me.Label72.Text = "Quali sono le massime variazioni da un piano all'altro di massa e rigidezza espre" & _
            "sse in % della massa e della rigidezza del piano contiguo con valori più elevati" & _
            "?"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(933, 126)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(16, 13)
        Me.Label69.TabIndex = 58
        Me.Label69.Text = "%"
        '
        'TextBox63
        '
        Me.TextBox63.Location = New System.Drawing.Point(853, 123)
        Me.TextBox63.Name = "TextBox63"
        Me.TextBox63.Size = New System.Drawing.Size(74, 22)
        Me.TextBox63.TabIndex = 57
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(24, 132)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(699, 13)
        Me.Label70.TabIndex = 56
        Me.Label70.Text = "Qual è la  minima estensione verticale di un elemento resistente dell'edificio (q" & _
            "uali telai o pareti) espressa in % dell'altezza dell'edificio?"
        '
        'CheckBox39
        '
        Me.CheckBox39.AutoSize = True
        Me.CheckBox39.Location = New System.Drawing.Point(6, 106)
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.Size = New System.Drawing.Size(682, 17)
        Me.CheckBox39.TabIndex = 55
        Me.CheckBox39.Text = "I solai possono essere considerati infinitamente rigidi nel loro piano rispetto a" & _
            "gli elementi verticali e sufficientemente resistenti!"
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(933, 81)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(16, 13)
        Me.Label68.TabIndex = 54
        Me.Label68.Text = "%"
        '
        'TextBox65
        '
        Me.TextBox65.Location = New System.Drawing.Point(853, 78)
        Me.TextBox65.Name = "TextBox65"
        Me.TextBox65.Size = New System.Drawing.Size(74, 22)
        Me.TextBox65.TabIndex = 53
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(24, 81)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(641, 13)
        Me.Label67.TabIndex = 52
        Me.Label67.Text = "Qual è il massimo rapporto di sporgenze espresso in % della dimensione totale dell" & _
            "'edificio nella corrispondente direzione?"
        '
        'TextBox64
        '
        Me.TextBox64.Location = New System.Drawing.Point(853, 50)
        Me.TextBox64.Name = "TextBox64"
        Me.TextBox64.Size = New System.Drawing.Size(74, 22)
        Me.TextBox64.TabIndex = 51
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(24, 53)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(384, 13)
        Me.Label66.TabIndex = 50
        Me.Label66.Text = "Qual è il rapporto tra i lati di un rettangolo in cui l'edificio risulta iscritto?"
        '
        'CheckBox47
        '
        Me.CheckBox47.AutoSize = True
        Me.CheckBox47.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox47.Name = "CheckBox47"
        Me.CheckBox47.Size = New System.Drawing.Size(824, 17)
        Me.CheckBox47.TabIndex = 4
        Me.CheckBox47.Text = "La configurazione in pianta è compatta e approssimativamente simmetrica rispetto " & _
            "a due direzioni ortogonali, in relazione alla distribuzione delle rigidezze!"
        Me.CheckBox47.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Button8)
        Me.TabPage8.Controls.Add(Me.CheckBox87)
        Me.TabPage8.Controls.Add(Me.CheckBox54)
        Me.TabPage8.Controls.Add(Me.GroupBox55)
        Me.TabPage8.Controls.Add(Me.GroupBox54)
        Me.TabPage8.Controls.Add(Me.GroupBox53)
        Me.TabPage8.Controls.Add(Me.GroupBox52)
        Me.TabPage8.Controls.Add(Me.GroupBox51)
        Me.TabPage8.Controls.Add(Me.GroupBox50)
        Me.TabPage8.Controls.Add(Me.GroupBox49)
        Me.TabPage8.Controls.Add(Me.GroupBox48)
        Me.TabPage8.Controls.Add(Me.GroupBox47)
        Me.TabPage8.Controls.Add(Me.GroupBox46)
        Me.TabPage8.Controls.Add(Me.GroupBox45)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(1419, 810)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "22)"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.Transparent
        Me.Button8.BackgroundImage = CType(resources.GetObject("Button8.BackgroundImage"), System.Drawing.Image)
        Me.Button8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button8.Location = New System.Drawing.Point(1005, 61)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(53, 52)
        Me.Button8.TabIndex = 106
        Me.Button8.UseVisualStyleBackColor = False
        '
        'CheckBox87
        '
        Me.CheckBox87.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox87.Location = New System.Drawing.Point(1005, 17)
        Me.CheckBox87.Name = "CheckBox87"
        Me.CheckBox87.Size = New System.Drawing.Size(87, 38)
        Me.CheckBox87.TabIndex = 105
        Me.CheckBox87.Text = "Parametri personalizzati"
        Me.CheckBox87.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox87.UseVisualStyleBackColor = True
        '
        'CheckBox54
        '
        Me.CheckBox54.AutoSize = True
        Me.CheckBox54.Location = New System.Drawing.Point(9, 794)
        Me.CheckBox54.Name = "CheckBox54"
        Me.CheckBox54.Size = New System.Drawing.Size(379, 17)
        Me.CheckBox54.TabIndex = 104
        Me.CheckBox54.Text = "Rispondenza alla definizione ex-OPCM n.3274/2003 all. 2 par. 11.5.10"
        Me.CheckBox54.UseVisualStyleBackColor = True
        '
        'GroupBox55
        '
        Me.GroupBox55.Controls.Add(Me.RadioButton91)
        Me.GroupBox55.Controls.Add(Me.RadioButton89)
        Me.GroupBox55.Controls.Add(Me.RadioButton90)
        Me.GroupBox55.Location = New System.Drawing.Point(3, 697)
        Me.GroupBox55.Name = "GroupBox55"
        Me.GroupBox55.Size = New System.Drawing.Size(430, 91)
        Me.GroupBox55.TabIndex = 101
        Me.GroupBox55.TabStop = False
        Me.GroupBox55.Text = "Proprità dei materiali (muratura)"
        '
        'RadioButton91
        '
        Me.RadioButton91.AutoSize = True
        Me.RadioButton91.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton91.Name = "RadioButton91"
        Me.RadioButton91.Size = New System.Drawing.Size(154, 17)
        Me.RadioButton91.TabIndex = 42
        Me.RadioButton91.TabStop = True
        Me.RadioButton91.Text = "Esaustive indagini in-situ"
        Me.RadioButton91.UseVisualStyleBackColor = True
        '
        'RadioButton89
        '
        Me.RadioButton89.AutoSize = True
        Me.RadioButton89.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton89.Name = "RadioButton89"
        Me.RadioButton89.Size = New System.Drawing.Size(139, 17)
        Me.RadioButton89.TabIndex = 41
        Me.RadioButton89.TabStop = True
        Me.RadioButton89.Text = "Estese indagini in-situ"
        Me.RadioButton89.UseVisualStyleBackColor = True
        '
        'RadioButton90
        '
        Me.RadioButton90.AutoSize = True
        Me.RadioButton90.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton90.Name = "RadioButton90"
        Me.RadioButton90.Size = New System.Drawing.Size(147, 17)
        Me.RadioButton90.TabIndex = 40
        Me.RadioButton90.TabStop = True
        Me.RadioButton90.Text = "Limitate indagini in-situ"
        Me.RadioButton90.UseVisualStyleBackColor = True
        '
        'GroupBox54
        '
        Me.GroupBox54.Controls.Add(Me.CheckBox53)
        Me.GroupBox54.Controls.Add(Me.CheckBox52)
        Me.GroupBox54.Controls.Add(Me.CheckBox51)
        Me.GroupBox54.Controls.Add(Me.CheckBox50)
        Me.GroupBox54.Controls.Add(Me.CheckBox49)
        Me.GroupBox54.Controls.Add(Me.CheckBox48)
        Me.GroupBox54.Controls.Add(Me.RadioButton92)
        Me.GroupBox54.Controls.Add(Me.RadioButton93)
        Me.GroupBox54.Location = New System.Drawing.Point(439, 600)
        Me.GroupBox54.Name = "GroupBox54"
        Me.GroupBox54.Size = New System.Drawing.Size(560, 203)
        Me.GroupBox54.TabIndex = 49
        Me.GroupBox54.TabStop = False
        Me.GroupBox54.Text = "Dettagli strutturali (muratura)"
        '
        'CheckBox53
        '
        Me.CheckBox53.AutoSize = True
        Me.CheckBox53.Location = New System.Drawing.Point(5, 182)
        Me.CheckBox53.Name = "CheckBox53"
        Me.CheckBox53.Size = New System.Drawing.Size(371, 17)
        Me.CheckBox53.TabIndex = 44
        Me.CheckBox53.Text = "Presenza di elementi. anche non strutturali, ad elevata vulnerabilità"
        Me.CheckBox53.UseVisualStyleBackColor = True
        '
        'CheckBox52
        '
        Me.CheckBox52.AutoSize = True
        Me.CheckBox52.Location = New System.Drawing.Point(6, 159)
        Me.CheckBox52.Name = "CheckBox52"
        Me.CheckBox52.Size = New System.Drawing.Size(519, 17)
        Me.CheckBox52.TabIndex = 43
        Me.CheckBox52.Text = "Presenza di elementi strutturalmente efficienti atti ad eliminare le spinte eventu" & _
            "almente presenti"
        Me.CheckBox52.UseVisualStyleBackColor = True
        '
        'CheckBox51
        '
        Me.CheckBox51.AutoSize = True
        Me.CheckBox51.Location = New System.Drawing.Point(6, 136)
        Me.CheckBox51.Name = "CheckBox51"
        Me.CheckBox51.Size = New System.Drawing.Size(399, 17)
        Me.CheckBox51.TabIndex = 42
        Me.CheckBox51.Text = "Esistenza di architravi strutturalmente efficienti al di sopra delle aperture"
        Me.CheckBox51.UseVisualStyleBackColor = True
        '
        'CheckBox50
        '
        Me.CheckBox50.AutoSize = True
        Me.CheckBox50.Location = New System.Drawing.Point(6, 113)
        Me.CheckBox50.Name = "CheckBox50"
        Me.CheckBox50.Size = New System.Drawing.Size(356, 17)
        Me.CheckBox50.TabIndex = 41
        Me.CheckBox50.Text = "Presenza di cordoli di piano o di altri dispositivi di collegamento"
        Me.CheckBox50.UseVisualStyleBackColor = True
        '
        'CheckBox49
        '
        Me.CheckBox49.AutoSize = True
        Me.CheckBox49.Location = New System.Drawing.Point(6, 90)
        Me.CheckBox49.Name = "CheckBox49"
        Me.CheckBox49.Size = New System.Drawing.Size(329, 17)
        Me.CheckBox49.TabIndex = 40
        Me.CheckBox49.Text = "Buona qualità del collegamento tra orizzontamenti e pareti"
        Me.CheckBox49.UseVisualStyleBackColor = True
        '
        'CheckBox48
        '
        Me.CheckBox48.AutoSize = True
        Me.CheckBox48.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox48.Name = "CheckBox48"
        Me.CheckBox48.Size = New System.Drawing.Size(282, 17)
        Me.CheckBox48.TabIndex = 7
        Me.CheckBox48.Text = "Buona qualità del collegamento tra pareti verticali"
        Me.CheckBox48.UseVisualStyleBackColor = True
        '
        'RadioButton92
        '
        Me.RadioButton92.AutoSize = True
        Me.RadioButton92.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton92.Name = "RadioButton92"
        Me.RadioButton92.Size = New System.Drawing.Size(205, 17)
        Me.RadioButton92.TabIndex = 39
        Me.RadioButton92.TabStop = True
        Me.RadioButton92.Text = "Estese ed esaustive verifiche in-situ"
        Me.RadioButton92.UseVisualStyleBackColor = True
        '
        'RadioButton93
        '
        Me.RadioButton93.AutoSize = True
        Me.RadioButton93.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton93.Name = "RadioButton93"
        Me.RadioButton93.Size = New System.Drawing.Size(147, 17)
        Me.RadioButton93.TabIndex = 36
        Me.RadioButton93.TabStop = True
        Me.RadioButton93.Text = "Limitate verifiche in-situ"
        Me.RadioButton93.UseVisualStyleBackColor = True
        '
        'GroupBox53
        '
        Me.GroupBox53.Controls.Add(Me.CheckBox43)
        Me.GroupBox53.Controls.Add(Me.CheckBox45)
        Me.GroupBox53.Controls.Add(Me.CheckBox46)
        Me.GroupBox53.Location = New System.Drawing.Point(3, 600)
        Me.GroupBox53.Name = "GroupBox53"
        Me.GroupBox53.Size = New System.Drawing.Size(430, 91)
        Me.GroupBox53.TabIndex = 100
        Me.GroupBox53.TabStop = False
        Me.GroupBox53.Text = "Geometria (Carpenteria) (muratura)"
        '
        'CheckBox43
        '
        Me.CheckBox43.AutoSize = True
        Me.CheckBox43.Location = New System.Drawing.Point(6, 67)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(179, 17)
        Me.CheckBox43.TabIndex = 6
        Me.CheckBox43.Text = "Rilievo del quadro fessurativo"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox45
        '
        Me.CheckBox45.AutoSize = True
        Me.CheckBox45.Location = New System.Drawing.Point(6, 44)
        Me.CheckBox45.Name = "CheckBox45"
        Me.CheckBox45.Size = New System.Drawing.Size(117, 17)
        Me.CheckBox45.TabIndex = 5
        Me.CheckBox45.Text = "Rilievo strutturale"
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'CheckBox46
        '
        Me.CheckBox46.AutoSize = True
        Me.CheckBox46.Location = New System.Drawing.Point(6, 21)
        Me.CheckBox46.Name = "CheckBox46"
        Me.CheckBox46.Size = New System.Drawing.Size(354, 17)
        Me.CheckBox46.TabIndex = 4
        Me.CheckBox46.Text = "Disegni originali con rilievo visivo a campione per ciascun piano"
        Me.CheckBox46.UseVisualStyleBackColor = True
        '
        'GroupBox52
        '
        Me.GroupBox52.Controls.Add(Me.Label120)
        Me.GroupBox52.Controls.Add(Me.TextBox96)
        Me.GroupBox52.Controls.Add(Me.Label119)
        Me.GroupBox52.Controls.Add(Me.TextBox95)
        Me.GroupBox52.Controls.Add(Me.Label118)
        Me.GroupBox52.Controls.Add(Me.TextBox91)
        Me.GroupBox52.Controls.Add(Me.Label108)
        Me.GroupBox52.Controls.Add(Me.Label109)
        Me.GroupBox52.Controls.Add(Me.Label116)
        Me.GroupBox52.Controls.Add(Me.Label117)
        Me.GroupBox52.Controls.Add(Me.TextBox100)
        Me.GroupBox52.Controls.Add(Me.TextBox102)
        Me.GroupBox52.Controls.Add(Me.TextBox104)
        Me.GroupBox52.Controls.Add(Me.Label126)
        Me.GroupBox52.Controls.Add(Me.TextBox105)
        Me.GroupBox52.Controls.Add(Me.Label127)
        Me.GroupBox52.Controls.Add(Me.TextBox106)
        Me.GroupBox52.Controls.Add(Me.Label129)
        Me.GroupBox52.Controls.Add(Me.Label130)
        Me.GroupBox52.Controls.Add(Me.Label132)
        Me.GroupBox52.Controls.Add(Me.TextBox107)
        Me.GroupBox52.Location = New System.Drawing.Point(439, 437)
        Me.GroupBox52.Name = "GroupBox52"
        Me.GroupBox52.Size = New System.Drawing.Size(560, 157)
        Me.GroupBox52.TabIndex = 99
        Me.GroupBox52.TabStop = False
        Me.GroupBox52.Text = "Quantità prove svolte sui materiali (acciaio)"
        '
        'Label120
        '
        Me.Label120.AutoSize = True
        Me.Label120.Location = New System.Drawing.Point(352, 128)
        Me.Label120.Name = "Label120"
        Me.Label120.Size = New System.Drawing.Size(118, 13)
        Me.Label120.TabIndex = 95
        Me.Label120.Text = "Provini bulloni/chiodi"
        '
        'TextBox96
        '
        Me.TextBox96.Location = New System.Drawing.Point(476, 125)
        Me.TextBox96.Name = "TextBox96"
        Me.TextBox96.Size = New System.Drawing.Size(29, 22)
        Me.TextBox96.TabIndex = 94
        '
        'Label119
        '
        Me.Label119.AutoSize = True
        Me.Label119.Location = New System.Drawing.Point(352, 83)
        Me.Label119.Name = "Label119"
        Me.Label119.Size = New System.Drawing.Size(118, 13)
        Me.Label119.TabIndex = 93
        Me.Label119.Text = "Provini bulloni/chiodi"
        '
        'TextBox95
        '
        Me.TextBox95.Location = New System.Drawing.Point(476, 80)
        Me.TextBox95.Name = "TextBox95"
        Me.TextBox95.Size = New System.Drawing.Size(29, 22)
        Me.TextBox95.TabIndex = 92
        '
        'Label118
        '
        Me.Label118.AutoSize = True
        Me.Label118.Location = New System.Drawing.Point(352, 55)
        Me.Label118.Name = "Label118"
        Me.Label118.Size = New System.Drawing.Size(118, 13)
        Me.Label118.TabIndex = 91
        Me.Label118.Text = "Provini bulloni/chiodi"
        '
        'TextBox91
        '
        Me.TextBox91.Location = New System.Drawing.Point(476, 52)
        Me.TextBox91.Name = "TextBox91"
        Me.TextBox91.Size = New System.Drawing.Size(29, 22)
        Me.TextBox91.TabIndex = 90
        '
        'Label108
        '
        Me.Label108.AutoSize = True
        Me.Label108.Location = New System.Drawing.Point(210, 128)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(80, 13)
        Me.Label108.TabIndex = 89
        Me.Label108.Text = "Provini acciaio"
        '
        'Label109
        '
        Me.Label109.AutoSize = True
        Me.Label109.Location = New System.Drawing.Point(210, 83)
        Me.Label109.Name = "Label109"
        Me.Label109.Size = New System.Drawing.Size(80, 13)
        Me.Label109.TabIndex = 88
        Me.Label109.Text = "Provini acciaio"
        '
        'Label116
        '
        Me.Label116.AutoSize = True
        Me.Label116.Location = New System.Drawing.Point(210, 55)
        Me.Label116.Name = "Label116"
        Me.Label116.Size = New System.Drawing.Size(80, 13)
        Me.Label116.TabIndex = 87
        Me.Label116.Text = "Provini acciaio"
        '
        'Label117
        '
        Me.Label117.AutoSize = True
        Me.Label117.Location = New System.Drawing.Point(210, 27)
        Me.Label117.Name = "Label117"
        Me.Label117.Size = New System.Drawing.Size(80, 13)
        Me.Label117.TabIndex = 86
        Me.Label117.Text = "Provini acciaio"
        '
        'TextBox100
        '
        Me.TextBox100.Location = New System.Drawing.Point(296, 125)
        Me.TextBox100.Name = "TextBox100"
        Me.TextBox100.Size = New System.Drawing.Size(29, 22)
        Me.TextBox100.TabIndex = 82
        '
        'TextBox102
        '
        Me.TextBox102.Location = New System.Drawing.Point(296, 80)
        Me.TextBox102.Name = "TextBox102"
        Me.TextBox102.Size = New System.Drawing.Size(29, 22)
        Me.TextBox102.TabIndex = 78
        '
        'TextBox104
        '
        Me.TextBox104.Location = New System.Drawing.Point(296, 52)
        Me.TextBox104.Name = "TextBox104"
        Me.TextBox104.Size = New System.Drawing.Size(29, 22)
        Me.TextBox104.TabIndex = 74
        '
        'Label126
        '
        Me.Label126.AutoSize = True
        Me.Label126.Location = New System.Drawing.Point(352, 27)
        Me.Label126.Name = "Label126"
        Me.Label126.Size = New System.Drawing.Size(118, 13)
        Me.Label126.TabIndex = 73
        Me.Label126.Text = "Provini bulloni/chiodi"
        '
        'TextBox105
        '
        Me.TextBox105.Location = New System.Drawing.Point(476, 24)
        Me.TextBox105.Name = "TextBox105"
        Me.TextBox105.Size = New System.Drawing.Size(29, 22)
        Me.TextBox105.TabIndex = 72
        '
        'Label127
        '
        Me.Label127.AutoSize = True
        Me.Label127.Location = New System.Drawing.Point(6, 106)
        Me.Label127.Name = "Label127"
        Me.Label127.Size = New System.Drawing.Size(191, 13)
        Me.Label127.TabIndex = 67
        Me.Label127.Text = "Elemento primario altro (specificare)"
        '
        'TextBox106
        '
        Me.TextBox106.Location = New System.Drawing.Point(6, 122)
        Me.TextBox106.Name = "TextBox106"
        Me.TextBox106.Size = New System.Drawing.Size(122, 22)
        Me.TextBox106.TabIndex = 68
        '
        'Label129
        '
        Me.Label129.AutoSize = True
        Me.Label129.Location = New System.Drawing.Point(6, 83)
        Me.Label129.Name = "Label129"
        Me.Label129.Size = New System.Drawing.Size(137, 13)
        Me.Label129.TabIndex = 61
        Me.Label129.Text = "Elemento primario parete"
        '
        'Label130
        '
        Me.Label130.AutoSize = True
        Me.Label130.Location = New System.Drawing.Point(6, 55)
        Me.Label130.Name = "Label130"
        Me.Label130.Size = New System.Drawing.Size(143, 13)
        Me.Label130.TabIndex = 58
        Me.Label130.Text = "Elemento primario pilastro"
        '
        'Label132
        '
        Me.Label132.AutoSize = True
        Me.Label132.Location = New System.Drawing.Point(6, 27)
        Me.Label132.Name = "Label132"
        Me.Label132.Size = New System.Drawing.Size(129, 13)
        Me.Label132.TabIndex = 55
        Me.Label132.Text = "Elemento primario trave"
        '
        'TextBox107
        '
        Me.TextBox107.Location = New System.Drawing.Point(296, 24)
        Me.TextBox107.Name = "TextBox107"
        Me.TextBox107.Size = New System.Drawing.Size(29, 22)
        Me.TextBox107.TabIndex = 56
        '
        'GroupBox51
        '
        Me.GroupBox51.Controls.Add(Me.Label106)
        Me.GroupBox51.Controls.Add(Me.Label107)
        Me.GroupBox51.Controls.Add(Me.TextBox89)
        Me.GroupBox51.Controls.Add(Me.TextBox90)
        Me.GroupBox51.Controls.Add(Me.Label110)
        Me.GroupBox51.Controls.Add(Me.Label111)
        Me.GroupBox51.Controls.Add(Me.TextBox92)
        Me.GroupBox51.Controls.Add(Me.Label112)
        Me.GroupBox51.Controls.Add(Me.Label113)
        Me.GroupBox51.Controls.Add(Me.TextBox93)
        Me.GroupBox51.Controls.Add(Me.Label114)
        Me.GroupBox51.Controls.Add(Me.Label115)
        Me.GroupBox51.Controls.Add(Me.TextBox94)
        Me.GroupBox51.Location = New System.Drawing.Point(439, 288)
        Me.GroupBox51.Name = "GroupBox51"
        Me.GroupBox51.Size = New System.Drawing.Size(560, 143)
        Me.GroupBox51.TabIndex = 72
        Me.GroupBox51.TabStop = False
        Me.GroupBox51.Text = "Quantità di rilievi dei collegamenti (acciaio)"
        '
        'Label106
        '
        Me.Label106.AutoSize = True
        Me.Label106.Location = New System.Drawing.Point(403, 115)
        Me.Label106.Name = "Label106"
        Me.Label106.Size = New System.Drawing.Size(16, 13)
        Me.Label106.TabIndex = 71
        Me.Label106.Text = "%"
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.Location = New System.Drawing.Point(6, 115)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(191, 13)
        Me.Label107.TabIndex = 67
        Me.Label107.Text = "Elemento primario altro (specificare)"
        '
        'TextBox89
        '
        Me.TextBox89.Location = New System.Drawing.Point(203, 112)
        Me.TextBox89.Name = "TextBox89"
        Me.TextBox89.Size = New System.Drawing.Size(122, 22)
        Me.TextBox89.TabIndex = 68
        '
        'TextBox90
        '
        Me.TextBox90.Location = New System.Drawing.Point(348, 112)
        Me.TextBox90.Name = "TextBox90"
        Me.TextBox90.Size = New System.Drawing.Size(49, 22)
        Me.TextBox90.TabIndex = 70
        '
        'Label110
        '
        Me.Label110.AutoSize = True
        Me.Label110.Location = New System.Drawing.Point(258, 87)
        Me.Label110.Name = "Label110"
        Me.Label110.Size = New System.Drawing.Size(16, 13)
        Me.Label110.TabIndex = 63
        Me.Label110.Text = "%"
        '
        'Label111
        '
        Me.Label111.AutoSize = True
        Me.Label111.Location = New System.Drawing.Point(6, 87)
        Me.Label111.Name = "Label111"
        Me.Label111.Size = New System.Drawing.Size(132, 13)
        Me.Label111.TabIndex = 61
        Me.Label111.Text = "Elemento primario nodo"
        '
        'TextBox92
        '
        Me.TextBox92.Location = New System.Drawing.Point(203, 84)
        Me.TextBox92.Name = "TextBox92"
        Me.TextBox92.Size = New System.Drawing.Size(49, 22)
        Me.TextBox92.TabIndex = 62
        '
        'Label112
        '
        Me.Label112.AutoSize = True
        Me.Label112.Location = New System.Drawing.Point(258, 59)
        Me.Label112.Name = "Label112"
        Me.Label112.Size = New System.Drawing.Size(16, 13)
        Me.Label112.TabIndex = 60
        Me.Label112.Text = "%"
        '
        'Label113
        '
        Me.Label113.AutoSize = True
        Me.Label113.Location = New System.Drawing.Point(6, 59)
        Me.Label113.Name = "Label113"
        Me.Label113.Size = New System.Drawing.Size(143, 13)
        Me.Label113.TabIndex = 58
        Me.Label113.Text = "Elemento primario pilastro"
        '
        'TextBox93
        '
        Me.TextBox93.Location = New System.Drawing.Point(203, 56)
        Me.TextBox93.Name = "TextBox93"
        Me.TextBox93.Size = New System.Drawing.Size(49, 22)
        Me.TextBox93.TabIndex = 59
        '
        'Label114
        '
        Me.Label114.AutoSize = True
        Me.Label114.Location = New System.Drawing.Point(258, 31)
        Me.Label114.Name = "Label114"
        Me.Label114.Size = New System.Drawing.Size(16, 13)
        Me.Label114.TabIndex = 57
        Me.Label114.Text = "%"
        '
        'Label115
        '
        Me.Label115.AutoSize = True
        Me.Label115.Location = New System.Drawing.Point(6, 31)
        Me.Label115.Name = "Label115"
        Me.Label115.Size = New System.Drawing.Size(129, 13)
        Me.Label115.TabIndex = 55
        Me.Label115.Text = "Elemento primario trave"
        '
        'TextBox94
        '
        Me.TextBox94.Location = New System.Drawing.Point(203, 28)
        Me.TextBox94.Name = "TextBox94"
        Me.TextBox94.Size = New System.Drawing.Size(49, 22)
        Me.TextBox94.TabIndex = 56
        '
        'GroupBox50
        '
        Me.GroupBox50.Controls.Add(Me.TextBox88)
        Me.GroupBox50.Controls.Add(Me.Label105)
        Me.GroupBox50.Controls.Add(Me.TextBox86)
        Me.GroupBox50.Controls.Add(Me.Label102)
        Me.GroupBox50.Controls.Add(Me.Label103)
        Me.GroupBox50.Controls.Add(Me.TextBox87)
        Me.GroupBox50.Controls.Add(Me.Label104)
        Me.GroupBox50.Controls.Add(Me.Label85)
        Me.GroupBox50.Controls.Add(Me.TextBox76)
        Me.GroupBox50.Controls.Add(Me.Label101)
        Me.GroupBox50.Controls.Add(Me.TextBox85)
        Me.GroupBox50.Controls.Add(Me.Label99)
        Me.GroupBox50.Controls.Add(Me.TextBox83)
        Me.GroupBox50.Controls.Add(Me.Label100)
        Me.GroupBox50.Controls.Add(Me.TextBox84)
        Me.GroupBox50.Controls.Add(Me.Label93)
        Me.GroupBox50.Controls.Add(Me.TextBox79)
        Me.GroupBox50.Controls.Add(Me.Label98)
        Me.GroupBox50.Controls.Add(Me.TextBox82)
        Me.GroupBox50.Controls.Add(Me.Label89)
        Me.GroupBox50.Controls.Add(Me.TextBox77)
        Me.GroupBox50.Controls.Add(Me.Label91)
        Me.GroupBox50.Controls.Add(Me.TextBox78)
        Me.GroupBox50.Controls.Add(Me.Label97)
        Me.GroupBox50.Controls.Add(Me.TextBox81)
        Me.GroupBox50.Controls.Add(Me.Label88)
        Me.GroupBox50.Controls.Add(Me.TextBox75)
        Me.GroupBox50.Controls.Add(Me.Label90)
        Me.GroupBox50.Controls.Add(Me.Label92)
        Me.GroupBox50.Controls.Add(Me.Label94)
        Me.GroupBox50.Controls.Add(Me.Label95)
        Me.GroupBox50.Controls.Add(Me.Label96)
        Me.GroupBox50.Controls.Add(Me.TextBox80)
        Me.GroupBox50.Location = New System.Drawing.Point(3, 349)
        Me.GroupBox50.Name = "GroupBox50"
        Me.GroupBox50.Size = New System.Drawing.Size(430, 245)
        Me.GroupBox50.TabIndex = 72
        Me.GroupBox50.TabStop = False
        Me.GroupBox50.Text = "Quantità prove svolte sui materiali (cemento armato)"
        '
        'TextBox88
        '
        Me.TextBox88.Location = New System.Drawing.Point(310, 210)
        Me.TextBox88.Name = "TextBox88"
        Me.TextBox88.Size = New System.Drawing.Size(97, 22)
        Me.TextBox88.TabIndex = 98
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(287, 213)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(15, 13)
        Me.Label105.TabIndex = 97
        Me.Label105.Text = "c)"
        '
        'TextBox86
        '
        Me.TextBox86.Location = New System.Drawing.Point(168, 210)
        Me.TextBox86.Name = "TextBox86"
        Me.TextBox86.Size = New System.Drawing.Size(97, 22)
        Me.TextBox86.TabIndex = 96
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Location = New System.Drawing.Point(145, 213)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(17, 13)
        Me.Label102.TabIndex = 95
        Me.Label102.Text = "b)"
        '
        'Label103
        '
        Me.Label103.AutoSize = True
        Me.Label103.Location = New System.Drawing.Point(12, 213)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(16, 13)
        Me.Label103.TabIndex = 93
        Me.Label103.Text = "a)"
        '
        'TextBox87
        '
        Me.TextBox87.Location = New System.Drawing.Point(34, 210)
        Me.TextBox87.Name = "TextBox87"
        Me.TextBox87.Size = New System.Drawing.Size(97, 22)
        Me.TextBox87.TabIndex = 92
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(6, 194)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(250, 13)
        Me.Label104.TabIndex = 90
        Me.Label104.Text = "Eventuali prove non distruttive svolte (elencare)"
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.BackColor = System.Drawing.Color.Transparent
        Me.Label85.Location = New System.Drawing.Point(292, 115)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(80, 13)
        Me.Label85.TabIndex = 89
        Me.Label85.Text = "Provini acciaio"
        '
        'TextBox76
        '
        Me.TextBox76.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox76.Location = New System.Drawing.Point(378, 112)
        Me.TextBox76.Name = "TextBox76"
        Me.TextBox76.Size = New System.Drawing.Size(29, 22)
        Me.TextBox76.TabIndex = 88
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.BackColor = System.Drawing.Color.Transparent
        Me.Label101.Location = New System.Drawing.Point(172, 115)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(58, 13)
        Me.Label101.TabIndex = 87
        Me.Label101.Text = "Provini cls"
        '
        'TextBox85
        '
        Me.TextBox85.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox85.Location = New System.Drawing.Point(236, 112)
        Me.TextBox85.Name = "TextBox85"
        Me.TextBox85.Size = New System.Drawing.Size(29, 22)
        Me.TextBox85.TabIndex = 86
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(292, 161)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(80, 13)
        Me.Label99.TabIndex = 85
        Me.Label99.Text = "Provini acciaio"
        '
        'TextBox83
        '
        Me.TextBox83.Location = New System.Drawing.Point(378, 158)
        Me.TextBox83.Name = "TextBox83"
        Me.TextBox83.Size = New System.Drawing.Size(29, 22)
        Me.TextBox83.TabIndex = 84
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(172, 161)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(58, 13)
        Me.Label100.TabIndex = 83
        Me.Label100.Text = "Provini cls"
        '
        'TextBox84
        '
        Me.TextBox84.Location = New System.Drawing.Point(236, 158)
        Me.TextBox84.Name = "TextBox84"
        Me.TextBox84.Size = New System.Drawing.Size(29, 22)
        Me.TextBox84.TabIndex = 82
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(292, 87)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(80, 13)
        Me.Label93.TabIndex = 81
        Me.Label93.Text = "Provini acciaio"
        '
        'TextBox79
        '
        Me.TextBox79.Location = New System.Drawing.Point(378, 84)
        Me.TextBox79.Name = "TextBox79"
        Me.TextBox79.Size = New System.Drawing.Size(29, 22)
        Me.TextBox79.TabIndex = 80
        '
        'Label98
        '
        Me.Label98.AutoSize = True
        Me.Label98.Location = New System.Drawing.Point(172, 87)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(58, 13)
        Me.Label98.TabIndex = 79
        Me.Label98.Text = "Provini cls"
        '
        'TextBox82
        '
        Me.TextBox82.Location = New System.Drawing.Point(236, 84)
        Me.TextBox82.Name = "TextBox82"
        Me.TextBox82.Size = New System.Drawing.Size(29, 22)
        Me.TextBox82.TabIndex = 78
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(292, 59)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(80, 13)
        Me.Label89.TabIndex = 77
        Me.Label89.Text = "Provini acciaio"
        '
        'TextBox77
        '
        Me.TextBox77.Location = New System.Drawing.Point(378, 56)
        Me.TextBox77.Name = "TextBox77"
        Me.TextBox77.Size = New System.Drawing.Size(29, 22)
        Me.TextBox77.TabIndex = 76
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(172, 59)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(58, 13)
        Me.Label91.TabIndex = 75
        Me.Label91.Text = "Provini cls"
        '
        'TextBox78
        '
        Me.TextBox78.Location = New System.Drawing.Point(236, 56)
        Me.TextBox78.Name = "TextBox78"
        Me.TextBox78.Size = New System.Drawing.Size(29, 22)
        Me.TextBox78.TabIndex = 74
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Location = New System.Drawing.Point(292, 31)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(80, 13)
        Me.Label97.TabIndex = 73
        Me.Label97.Text = "Provini acciaio"
        '
        'TextBox81
        '
        Me.TextBox81.Location = New System.Drawing.Point(378, 28)
        Me.TextBox81.Name = "TextBox81"
        Me.TextBox81.Size = New System.Drawing.Size(29, 22)
        Me.TextBox81.TabIndex = 72
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(6, 142)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(191, 13)
        Me.Label88.TabIndex = 67
        Me.Label88.Text = "Elemento primario altro (specificare)"
        '
        'TextBox75
        '
        Me.TextBox75.Location = New System.Drawing.Point(9, 158)
        Me.TextBox75.Name = "TextBox75"
        Me.TextBox75.Size = New System.Drawing.Size(122, 22)
        Me.TextBox75.TabIndex = 68
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.BackColor = System.Drawing.Color.Transparent
        Me.Label90.Location = New System.Drawing.Point(6, 115)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(132, 13)
        Me.Label90.TabIndex = 64
        Me.Label90.Text = "Elemento primario nodo"
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(6, 87)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(137, 13)
        Me.Label92.TabIndex = 61
        Me.Label92.Text = "Elemento primario parete"
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(6, 59)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(143, 13)
        Me.Label94.TabIndex = 58
        Me.Label94.Text = "Elemento primario pilastro"
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(172, 31)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(58, 13)
        Me.Label95.TabIndex = 57
        Me.Label95.Text = "Provini cls"
        '
        'Label96
        '
        Me.Label96.AutoSize = True
        Me.Label96.Location = New System.Drawing.Point(6, 31)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(129, 13)
        Me.Label96.TabIndex = 55
        Me.Label96.Text = "Elemento primario trave"
        '
        'TextBox80
        '
        Me.TextBox80.Location = New System.Drawing.Point(236, 28)
        Me.TextBox80.Name = "TextBox80"
        Me.TextBox80.Size = New System.Drawing.Size(29, 22)
        Me.TextBox80.TabIndex = 56
        '
        'GroupBox49
        '
        Me.GroupBox49.Controls.Add(Me.Label87)
        Me.GroupBox49.Controls.Add(Me.Label86)
        Me.GroupBox49.Controls.Add(Me.TextBox73)
        Me.GroupBox49.Controls.Add(Me.TextBox74)
        Me.GroupBox49.Controls.Add(Me.Label83)
        Me.GroupBox49.Controls.Add(Me.Label84)
        Me.GroupBox49.Controls.Add(Me.TextBox72)
        Me.GroupBox49.Controls.Add(Me.Label81)
        Me.GroupBox49.Controls.Add(Me.Label82)
        Me.GroupBox49.Controls.Add(Me.TextBox71)
        Me.GroupBox49.Controls.Add(Me.Label79)
        Me.GroupBox49.Controls.Add(Me.Label80)
        Me.GroupBox49.Controls.Add(Me.TextBox70)
        Me.GroupBox49.Controls.Add(Me.Label77)
        Me.GroupBox49.Controls.Add(Me.Label78)
        Me.GroupBox49.Controls.Add(Me.TextBox69)
        Me.GroupBox49.Location = New System.Drawing.Point(3, 176)
        Me.GroupBox49.Name = "GroupBox49"
        Me.GroupBox49.Size = New System.Drawing.Size(430, 167)
        Me.GroupBox49.TabIndex = 48
        Me.GroupBox49.TabStop = False
        Me.GroupBox49.Text = "Quantità di rilievi dei dettagli costruttivi (cemento armato)"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(403, 142)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(16, 13)
        Me.Label87.TabIndex = 71
        Me.Label87.Text = "%"
        '
        'Label86
        '
        Me.Label86.AutoSize = True
        Me.Label86.Location = New System.Drawing.Point(6, 142)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(191, 13)
        Me.Label86.TabIndex = 67
        Me.Label86.Text = "Elemento primario altro (specificare)"
        '
        'TextBox73
        '
        Me.TextBox73.Location = New System.Drawing.Point(203, 139)
        Me.TextBox73.Name = "TextBox73"
        Me.TextBox73.Size = New System.Drawing.Size(122, 22)
        Me.TextBox73.TabIndex = 68
        '
        'TextBox74
        '
        Me.TextBox74.Location = New System.Drawing.Point(348, 139)
        Me.TextBox74.Name = "TextBox74"
        Me.TextBox74.Size = New System.Drawing.Size(49, 22)
        Me.TextBox74.TabIndex = 70
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Location = New System.Drawing.Point(258, 115)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(16, 13)
        Me.Label83.TabIndex = 66
        Me.Label83.Text = "%"
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.BackColor = System.Drawing.Color.Transparent
        Me.Label84.Location = New System.Drawing.Point(6, 115)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(132, 13)
        Me.Label84.TabIndex = 64
        Me.Label84.Text = "Elemento primario nodo"
        '
        'TextBox72
        '
        Me.TextBox72.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox72.Location = New System.Drawing.Point(203, 112)
        Me.TextBox72.Name = "TextBox72"
        Me.TextBox72.Size = New System.Drawing.Size(49, 22)
        Me.TextBox72.TabIndex = 65
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(258, 87)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(16, 13)
        Me.Label81.TabIndex = 63
        Me.Label81.Text = "%"
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(6, 87)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(137, 13)
        Me.Label82.TabIndex = 61
        Me.Label82.Text = "Elemento primario parete"
        '
        'TextBox71
        '
        Me.TextBox71.Location = New System.Drawing.Point(203, 84)
        Me.TextBox71.Name = "TextBox71"
        Me.TextBox71.Size = New System.Drawing.Size(49, 22)
        Me.TextBox71.TabIndex = 62
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(258, 59)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(16, 13)
        Me.Label79.TabIndex = 60
        Me.Label79.Text = "%"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(6, 59)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(143, 13)
        Me.Label80.TabIndex = 58
        Me.Label80.Text = "Elemento primario pilastro"
        '
        'TextBox70
        '
        Me.TextBox70.Location = New System.Drawing.Point(203, 56)
        Me.TextBox70.Name = "TextBox70"
        Me.TextBox70.Size = New System.Drawing.Size(49, 22)
        Me.TextBox70.TabIndex = 59
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(258, 31)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(16, 13)
        Me.Label77.TabIndex = 57
        Me.Label77.Text = "%"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(6, 31)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(129, 13)
        Me.Label78.TabIndex = 55
        Me.Label78.Text = "Elemento primario trave"
        '
        'TextBox69
        '
        Me.TextBox69.Location = New System.Drawing.Point(203, 28)
        Me.TextBox69.Name = "TextBox69"
        Me.TextBox69.Size = New System.Drawing.Size(49, 22)
        Me.TextBox69.TabIndex = 56
        '
        'GroupBox48
        '
        Me.GroupBox48.Controls.Add(Me.RadioButton84)
        Me.GroupBox48.Controls.Add(Me.RadioButton85)
        Me.GroupBox48.Controls.Add(Me.RadioButton86)
        Me.GroupBox48.Controls.Add(Me.RadioButton87)
        Me.GroupBox48.Controls.Add(Me.RadioButton88)
        Me.GroupBox48.Location = New System.Drawing.Point(439, 146)
        Me.GroupBox48.Name = "GroupBox48"
        Me.GroupBox48.Size = New System.Drawing.Size(560, 136)
        Me.GroupBox48.TabIndex = 49
        Me.GroupBox48.TabStop = False
        Me.GroupBox48.Text = "Proprietà dei materiali (cemento armato, acciaio)"
        '
        'RadioButton84
        '
        Me.RadioButton84.AutoSize = True
        Me.RadioButton84.Location = New System.Drawing.Point(6, 113)
        Me.RadioButton84.Name = "RadioButton84"
        Me.RadioButton84.Size = New System.Drawing.Size(140, 17)
        Me.RadioButton84.TabIndex = 42
        Me.RadioButton84.TabStop = True
        Me.RadioButton84.Text = "Esaustive prove in-situ"
        Me.RadioButton84.UseVisualStyleBackColor = True
        '
        'RadioButton85
        '
        Me.RadioButton85.AutoSize = True
        Me.RadioButton85.Location = New System.Drawing.Point(6, 90)
        Me.RadioButton85.Name = "RadioButton85"
        Me.RadioButton85.Size = New System.Drawing.Size(514, 17)
        Me.RadioButton85.TabIndex = 41
        Me.RadioButton85.TabStop = True
        Me.RadioButton85.Text = "Dai certificati di prova originali  o dalle  specifiche originali di progetto con" & _
            " estese prove in-situ"
        Me.RadioButton85.UseVisualStyleBackColor = True
        '
        'RadioButton86
        '
        Me.RadioButton86.AutoSize = True
        Me.RadioButton86.Location = New System.Drawing.Point(6, 67)
        Me.RadioButton86.Name = "RadioButton86"
        Me.RadioButton86.Size = New System.Drawing.Size(125, 17)
        Me.RadioButton86.TabIndex = 40
        Me.RadioButton86.TabStop = True
        Me.RadioButton86.Text = "Estese prove in-situ"
        Me.RadioButton86.UseVisualStyleBackColor = True
        '
        'RadioButton87
        '
        Me.RadioButton87.AutoSize = True
        Me.RadioButton87.Location = New System.Drawing.Point(6, 44)
        Me.RadioButton87.Name = "RadioButton87"
        Me.RadioButton87.Size = New System.Drawing.Size(518, 17)
        Me.RadioButton87.TabIndex = 39
        Me.RadioButton87.TabStop = True
        Me.RadioButton87.Text = "Dalle specifiche originali di progetto o dai certrificati di prova originali con l" & _
            "imitate prove in-situ"
        Me.RadioButton87.UseVisualStyleBackColor = True
        '
        'RadioButton88
        '
        Me.RadioButton88.AutoSize = True
        Me.RadioButton88.Location = New System.Drawing.Point(6, 21)
        Me.RadioButton88.Name = "RadioButton88"
        Me.RadioButton88.Size = New System.Drawing.Size(389, 17)
        Me.RadioButton88.TabIndex = 36
        Me.RadioButton88.TabStop = True
        Me.RadioButton88.Text = "Valori usuali per la pratica costruttiva dell'epoca e limitate prove in-situ"
        Me.RadioButton88.UseVisualStyleBackColor = True
        '
        'GroupBox47
        '
        Me.GroupBox47.Controls.Add(Me.RadioButton83)
        Me.GroupBox47.Controls.Add(Me.RadioButton82)
        Me.GroupBox47.Controls.Add(Me.RadioButton81)
        Me.GroupBox47.Controls.Add(Me.RadioButton78)
        Me.GroupBox47.Controls.Add(Me.RadioButton80)
        Me.GroupBox47.Location = New System.Drawing.Point(439, 3)
        Me.GroupBox47.Name = "GroupBox47"
        Me.GroupBox47.Size = New System.Drawing.Size(560, 137)
        Me.GroupBox47.TabIndex = 48
        Me.GroupBox47.TabStop = False
        Me.GroupBox47.Text = "Dettagli strutturali (cemento armato, acciaio)"
        '
        'RadioButton83
        '
        Me.RadioButton83.AutoSize = True
        Me.RadioButton83.Location = New System.Drawing.Point(6, 113)
        Me.RadioButton83.Name = "RadioButton83"
        Me.RadioButton83.Size = New System.Drawing.Size(154, 17)
        Me.RadioButton83.TabIndex = 42
        Me.RadioButton83.TabStop = True
        Me.RadioButton83.Text = "Esaustive verifiche in-situ"
        Me.RadioButton83.UseVisualStyleBackColor = True
        '
        'RadioButton82
        '
        Me.RadioButton82.AutoSize = True
        Me.RadioButton82.Location = New System.Drawing.Point(6, 90)
        Me.RadioButton82.Name = "RadioButton82"
        Me.RadioButton82.Size = New System.Drawing.Size(310, 17)
        Me.RadioButton82.TabIndex = 41
        Me.RadioButton82.TabStop = True
    End Sub

End Class
